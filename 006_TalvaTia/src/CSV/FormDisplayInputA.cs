/*
 * A table editor for comma-separated rows: dList carries a header line at index 0 and one data
 * line per later index, and the form shows them as ListView rows numbered from 1. On load it
 * builds the columns from the header and reads an optional layout file named strFrmSizeColumnWidth
 * plus ".FrmWidth". That file holds form size, column widths, alignments, IME modes and text/combo
 * flags. It then places one text box or combo box under each column and fills the rows and combo
 * lists. Add, insert, edit and delete move values between those input boxes and the selected row,
 * tracked by SelNo. Save rebuilds dList from the ListView; print and layout-save write files
 * through ClsSystem.PutStringData.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace TalvaTia.CSV {
	public partial class FormDisplayInputA : Form {

		/// <summary>
		/// Input and output of the form: the caller must put a header line at index 0 before the
		/// form loads, because Load reads dList[0] unguarded. CmdOK replaces it with a freshly
		/// built list in the same shape.
		/// </summary>
		public ArrayList	dList		= new ArrayList();
		/// <summary>
		/// Base file name: Load and MenuSetForm use it plus ".FrmWidth" for the layout file, and
		/// MenuPrintGo uses it plus ".CSV" for the print data. An empty string makes Load skip the
		/// layout file entirely.
		/// </summary>
		public string		strFrmSizeColumnWidth = "TmpFormSize";

		/// <summary>
		/// Item lists for the combo boxes; SetComb matches each entry's No against 2 to 6 to pick
		/// cb02 to cb06.
		/// </summary>
		public ClsCombList CombList = new ClsCombList(); // Combo Box List 

		/// <summary>
		/// Per-column settings (title, width, alignment, SwTC flag) that drive both the ListView
		/// columns and the placement of the input boxes.
		/// </summary>
		private ClsListViewColumnDataList LvcdList = new ClsListViewColumnDataList();
		/// <summary>
		/// Index of the row currently painted pink, or -1 when none is; insert, edit and delete all
		/// act on this index rather than on the ListView's own selection.
		/// </summary>
		private int SelNo = -1;

		public FormDisplayInputA() {
			InitializeComponent();
		}
		/// <summary>
		/// Only this path writes back into dList; the button's DialogResult is OK, so a modal
		/// caller can tell save from cancel.
		/// </summary>
		private void CmdOK_Click(object sender, EventArgs e) {
			dList = GetDataList();
			this.Dispose();
		}
		/// <summary>
		/// Leaves dList as the caller supplied it, so every edit made in the ListView is discarded.
		/// </summary>
		private void CmdEND_Click(object sender, EventArgs e) {
			this.Dispose();
		}
		/// <summary>
		/// Row numbers come from the dList index, so dList[1] gets "1". Example: "X,Y," becomes
		/// "1,X,Y," and splits into "1", "X", "Y" and a trailing empty subitem.
		/// </summary>
		private void SetListView() {
			Lvd.Items.Clear();
			int a = dList.Count;
			for(int i=1; i<a; i++) {
				string s = i.ToString() + "," + (string)dList[i];
				string[] str = s.Split(new char[]{','});
				ListViewItem item = new ListViewItem(str);
				Lvd.Items.Add(item);
			}
		}
		/// <summary>
		/// Rebuilds the list in the shape Load expects: the header from GetTitle first, then one
		/// GetCSV line per ListView row in display order. Edits therefore round-trip through dList.
		/// </summary>
		private ArrayList GetDataList() {
			int x = Lvd.Items.Count;
			ArrayList rtnList = new ArrayList();
			string str = GetTitle();
			rtnList.Add(str);
			for(int i=0; i<x; i++) {
				str = GetCSV(Lvd.Items[i]);
				rtnList.Add(str);
			}
			return rtnList;
		}
		/// <summary>
		/// Starts at column 1 so the "No" column added by Load never reaches the output. Each title
		/// gets a trailing comma: columns No, A, B yield "A,B,". Load relies on that trailing comma
		/// when it drops the last split element.
		/// </summary>
		private string GetTitle() {
			int r = Lvd.Columns.Count;
			string w = "";
			for(var i=1; i<r; i++) {
				w = w + Lvd.Columns[i].Text + ",";
			}
			return w;
		}
		/// <summary>
		/// Fires on deselection too; the count check ignores that case, so SelNo keeps the last
		/// picked row.
		/// </summary>
		private void Lvd_SelectedIndexChanged(object sender, EventArgs e) {
			int a = Lvd.SelectedIndices.Count;
			if(a > 0) {
				int n = Lvd.SelectedIndices[0];
				ListViewItem li = Lvd.Items[n];
				// The new row is painted before the old one is reset to white, and SelNo is
				// updated last so the reset uses the previous index.
				li.BackColor = Color.Pink;
				SetTextData(li);
				if(SelNo != -1) {  
					Lvd.Items[SelNo].BackColor = Color.White;
				}
				SelNo = n;
			}
		}
		/// <summary>
		/// Appends the input boxes' values as a new last row; Renum then overwrites the number
		/// taken from tb01 with the row's real position.
		/// </summary>
		private void CmdADD_Click(object sender, EventArgs e) {
			ListViewItem dat = GetTextData();
			Lvd.Items.Add(dat);
			Renum();
		}
		private void CmdINS_Click(object sender, EventArgs e) {
			ListViewItem dat = GetTextData();
			// Inserts at the selected index. SelNo is moved down one, so it still indexes the
			// pink row, which now sits below the inserted row.
			if(SelNo != -1) {
				Lvd.Items.Insert(SelNo,dat);
				SelNo++;
			} else {
				Lvd.Items.Add(dat);
			}
			Renum();
		}
		/// <summary>
		/// The old item is replaced by a new one, so its pink color has to be set again. No Renum
		/// is needed because subitem 0 comes from tb01, which SetTextData filled with this row's
		/// number.
		/// </summary>
		private void CmdEDIT_Click(object sender, EventArgs e) {
			ListViewItem dat = GetTextData();
			if(SelNo != -1) {
				Lvd.Items[SelNo] = dat;
				Lvd.Items[SelNo].BackColor= Color.Pink;
			}
		}
		/// <summary>
		/// With no pink row nothing is removed, but Renum still runs harmlessly.
		/// </summary>
		private void CmdDEL_Click(object sender, EventArgs e) {
			if(SelNo != -1) {
				Lvd.Items.RemoveAt(SelNo);
				// After removal no row is highlighted, so SelNo is cleared.
				SelNo = -1;
			}
			Renum();
		}
		/// <summary>
		/// Rewrites column 0 with 1-based positions after any change to row order, e.g. three rows
		/// get "1", "2", "3" from top to bottom.
		/// </summary>
		private void Renum() {
			int x = Lvd.Items.Count;
			int zno = 1;
			for(int i=0; i<x; i++) {
				Lvd.Items[i].SubItems[0].Text = zno.ToString();
				zno++;
			}
		}
		/// <summary>
		/// Copies a row into whichever input box is visible for each column; Load shows at most one
		/// box per column, so a column never gets two writers. Each visible box's column index must
		/// exist in the row's subitems.
		/// </summary>
		private void SetTextData(ListViewItem dat) {
			if(tb01.Visible) tb01.Text = dat.SubItems[ 0].Text;
			if(tb02.Visible) tb02.Text = dat.SubItems[ 1].Text;
			if(cb02.Visible) cb02.Text = dat.SubItems[ 1].Text;
			if(tb03.Visible) tb03.Text = dat.SubItems[ 2].Text;
			if(cb03.Visible) cb03.Text = dat.SubItems[ 2].Text;
			if(tb04.Visible) tb04.Text = dat.SubItems[ 3].Text;
			if(cb04.Visible) cb04.Text = dat.SubItems[ 3].Text;
			if(tb05.Visible) tb05.Text = dat.SubItems[ 4].Text;
			if(cb05.Visible) cb05.Text = dat.SubItems[ 4].Text;
			if(tb06.Visible) tb06.Text = dat.SubItems[ 5].Text;
			if(cb06.Visible) cb06.Text = dat.SubItems[ 5].Text;
			if(tb07.Visible) tb07.Text = dat.SubItems[ 6].Text;
			if(tb08.Visible) tb08.Text = dat.SubItems[ 7].Text;
			if(tb09.Visible) tb09.Text = dat.SubItems[ 8].Text;
			if(tb10.Visible) tb10.Text = dat.SubItems[ 9].Text;
			if(tb11.Visible) tb11.Text = dat.SubItems[10].Text;
			if(tb12.Visible) tb12.Text = dat.SubItems[11].Text;
			if(tb13.Visible) tb13.Text = dat.SubItems[12].Text;
			if(tb14.Visible) tb14.Text = dat.SubItems[13].Text;
			if(tb15.Visible) tb15.Text = dat.SubItems[14].Text;
			if(tb16.Visible) tb16.Text = dat.SubItems[15].Text;
			if(tb17.Visible) tb17.Text = dat.SubItems[16].Text;
			if(tb18.Visible) tb18.Text = dat.SubItems[17].Text;
			if(tb19.Visible) tb19.Text = dat.SubItems[18].Text;
			if(tb20.Visible) tb20.Text = dat.SubItems[19].Text;
		}
		/// <summary>
		/// Leaves out subitem 0 (the row number) and emits only columns that have a visible input
		/// box, each followed by a comma. This matches the header format from GetTitle, e.g.
		/// subitems "1","X","Y" with tb02 and tb03 visible give "X,Y,".
		/// </summary>
		private string GetCSV(ListViewItem dat) {
			string rtn = "";
			if(tb02.Visible) rtn = rtn + dat.SubItems[ 1].Text + ",";
			if(cb02.Visible) rtn = rtn + dat.SubItems[ 1].Text + ",";
			if(tb03.Visible) rtn = rtn + dat.SubItems[ 2].Text + ",";
			if(cb03.Visible) rtn = rtn + dat.SubItems[ 2].Text + ",";
			if(tb04.Visible) rtn = rtn + dat.SubItems[ 3].Text + ",";
			if(cb04.Visible) rtn = rtn + dat.SubItems[ 3].Text + ",";
			if(tb05.Visible) rtn = rtn + dat.SubItems[ 4].Text + ",";
			if(cb05.Visible) rtn = rtn + dat.SubItems[ 4].Text + ",";
			if(tb06.Visible) rtn = rtn + dat.SubItems[ 5].Text + ",";
			if(cb06.Visible) rtn = rtn + dat.SubItems[ 5].Text + ",";
			if(tb07.Visible) rtn = rtn + dat.SubItems[ 6].Text + ",";
			if(tb08.Visible) rtn = rtn + dat.SubItems[ 7].Text + ",";
			if(tb09.Visible) rtn = rtn + dat.SubItems[ 8].Text + ",";
			if(tb10.Visible) rtn = rtn + dat.SubItems[ 9].Text + ",";
			if(tb11.Visible) rtn = rtn + dat.SubItems[10].Text + ",";
			if(tb12.Visible) rtn = rtn + dat.SubItems[11].Text + ",";
			if(tb13.Visible) rtn = rtn + dat.SubItems[12].Text + ",";
			if(tb14.Visible) rtn = rtn + dat.SubItems[13].Text + ",";
			if(tb15.Visible) rtn = rtn + dat.SubItems[14].Text + ",";
			if(tb16.Visible) rtn = rtn + dat.SubItems[15].Text + ",";
			if(tb17.Visible) rtn = rtn + dat.SubItems[16].Text + ",";
			if(tb18.Visible) rtn = rtn + dat.SubItems[17].Text + ",";
			if(tb19.Visible) rtn = rtn + dat.SubItems[18].Text + ",";
			if(tb20.Visible) rtn = rtn + dat.SubItems[19].Text + ",";
			return rtn;
		}
		/// <summary>
		/// Builds a 20-slot row from the input boxes; slot i takes box i+1, or combo i+1 when that
		/// is the visible one, and slots whose boxes are hidden are left null.
		/// </summary>
		private ListViewItem GetTextData() {
			string[] allText = new string[20] ;
			if(tb01.Visible) allText[0] = tb01.Text;
			if(tb02.Visible) allText[1] = tb02.Text;
			if(cb02.Visible) allText[1] = cb02.Text;
			if(tb03.Visible) allText[2] = tb03.Text;
			if(cb03.Visible) allText[2] = cb03.Text;
			if(tb04.Visible) allText[3] = tb04.Text;
			if(cb04.Visible) allText[3] = cb04.Text;
			if(tb05.Visible) allText[4] = tb05.Text;
			if(cb05.Visible) allText[4] = cb05.Text;
			if(tb06.Visible) allText[5] = tb06.Text;
			if(cb06.Visible) allText[5] = cb06.Text;
			if(tb07.Visible) allText[6] = tb07.Text;
			if(tb08.Visible) allText[7] = tb08.Text;
			if(tb09.Visible) allText[8] = tb09.Text;
			if(tb10.Visible) allText[9] = tb10.Text;
			if(tb11.Visible) allText[10] = tb11.Text;
			if(tb12.Visible) allText[11] = tb12.Text;
			if(tb13.Visible) allText[12] = tb13.Text;
			if(tb14.Visible) allText[13] = tb14.Text;
			if(tb15.Visible) allText[14] = tb15.Text;
			if(tb16.Visible) allText[15] = tb16.Text;
			if(tb17.Visible) allText[16] = tb17.Text;
			if(tb18.Visible) allText[17] = tb18.Text;
			if(tb19.Visible) allText[18] = tb19.Text;
			if(tb20.Visible) allText[19] = tb20.Text;
			ListViewItem dat = new ListViewItem(allText);
			return dat;
		}
		/// <summary>
		/// Writes the current rows (not dList) to the ".CSV" file, then opens FormDisplayA
		/// modelessly on that file in landscape with 30 lines per page. With the default base name
		/// the file is "TmpFormSize.CSV".
		/// </summary>
		private void MenuPrintGo_Click(object sender, EventArgs e) {
			ArrayList iList = new ArrayList();
			iList = GetDataList();
			TalvaTia.SYS.ClsSystem.PutStringData(strFrmSizeColumnWidth + ".CSV", iList);
			FormDisplayA neo = new FormDisplayA();
			neo.strFrmSizeColumnWidth = strFrmSizeColumnWidth + ".FrmWidth";
			neo.strFlnm = strFrmSizeColumnWidth + ".CSV";
			neo.Text = strFrmSizeColumnWidth;
			neo.PrintWHF.storedPageSettings.Landscape = true;
			neo.LinesPerPage = 30;
			neo.Show();
		}
		/// <summary>
		/// Saves five lines in the order Load reads them back: "width,height", column widths,
		/// alignments, IME modes, then the SwTC flags. Column widths are first captured from the
		/// ListView with SetWidth(Lvd), so widths the user dragged are kept.
		/// </summary>
		private void MenuSetForm_Click(object sender, EventArgs e) {
			ArrayList iList = new ArrayList();
			string ts = Size.Width.ToString() + "," + Size.Height.ToString();
			iList.Add(ts);
			LvcdList.SetWidth(Lvd);
			ts = LvcdList.GetColumnWidths();
			iList.Add(ts);
			ts = LvcdList.GetColumnTextAligns();
			iList.Add(ts);
			ts = GetImeMode();
			iList.Add(ts);
			ts = LvcdList.GetSwTC();
			iList.Add(ts);
			// Load skips the layout file when the name is empty, so this fallback name,
			// "TmpFrmWidth.FrmWidth", is only written here.
			if(strFrmSizeColumnWidth.Length == 0) strFrmSizeColumnWidth = "TmpFrmWidth";
			string fn = strFrmSizeColumnWidth + ".FrmWidth";
			TalvaTia.SYS.ClsSystem.PutStringData(fn, iList);
		}
		/// <summary>
		/// Records IME modes of tb01 to tb15 only, as enum names each followed by a comma, e.g.
		/// "NoControl,NoControl,On,..."; SetImeMode reads the same order.
		/// </summary>
		private string GetImeMode() {
			string tis = "";
			tis = tis + tb01.ImeMode.ToString() + ",";
			tis = tis + tb02.ImeMode.ToString() + ",";
			tis = tis + tb03.ImeMode.ToString() + ",";
			tis = tis + tb04.ImeMode.ToString() + ",";
			tis = tis + tb05.ImeMode.ToString() + ",";
			tis = tis + tb06.ImeMode.ToString() + ",";
			tis = tis + tb07.ImeMode.ToString() + ",";
			tis = tis + tb08.ImeMode.ToString() + ",";
			tis = tis + tb09.ImeMode.ToString() + ",";
			tis = tis + tb10.ImeMode.ToString() + ",";
			tis = tis + tb11.ImeMode.ToString() + ",";
			tis = tis + tb12.ImeMode.ToString() + ",";
			tis = tis + tb13.ImeMode.ToString() + ",";
			tis = tis + tb14.ImeMode.ToString() + ",";
			tis = tis + tb15.ImeMode.ToString() + ",";
			return tis;
		}
		/// <summary>
		/// Applies modes by position, so element k goes to box k+1. The trailing comma's empty 16th
		/// element matches no case, and a shorter string leaves the remaining boxes as they are.
		/// </summary>
		private void SetImeMode(string str) {
			string[] stArray = str.Split(new char[]{','});
			int x = stArray.Length;
			for(var i=0; i<x; i++) {
				switch(i) {
				case 0:
					tb01.ImeMode = GetImeMode(stArray[0]);
					break;
				case 1:
					tb02.ImeMode = GetImeMode(stArray[1]);
					break;
				case 2:
					tb03.ImeMode = GetImeMode(stArray[2]);
					break;
				case 3:
					tb04.ImeMode = GetImeMode(stArray[3]);
					break;
				case 4:
					tb05.ImeMode = GetImeMode(stArray[4]);
					break;
				case 5:
					tb06.ImeMode = GetImeMode(stArray[5]);
					break;
				case 6:
					tb07.ImeMode = GetImeMode(stArray[6]);
					break;
				case 7:
					tb08.ImeMode = GetImeMode(stArray[7]);
					break;
				case 8:
					tb09.ImeMode = GetImeMode(stArray[8]);
					break;
				case 9:
					tb10.ImeMode = GetImeMode(stArray[9]);
					break;
				case 10:
					tb11.ImeMode = GetImeMode(stArray[10]);
					break;
				case 11:
					tb12.ImeMode = GetImeMode(stArray[11]);
					break;
				case 12:
					tb13.ImeMode = GetImeMode(stArray[12]);
					break;
				case 13:
					tb14.ImeMode = GetImeMode(stArray[13]);
					break;
				case 14:
					tb15.ImeMode = GetImeMode(stArray[14]);
					break;
				}
			}
		}
		/// <summary>
		/// Flags at positions 1 to 5 choose, for columns 1 to 5, the combo box when the flag is 1
		/// and the text box otherwise; positions 0 and above 5 are ignored. Example: "0,1,0" shows
		/// cb02 and tb03.
		/// </summary>
		private void SetTC(string str) {
			string[] stArray = str.Split(new char[]{','});
			int x = stArray.Length;
			for(var i=0; i<x; i++) {
				int n = TalvaTia.SYS.ClsValue.StrToInt(stArray[i]);
				switch(i) {
				case 1:
					tb02.Visible = false;
					cb02.Visible = false;
					if(n == 1) cb02.Visible = true; else tb02.Visible = true;
					break;
				case 2:
					tb03.Visible = false;
					cb03.Visible = false;
					if(n == 1) cb03.Visible = true; else tb03.Visible = true;
					break;
				case 3:
					tb04.Visible = false;
					cb04.Visible = false;
					if(n == 1) cb04.Visible = true; else tb04.Visible = true;
					break;
				case 4:
					tb05.Visible = false;
					cb05.Visible = false;
					if(n == 1) cb05.Visible = true; else tb05.Visible = true;
					break;
				case 5:
					tb06.Visible = false;
					cb06.Visible = false;
					if(n == 1) cb06.Visible = true; else tb06.Visible = true;
					break;
				}
			}
		}
		/// <summary>
		/// Maps an ImeMode name written by GetImeMode() back to the enum; any unknown or empty
		/// string gives NoControl.
		/// </summary>
		private ImeMode GetImeMode(string str) {
			ImeMode im = ImeMode.NoControl;
			if(str.Equals("NoControl")) im = ImeMode.NoControl;
			if(str.Equals("Alpha")) im = ImeMode.Alpha;
			if(str.Equals("AlphaFull")) im = ImeMode.AlphaFull;
			if(str.Equals("Hiragana")) im = ImeMode.Hiragana;
			if(str.Equals("Katakana")) im = ImeMode.Katakana;
			if(str.Equals("KatakanaHalf")) im = ImeMode.KatakanaHalf;
			if(str.Equals("Off")) im = ImeMode.Off;
			if(str.Equals("On")) im = ImeMode.On;
			if(str.Equals("OnHalf")) im = ImeMode.OnHalf;
			return im;
		}
		/// <summary>
		/// Every input box turns pink while it has focus and white when it loses it, the same pink
		/// used for the selected row.
		/// </summary>
		private void tb01_Enter(object sender, EventArgs e) {
			tb01.BackColor = Color.Pink;
		}
		private void tb01_Leave(object sender, EventArgs e) {
			tb01.BackColor = Color.White;
		}
		private void tb02_Enter(object sender, EventArgs e) {
			tb02.BackColor = Color.Pink;
		}
		private void tb02_Leave(object sender, EventArgs e) {
			tb02.BackColor = Color.White;
		}
		private void tb03_Enter(object sender, EventArgs e) {
			tb03.BackColor = Color.Pink;
		}
		private void tb03_Leave(object sender, EventArgs e) {
			tb03.BackColor = Color.White;
		}
		private void tb04_Enter(object sender, EventArgs e) {
			tb04.BackColor = Color.Pink;
		}
		private void tb04_Leave(object sender, EventArgs e) {
			tb04.BackColor = Color.White;
		}
		private void tb05_Enter(object sender, EventArgs e) {
			tb05.BackColor = Color.Pink;
		}
		private void tb05_Leave(object sender, EventArgs e) {
			tb05.BackColor = Color.White;
		}
		private void tb06_Enter(object sender, EventArgs e) {
			tb06.BackColor = Color.Pink;
		}
		private void tb06_Leave(object sender, EventArgs e) {
			tb06.BackColor = Color.White;
		}
		private void tb07_Enter(object sender, EventArgs e) {
			tb07.BackColor = Color.Pink;
		}
		private void tb07_Leave(object sender, EventArgs e) {
			tb07.BackColor = Color.White;
		}
		private void tb08_Enter(object sender, EventArgs e) {
			tb08.BackColor = Color.Pink;
		}
		private void tb08_Leave(object sender, EventArgs e) {
			tb08.BackColor = Color.White;
		}
		private void tb09_Enter(object sender, EventArgs e) {
			tb09.BackColor = Color.Pink;
		}
		private void tb09_Leave(object sender, EventArgs e) {
			tb09.BackColor = Color.White;
		}
		private void tb10_Enter(object sender, EventArgs e) {
			tb10.BackColor = Color.Pink;
		}
		private void tb10_Leave(object sender, EventArgs e) {
			tb10.BackColor = Color.White;
		}
		private void tb11_Enter(object sender, EventArgs e) {
			tb11.BackColor = Color.Pink;
		}
		private void tb11_Leave(object sender, EventArgs e) {
			tb11.BackColor = Color.White;
		}
		private void tb12_Enter(object sender, EventArgs e) {
			tb12.BackColor = Color.Pink;
		}
		private void tb12_Leave(object sender, EventArgs e) {
			tb12.BackColor = Color.White;
		}
		private void tb13_Enter(object sender, EventArgs e) {
			tb13.BackColor = Color.Pink;
		}
		private void tb13_Leave(object sender, EventArgs e) {
			tb13.BackColor = Color.White;
		}
		private void tb14_Enter(object sender, EventArgs e) {
			tb14.BackColor = Color.Pink;
		}
		private void tb14_Leave(object sender, EventArgs e) {
			tb14.BackColor = Color.White;
		}
		private void tb15_Enter(object sender, EventArgs e) {
			tb15.BackColor = Color.Pink;
		}
		private void tb15_Leave(object sender, EventArgs e) {
			tb15.BackColor = Color.White;
		}
		private void tb16_Enter(object sender, EventArgs e) {
			tb16.BackColor = Color.Pink;
		}
		private void tb16_Leave(object sender, EventArgs e) {
			tb16.BackColor = Color.White;
		}
		private void tb17_Enter(object sender, EventArgs e) {
			tb17.BackColor = Color.Pink;
		}
		private void tb17_Leave(object sender, EventArgs e) {
			tb17.BackColor = Color.White;
		}
		private void tb18_Enter(object sender, EventArgs e) {
			tb18.BackColor = Color.Pink;
		}
		private void tb18_Leave(object sender, EventArgs e) {
			tb18.BackColor = Color.White;
		}
		private void tb19_Enter(object sender, EventArgs e) {
			tb19.BackColor = Color.Pink;
		}
		private void tb19_Leave(object sender, EventArgs e) {
			tb19.BackColor = Color.White;
		}
		private void tb20_Enter(object sender, EventArgs e) {
			tb20.BackColor = Color.Pink;
		}
		private void tb20_Leave(object sender, EventArgs e) {
			tb20.BackColor = Color.White;
		}
		/// <summary>
		/// Enter (character 13) moves focus along the text boxes in column order. If the next
		/// column shows a combo box instead, that text box is hidden and cannot take focus, so
		/// focus stays put.
		/// </summary>
		private void tb01_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb02.Focus();
		}
		private void tb02_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb03.Focus();
		}
		private void tb03_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb04.Focus();
		}
		private void tb04_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb05.Focus();
		}
		private void tb05_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb06.Focus();
		}
		private void tb06_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb07.Focus();
		}
		private void tb07_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb08.Focus();
		}
		private void tb08_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb09.Focus();
		}
		private void tb09_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb10.Focus();
		}
		private void tb10_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb11.Focus();
		}
		private void tb11_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb12.Focus();
		}
		private void tb12_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb13.Focus();
		}
		private void tb13_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb14.Focus();
		}
		private void tb14_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb15.Focus();
		}
		private void tb15_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb16.Focus();
		}
		private void tb16_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb17.Focus();
		}
		private void tb17_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb18.Focus();
		}
		private void tb18_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb19.Focus();
		}
		private void tb19_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb20.Focus();
		}
		/// <summary>
		/// The last box wraps to tb02, not tb01, because tb01 is disabled in the designer and only
		/// carries the row number.
		/// </summary>
		private void tb20_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) tb02.Focus();
		}
		private void FormDisplayInput_Load(object sender, EventArgs e) {
			// Prefixes the header with "No" for the row-number column. Example: dList[0] "A,B,"
			// becomes "No,A,B," and splits into four elements, of which the loop below adds the
			// first three as columns.
			string hed = "No," + (string)dList[0];
			string[] dataA = hed.Split(new char[]{ ',' });
			Lvd.Columns.Clear();
			LvcdList.Init();
			int x = dataA.Length;
			for(int i=0; i<x-1; i++) {	/* i = NO. is less than the last */
				Lvd.Columns.Add(dataA[i]);
				LvcdList.SetTitle(dataA[i]);
			}
			// With an empty base name no layout is loaded and the columns keep whatever
			// LvcdList.Init and SetTitle gave them.
			if(strFrmSizeColumnWidth == "") {
				// ----- nop ---------- 2013/07/11
			} else {
				string fn = strFrmSizeColumnWidth + ".FrmWidth";
				if(System.IO.File.Exists(fn)) {
					ArrayList al = TalvaTia.SYS.ClsSystem.GetStringData(fn);
					string str = (string)al[0];
					string[] formSize = str.Split(new char[]{ ',' });
					int fw = TalvaTia.SYS.ClsValue.StrToInt(formSize[0]);
					int fh = TalvaTia.SYS.ClsValue.StrToInt(formSize[1]);
					Size = new Size(fw,fh);
					LvcdList.LoadColumnWidths((string)al[1]);
					if(al.Count > 2) {
						LvcdList.LoadColumnTextAlign((string)al[2]);
					}
					if(al.Count > 3) {
						SetImeMode((string)al[3]);
					}
					if(al.Count > 4) {
						LvcdList.SetSwTC((string)al[4]);
					}
				} else {
					// Without a layout file, LvcdList gets SetWidth(60) instead of loaded
					// settings.
					LvcdList.SetWidth(60);
				}
			}
			// Runs after the form size may have been restored above, so the buttons follow the
			// restored width.
			SetPosButton();
			// The first row of boxes keeps tb01's designer height, y = 399.
			Point iPoint = new Point(tb01.Location.X,tb01.Location.Y);
			int limOfWidth = 0;
			int lim100 = 0;	/* limOfWidth at column 10, where the second row starts */
			int lim200 = 0;	/* limOfWidth at column 15, where the third row starts */
			// Hides every input box first so that only columns handled by the loop below end up
			// with a visible box.
			TextBoxVisbleOff();
			for(int i=0; i<x; i++) {
				// Columns beyond LvcdList's entries get no width, alignment or input box.
				if(i < LvcdList.Count) {
					ClsListViewColumnData lvcd = (ClsListViewColumnData)LvcdList[i];
					Lvd.Columns[i].Width = lvcd.Width;
					// Only "Right" and "Center" are recognized; any other value, including empty,
					// left-aligns the column.
					if(lvcd.TextAlign.Equals("Right")) {
						Lvd.Columns[i].TextAlign = HorizontalAlignment.Right;
					} else {
						if(lvcd.TextAlign.Equals("Center")) {
							Lvd.Columns[i].TextAlign = HorizontalAlignment.Center;
						} else {
							Lvd.Columns[i].TextAlign = HorizontalAlignment.Left;
						}
					}
					// Each box starts 2 pixels right of the running width sum and is 4 pixels
					// narrower than its column, so it sits inside it. Widths 40, 60, 80 put tb01
					// at x=2 (width 36), tb02 at x=42 (56), tb03 at x=102 (76).
					Point op = new Point(limOfWidth + 2,iPoint.Y);
					// Columns 10 to 14 go on a second row from tb11's place and columns 15 to 19 on
					// a third row from tb16's, each box right of the one before by its column width.
					if(i == 10) lim100 = limOfWidth;
					if(i == 15) lim200 = limOfWidth;
					// tb11 and tb16 are placed at their own current x, which is 22 from the
					// designer, so reading their Location on later columns still gives 22. For
					// example, with column 10 and 11 widths of 50, tb11 lands at 22 and tb12 at
					// 72.
					Point op100 = new Point(tb11.Location.X + limOfWidth - lim100,tb11.Location.Y);
					Point op200 = new Point(tb16.Location.X + limOfWidth - lim200,tb16.Location.Y);
					// SwTC 0 selects a text box for the column. Any other value selects a combo
					// box, which exists only for columns 1 to 5, so other columns with a nonzero
					// flag get no input box.
					if(lvcd.SwTC == 0) {
						switch(i) {
						case 0:
							tb01.Location = op;
							tb01.Visible = true;
							tb01.Width = lvcd.Width-4;
							break;
						case 1:
							tb02.Location = op;
							tb02.Visible = true;
							tb02.Width = lvcd.Width-4;
							break;
						case 2:
							tb03.Location = op;
							tb03.Visible = true;
							tb03.Width = lvcd.Width-4;
							break;
						case 3:
							tb04.Location = op;
							tb04.Visible = true;
							tb04.Width = lvcd.Width-4;
							break;
						case 4:
							tb05.Location = op;
							tb05.Visible = true;
							tb05.Width = lvcd.Width-4;
							break;
						case 5:
							tb06.Location = op;
							tb06.Visible = true;
							tb06.Width = lvcd.Width-4;
							break;
						case 6:
							tb07.Location = op;
							tb07.Visible = true;
							tb07.Width = lvcd.Width-4;
							break;
						case 7:
							tb08.Location = op;
							tb08.Visible = true;
							tb08.Width = lvcd.Width-4;
							break;
						case 8:
							tb09.Location = op;
							tb09.Visible = true;
							tb09.Width = lvcd.Width-4;
							break;
						case 9:
							tb10.Location = op;
							tb10.Visible = true;
							tb10.Width = lvcd.Width-4;
							break;
						case 10:
							tb11.Location = op100;
							tb11.Visible = true;
							tb11.Width = lvcd.Width-4;
							break;
						case 11:
							tb12.Location = op100;
							tb12.Visible = true;
							tb12.Width = lvcd.Width-4;
							break;
						case 12:
							tb13.Location = op100;
							tb13.Visible = true;
							tb13.Width = lvcd.Width-4;
							break;
						case 13:
							tb14.Location = op100;
							tb14.Visible = true;
							tb14.Width = lvcd.Width-4;
							break;
						case 14:
							tb15.Location = op100;
							tb15.Visible = true;
							tb15.Width = lvcd.Width-4;
							break;
						case 15:
							tb16.Location = op200;
							tb16.Visible = true;
							tb16.Width = lvcd.Width-4;
							break;
						case 16:
							tb17.Location = op200;
							tb17.Visible = true;
							tb17.Width = lvcd.Width-4;
							break;
						case 17:
							tb18.Location = op200;
							tb18.Visible = true;
							tb18.Width = lvcd.Width-4;
							break;
						case 18:
							tb19.Location = op200;
							tb19.Visible = true;
							tb19.Width = lvcd.Width-4;
							break;
						case 19:
							tb20.Location = op200;
							tb20.Visible = true;
							tb20.Width = lvcd.Width-4;
							break;
						}
					} else {
						switch(i) {
						case 1:
							cb02.Location = op;
							cb02.Visible = true;
							cb02.Width = lvcd.Width-4;
							break;
						case 2:
							cb03.Location = op;
							cb03.Visible = true;
							cb03.Width = lvcd.Width-4;
							break;
						case 3:
							cb04.Location = op;
							cb04.Visible = true;
							cb04.Width = lvcd.Width-4;
							break;
						case 4:
							cb05.Location = op;
							cb05.Visible = true;
							cb05.Width = lvcd.Width-4;
							break;
						case 5:
							cb06.Location = op;
							cb06.Visible = true;
							cb06.Width = lvcd.Width-4;
							break;
						}
					}
					// Added for every column, even one left without a box, so later boxes stay
					// aligned with their columns.
					limOfWidth = limOfWidth + lvcd.Width;
				}
			}
			// Rows and combo items are filled only after columns and boxes are set, because GetCSV
			// and SetTextData depend on which boxes are visible.
			LvcdList.CalcPos();
			SetListView();
			SetComb(); 
		}
		/// <summary>
		/// Appends each entry's strings to the combo chosen by its No; entries with No outside 2 to
		/// 6 or with no strings add nothing.
		/// </summary>
		private void SetComb() {
			foreach (ClsComb comb in CombList) {  // combo number
				int f = comb.No;
				if(comb.Count > 0) {
					foreach (string str in comb) {		// comb entensin
						switch(f) {
						case 2:
							cb02.Items.Add(str);
							break;
						case 3:
							cb03.Items.Add(str);
							break;
						case 4:
							cb04.Items.Add(str);
							break;
						case 5:
							cb05.Items.Add(str);
							break;
						case 6:
							cb06.Items.Add(str);
							break;
						}
					}
				}
				f++;
			}
		}
		/// <summary>
		/// Hides all 20 text boxes and all combos; Load then shows only the boxes it needs.
		/// </summary>
		private void TextBoxVisbleOff() {
			tb01.Visible = false;
			tb02.Visible = false;
			tb03.Visible = false;
			tb04.Visible = false;
			tb05.Visible = false;
			tb06.Visible = false;
			tb07.Visible = false;
			tb08.Visible = false;
			tb09.Visible = false;
			tb10.Visible = false;
			tb11.Visible = false;
			tb12.Visible = false;
			tb13.Visible = false;
			tb14.Visible = false;
			tb15.Visible = false;
			tb16.Visible = false;
			tb17.Visible = false;
			tb18.Visible = false;
			tb19.Visible = false;
			tb20.Visible = false;
			cb02.Visible = false;
			cb03.Visible = false;
			cb04.Visible = false;
			cb05.Visible = false;
			cb06.Visible = false;
			cb07.Visible = false;
			cb08.Visible = false;
			cb09.Visible = false;
			cb10.Visible = false;
			cb11.Visible = false;
			cb12.Visible = false;
			cb13.Visible = false;
			cb14.Visible = false;
			cb15.Visible = false;
			cb16.Visible = false;
			cb17.Visible = false;
			cb18.Visible = false;
			cb19.Visible = false;
			cb20.Visible = false;
		}
		/// <summary>
		/// Anchors save at 100 pixels left of the outer form width and cancel 100 further left,
		/// e.g. width 848 puts them at x=748 and x=648; their y stays as in the designer.
		/// </summary>
		private void SetPosButton() {
			int wd = Size.Width;	//base width
			int op = CmdOK.Location.X;
			int oy = CmdOK.Location.Y;
			op = wd - 100;
			CmdOK.Location = new Point(op,oy);
			int ep = CmdEND.Location.X;
			int ey = CmdEND.Location.Y;
			ep = op - 100;
			CmdEND.Location = new Point(ep,ey);
		}
		private void cb02_Enter(object sender, EventArgs e) {
			cb02.BackColor = Color.Pink;
		}
		private void cb02_Leave(object sender, EventArgs e) {
			cb02.BackColor = Color.White;
		}
		private void cb03_Enter(object sender, EventArgs e) {
			cb03.BackColor = Color.Pink;
		}
		private void cb03_Leave(object sender, EventArgs e) {
			cb03.BackColor = Color.White;
		}
		private void cb04_Enter(object sender, EventArgs e) {
			cb04.BackColor = Color.Pink;
		}
		private void cb04_Leave(object sender, EventArgs e) {
			cb04.BackColor = Color.White;
		}
		private void cb05_Enter(object sender, EventArgs e) {
			cb05.BackColor = Color.Pink;
		}
		private void cb05_Leave(object sender, EventArgs e) {
			cb05.BackColor = Color.White;
		}
		private void cb06_Enter(object sender, EventArgs e) {
			cb06.BackColor = Color.Pink;
		}
		private void cb06_Leave(object sender, EventArgs e) {
			cb06.BackColor = Color.White;
		}
		private void cb07_Enter(object sender, EventArgs e) {
			cb07.BackColor = Color.Pink;
		}
		private void cb07_Leave(object sender, EventArgs e) {
			cb07.BackColor = Color.White;
		}
		private void cb08_Enter(object sender, EventArgs e) {
			cb08.BackColor = Color.Pink;
		}
		private void cb08_Leave(object sender, EventArgs e) {
			cb08.BackColor = Color.White;
		}
		private void cb09_Enter(object sender, EventArgs e) {
			cb09.BackColor = Color.Pink;
		}
		private void cb09_Leave(object sender, EventArgs e) {
			cb09.BackColor = Color.White;
		}
		private void cb10_Enter(object sender, EventArgs e) {
			cb10.BackColor = Color.Pink;
		}
		private void cb10_Leave(object sender, EventArgs e) {
			cb10.BackColor = Color.White;
		}
		private void cb11_Enter(object sender, EventArgs e) {
			cb11.BackColor = Color.Pink;
		}
		private void cb11_Leave(object sender, EventArgs e) {
			cb11.BackColor = Color.White;
		}
		private void cb12_Enter(object sender, EventArgs e) {
			cb12.BackColor = Color.Pink;
		}
		private void cb12_Leave(object sender, EventArgs e) {
			cb12.BackColor = Color.White;
		}
		private void cb13_Enter(object sender, EventArgs e) {
			cb13.BackColor = Color.Pink;
		}
		private void cb13_Leave(object sender, EventArgs e) {
			cb13.BackColor = Color.White;
		}
		private void cb14_Enter(object sender, EventArgs e) {
			cb14.BackColor = Color.Pink;
		}
		private void cb14_Leave(object sender, EventArgs e) {
			cb14.BackColor = Color.White;
		}
		private void cb15_Enter(object sender, EventArgs e) {
			cb15.BackColor = Color.Pink;
		}
		private void cb15_Leave(object sender, EventArgs e) {
			cb15.BackColor = Color.White;
		}
		private void cb16_Enter(object sender, EventArgs e) {
			cb16.BackColor = Color.Pink;
		}
		private void cb16_Leave(object sender, EventArgs e) {
			cb16.BackColor = Color.White;
		}
		private void cb17_Enter(object sender, EventArgs e) {
			cb17.BackColor = Color.Pink;
		}
		private void cb17_Leave(object sender, EventArgs e) {
			cb17.BackColor = Color.White;
		}
		private void cb18_Enter(object sender, EventArgs e) {
			cb18.BackColor = Color.Pink;
		}
		private void cb18_Leave(object sender, EventArgs e) {
			cb18.BackColor = Color.White;
		}
		private void cb19_Enter(object sender, EventArgs e) {
			cb19.BackColor = Color.Pink;
		}
		private void cb19_Leave(object sender, EventArgs e) {
			cb19.BackColor = Color.White;
		}
		private void cb20_Enter(object sender, EventArgs e) {
			cb20.BackColor = Color.Pink;
		}
		private void cb20_Leave(object sender, EventArgs e) {
			cb20.BackColor = Color.White;
		}
		/// <summary>
		/// Tries the next column's combo box and then its text box; Focus does nothing on a hidden
		/// control, so the visible one of the pair ends up focused.
		/// </summary>
		private void cb02_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb03.Focus(); tb03.Focus(); }
		}
		private void cb03_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb04.Focus(); tb04.Focus(); }
		}
		private void cb04_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb05.Focus(); tb05.Focus(); }
		}
		private void cb05_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb06.Focus(); tb06.Focus(); }
		}
		private void cb06_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb07.Focus(); tb07.Focus(); }
		}
		private void cb07_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb08.Focus(); tb08.Focus(); }
		}
		private void cb08_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb09.Focus(); tb09.Focus(); }
		}
		private void cb09_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb10.Focus(); tb10.Focus(); }
		}
		private void cb10_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb11.Focus(); tb11.Focus(); }
		}
		private void cb11_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb12.Focus(); tb12.Focus(); }
		}
		private void cb12_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb13.Focus(); tb13.Focus(); }
		}
		private void cb13_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb14.Focus(); tb14.Focus(); }
		}
		private void cb14_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb15.Focus(); tb15.Focus(); }
		}
		private void cb15_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb16.Focus(); tb16.Focus(); }
		}
		private void cb16_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb17.Focus(); tb17.Focus(); }
		}
		private void cb17_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb18.Focus(); tb18.Focus(); }
		}
		private void cb18_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb19.Focus(); tb19.Focus(); }
		}
		private void cb19_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb20.Focus(); tb20.Focus(); }
		}
		/// <summary>
		/// Wraps to column 1 just as tb20 does.
		/// </summary>
		private void cb20_KeyPress(object sender, KeyPressEventArgs e) {
			if(e.KeyChar == 13) { cb02.Focus(); tb02.Focus(); }
		}
	}
}
