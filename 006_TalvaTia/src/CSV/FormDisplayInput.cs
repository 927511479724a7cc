/*
 * Lets the user view and edit comma-separated rows in a list view, with one edit control per
 * column, and hands the edited rows back in dList. Before the form loads, the caller fills dList
 * with the header line first and may also set strFrmSizeColumnWidth, strNoChkColms, SwNoChk and
 * CombList. Load builds the columns, applies an optional saved layout, lines the edit controls up
 * under the columns and fills the list. Add, insert, edit and delete move text between the edit
 * controls and the list and renumber the leading No column, and the duplicate-number checks can
 * refuse a change. Saving rebuilds dList from the list view, and the menus print the shown rows or
 * save the layout for the next Load.
 */
using System;
using System.Collections;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;

using TalvaTia.SYS;
using TalvaTia.ClsStr;

namespace TalvaTia.CSV
{
    public partial class FormDisplayInput : System.Windows.Forms.Form
    {
        /// <summary>
        /// Comma-separated column indexes (0 is the No column) whose numbers must not repeat across
        /// rows. When it is empty, every NoChk check does nothing.
        /// </summary>
        public string strNoChkColms = "";
        /// <summary>
        /// Nonzero turns on the duplicate checks. CmdOK_Click, NoChkC(ListViewItem) and
        /// NoChkD(ListViewItem) read it; the other NoChk overloads run whenever strNoChkColms is
        /// set.
        /// </summary>
        public int SwNoChk = 0;
        // Display data ArrayList
        public ArrayList dList = new ArrayList();
        /// <summary>
        /// Option lists for the combo boxes. SetComb routes each list by its No (2 to 6) to cb02 to
        /// cb06 at the end of Load.
        /// </summary>
        public ClsCombList CombList = new ClsCombList();

        /// <summary>
        /// Base name for this form's files: name + ".FrmWidth" holds the saved layout and name +
        /// ".CSV" the rows written for printing. If it is empty when Load runs, no layout file is
        /// read.
        /// </summary>
        public string strFrmSizeColumnWidth = "TmpFormSize";
        /// <summary>
        /// Per-column title, width, alignment and text/combo switch. Load fills it, and the
        /// settings menu writes it back out.
        /// </summary>
        ClsListViewColumnDataList LvcdList = new ClsListViewColumnDataList();
        /// <summary>
        /// Index of the highlighted row in Lvd, or -1 when no row is highlighted. Edit, insert and
        /// delete act on this row.
        /// </summary>
        int SelNo = -1;
        public FormDisplayInput()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Saves and closes. When checks are on and NoChk finds a repeated number, the form is not
        /// disposed; otherwise it is.
        /// </summary>
        private void CmdOK_Click(object sender, EventArgs e)
        {
            bool boFlg = false;
            if (SwNoChk != 0)
            {
                boFlg = NoChk();
            }
                // dList is rebuilt from the list view on every click, even when a duplicate keeps
                // the form open. It therefore always holds the rows on screen, header first.
                dList = GetDataList();

            if (!boFlg)
            {
                this.Dispose();
            }
        }
        /// <summary>
        /// Closes without rebuilding dList, so dList keeps whatever it last held.
        /// </summary>
        private void CmdEND_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }
        private void SetListView()
        {
            Lvd.Items.Clear();
            int iRecs = dList.Count;
            // Element 0 of dList is the header, so data starts at 1. The row number i goes in
            // front so that the first sub-item becomes the No column; e.g. dList[1] = "A,B," gives
            // sub-items "1", "A", "B" and an empty one from the trailing comma.
            for (int i = 1; i < iRecs; i++)
            {
                string strWrkItm = i.ToString() + "," + (string)dList[i];
                string[] dt = strWrkItm.Split(',');
                var lv = new ListViewItem(dt);
                Lvd.Items.Add(lv);
            }
        }
        /// <summary>
        /// Produces the shape SetListView reads: element 0 is the header from GetTitle, then one
        /// line per list row in display order. An empty list view yields a list holding only the
        /// header.
        /// </summary>
        private ArrayList GetDataList()
        {
            int acM = Lvd.Items.Count;
            var wList = new ArrayList();
            string CsvDpy = GetTitle();
            wList.Add(CsvDpy);
            for (int i = 0; i < acM; i++)
            {
                CsvDpy = GetCSV(Lvd.Items[i]);
                wList.Add(CsvDpy);
            }
            return wList;
        }
        /// <summary>
        /// Joins the column titles after No, each followed by a comma; e.g. columns No, Code, Name
        /// give "Code,Name,". Load drops the empty field that this trailing comma leaves.
        /// </summary>
        private string GetTitle()
        {
            int Sz = Lvd.Columns.Count;
            // Skip No
            string strWrkItm = "";
            for (int i = 1; i < Sz; i++)
            {
                strWrkItm = strWrkItm + Lvd.Columns[i].Text + ",";
            }
            return strWrkItm;
        }
        /// <summary>
        /// When nothing is selected, as in the deselect step of a change, SelNo is left alone.
        /// Otherwise the new row is painted pink and copied into the edit controls first, and only
        /// then is the previous row painted white and SelNo moved.
        /// </summary>
        private void Lvd_SelectedIndexChanged(object sender, EventArgs e)
        {
            int sz = Lvd.SelectedIndices.Count;
            if (sz > 0)
            {
                int acM = Lvd.SelectedIndices[0];
                ListViewItem dat = Lvd.Items[acM];
                dat.BackColor = Color.Pink;
                SetTextData(dat);
                if (SelNo != -1)
                {
                    Lvd.Items[SelNo].BackColor = Color.White;
                }
                SelNo = acM;
            }
        }
        /// <summary>
        /// Builds a row from the edit controls and appends it unless a duplicate check fails. Its
        /// No comes from tb01 or stays empty, and Renum then overwrites it with the row's position.
        /// </summary>
        private void CmdADD_Click(object sender, EventArgs e)
        {
            var lv = GetTextData();
            var wFlg = NoChkC(lv);
            if (!wFlg)
            {
                Lvd.Items.Add(lv);
                Renum();
            }
        }

        /// <summary>
        /// Works like add, but the new row goes in front of the selected one. With nothing
        /// selected, it is appended.
        /// </summary>
        private void CmdINS_Click(object sender, EventArgs e)
        {
            var lv = GetTextData();
            var wFlg = NoChkC(lv);
            if (!wFlg)
            {
                if (SelNo != -1)
                {
                    // The new row goes above the selected one. The selected row moves down one
                    // place, and SelNo follows it.
                    Lvd.Items.Insert(SelNo, lv);
                    SelNo++;
                }
                else
                {
                    Lvd.Items.Add(lv);
                }
                Renum();
            }
        }

        /// <summary>
        /// Replaces the selected row with the edit controls' contents; nothing changes when no row
        /// is selected. NoChkD skips the row whose No matches tb01, so a row may keep its own
        /// numbers. The row count is unchanged, so no renumbering is needed. The new item is
        /// repainted pink because it replaced the highlighted one.
        /// </summary>
        private void CmdEDIT_Click(object sender, EventArgs e)
        {
            var lv = GetTextData();
            var wFlg = NoChkD(lv);
            if (!wFlg)
            {
                if (SelNo != -1)
                {
                    Lvd.Items[SelNo] = lv;
                    Lvd.Items[SelNo].BackColor = Color.Pink;
                }
            }
        }
        /// <summary>
        /// Removes the selected row and clears the selection, and Renum then closes the gap; e.g.
        /// deleting the second of four rows turns Nos 1, 3, 4 into 1, 2, 3.
        /// </summary>
        private void CmdDEL_Click(object sender, EventArgs e)
        {
            if (SelNo != -1)
            {
                Lvd.Items.RemoveAt(SelNo);
                SelNo = -1;
            }
            Renum();
        }
        /// <summary>
        /// Writes each row's 1-based position into its first sub-item, the No column, so the
        /// numbers stay consecutive after add, insert and delete.
        /// </summary>
        void Renum()
        {
            int acM = Lvd.Items.Count;
            int Num = 1;
            for (int i = 0; i < acM; i++)
            {
                Lvd.Items[i].SubItems[0].Text = Num.ToString();
                Num++;
            }
        }
        /// <summary>
        /// Copies a row into whichever control is visible for each column: columns 1 to 5 use
        /// either a text box or a combo box, and the rest use text boxes only. The row must have a
        /// sub-item for every visible control, or the sub-item indexer throws.
        /// </summary>
        private void SetTextData(ListViewItem dat)
        {
            if (tb01.Visible) tb01.Text = dat.SubItems[0].Text;
            if (tb02.Visible) tb02.Text = dat.SubItems[1].Text;
            if (cb02.Visible) cb02.Text = dat.SubItems[1].Text;

            if (tb03.Visible) tb03.Text = dat.SubItems[2].Text;
            if (cb03.Visible) cb03.Text = dat.SubItems[2].Text;

            if (tb04.Visible) tb04.Text = dat.SubItems[3].Text;
            if (cb04.Visible) cb04.Text = dat.SubItems[3].Text;

            if (tb05.Visible) tb05.Text = dat.SubItems[4].Text;
            if (cb05.Visible) cb05.Text = dat.SubItems[4].Text;

            if (tb06.Visible) tb06.Text = dat.SubItems[5].Text;
            if (cb06.Visible) cb06.Text = dat.SubItems[5].Text;

            if (tb07.Visible) tb07.Text = dat.SubItems[6].Text;
            if (tb08.Visible) tb08.Text = dat.SubItems[7].Text;
            if (tb09.Visible) tb09.Text = dat.SubItems[8].Text;
            if (tb10.Visible) tb10.Text = dat.SubItems[9].Text;
            if (tb11.Visible) tb11.Text = dat.SubItems[10].Text;
            if (tb12.Visible) tb12.Text = dat.SubItems[11].Text;
            if (tb13.Visible) tb13.Text = dat.SubItems[12].Text;
            if (tb14.Visible) tb14.Text = dat.SubItems[13].Text;
            if (tb15.Visible) tb15.Text = dat.SubItems[14].Text;
            if (tb16.Visible) tb16.Text = dat.SubItems[15].Text;
        }
        /// <summary>
        /// Turns a row back into a line in the form SetListView reads, leaving out the No column.
        /// Each field comes from a column that has a visible control and ends with a comma; a
        /// column with no visible control contributes no field.
        /// </summary>
        private string GetCSV(ListViewItem dat)
        {
            string wStr = "";
            // Skip  Item No
            if (tb02.Visible) wStr = wStr + dat.SubItems[1].Text + ",";
            if (cb02.Visible) wStr = wStr + dat.SubItems[1].Text + ",";

            if (tb03.Visible) wStr = wStr + dat.SubItems[2].Text + ",";
            if (cb03.Visible) wStr = wStr + dat.SubItems[2].Text + ",";
            if (tb04.Visible) wStr = wStr + dat.SubItems[3].Text + ",";
            if (cb04.Visible) wStr = wStr + dat.SubItems[3].Text + ",";

            if (tb05.Visible) wStr = wStr + dat.SubItems[4].Text + ",";
            if (cb05.Visible) wStr = wStr + dat.SubItems[4].Text + ",";

            if (tb06.Visible) wStr = wStr + dat.SubItems[5].Text + ",";
            if (cb06.Visible) wStr = wStr + dat.SubItems[5].Text + ",";
            if (tb07.Visible) wStr = wStr + dat.SubItems[6].Text + ",";

            if (tb08.Visible) wStr = wStr + dat.SubItems[7].Text + ",";
            if (tb09.Visible) wStr = wStr + dat.SubItems[8].Text + ",";
            if (tb10.Visible) wStr = wStr + dat.SubItems[9].Text + ",";
            if (tb11.Visible) wStr = wStr + dat.SubItems[10].Text + ",";
            if (tb12.Visible) wStr = wStr + dat.SubItems[11].Text + ",";
            if (tb13.Visible) wStr = wStr + dat.SubItems[12].Text + ",";
            if (tb14.Visible) wStr = wStr + dat.SubItems[13].Text + ",";
            if (tb15.Visible) wStr = wStr + dat.SubItems[14].Text + ",";
            if (tb16.Visible) wStr = wStr + dat.SubItems[15].Text + ",";
            return wStr;
        }
        /// <summary>
        /// Collects the edit controls into a new row laid out like a list row: slot 0 is No and
        /// slot n is column n. Twenty slots cover the sixteen columns, and slots for hidden
        /// controls stay null.
        /// </summary>
        private ListViewItem GetTextData()
        {
            string[] dt = new string[20];
            if (tb01.Visible) dt[0] = tb01.Text; // No
            if (tb02.Visible) dt[1] = tb02.Text;
            if (cb02.Visible) dt[1] = cb02.Text;

            if (tb03.Visible) dt[2] = tb03.Text;
            if (cb03.Visible) dt[2] = cb03.Text;

            if (tb04.Visible) dt[3] = tb04.Text;
            if (cb04.Visible) dt[3] = cb04.Text;
            if (tb05.Visible) dt[4] = tb05.Text;
            if (cb05.Visible) dt[4] = cb05.Text;
            if (tb06.Visible) dt[5] = tb06.Text;
            if (cb06.Visible) dt[5] = cb06.Text;
            if (tb07.Visible) dt[6] = tb07.Text;
            if (tb08.Visible) dt[7] = tb08.Text;
            if (tb09.Visible) dt[8] = tb09.Text;
            if (tb10.Visible) dt[9] = tb10.Text;
            if (tb11.Visible) dt[10] = tb11.Text;
            if (tb12.Visible) dt[11] = tb12.Text;
            if (tb13.Visible) dt[12] = tb13.Text;
            if (tb14.Visible) dt[13] = tb14.Text;
            if (tb15.Visible) dt[14] = tb15.Text;
            if (tb16.Visible) dt[15] = tb16.Text;
            var lv = new ListViewItem(dt);
            return lv;

        }

        /// <summary>
        /// Writes the shown rows to name + ".CSV" and opens FormDisplayA on that file. FormDisplayA
        /// is given name + ".FrmWidth" for its layout, landscape pages and 30 lines per page. Show
        /// does not block, so this form stays usable.
        /// </summary>
        private void MenuPrintGo_Click(object sender, EventArgs e)
        {
            var wList = GetDataList();
            // 表示中データの書込み
            ClsSystem.PutStringData(strFrmSizeColumnWidth + ".CSV", wList);

            var wFrm = new FormDisplayA();
            wFrm.strFrmSizeColumnWidth = strFrmSizeColumnWidth + ".FrmWidth";
            wFrm.strFlnm = strFrmSizeColumnWidth + ".CSV";
            wFrm.Text = strFrmSizeColumnWidth;
            wFrm.PrintWHF.storedPageSettings.Landscape = true;
            wFrm.LinesPerPage = 30;
            wFrm.Show();
        }

        /// <summary>
        /// Saves the layout Load reads back, one line each in this order: "width,height" of the
        /// form, column widths, column alignments, the sixteen text boxes' IME modes, and the
        /// text/combo switches. LvcdList.SetWidth(Lvd) runs before the widths are read out.
        /// </summary>
        private void MenuSetForm_Click(object sender, EventArgs e)
        {
            var wList = new ArrayList();
            string strWrk = Size.Width.ToString() + "," + Size.Height.ToString();
            wList.Add(strWrk);
            LvcdList.SetWidth(Lvd);
            strWrk = LvcdList.GetColumnWidths();
            wList.Add(strWrk);
            strWrk = LvcdList.GetColumnTextAligns();
            wList.Add(strWrk);
            strWrk = GetImeMode();
            wList.Add(strWrk);

            strWrk = LvcdList.GetSwTC();
            wList.Add(strWrk);

            // An empty base name is replaced here, and the replacement stays in the field for
            // later prints and saves.
            if (strFrmSizeColumnWidth.Length == 0) strFrmSizeColumnWidth = "TmpFrmWidth";
            string Flnm = strFrmSizeColumnWidth + ".FrmWidth";
            ClsSystem.PutStringData(Flnm, wList);
        }
        /// <summary>
        /// Builds one line holding the ImeMode names of tb01 to tb16 in order, each followed by a
        /// comma, e.g. "NoControl,On,...". SetImeMode parses this line back.
        /// </summary>
        string GetImeMode()
        {
            string wStr = "";
            wStr = wStr + tb01.ImeMode.ToString() + ",";
            wStr = wStr + tb02.ImeMode.ToString() + ",";
            wStr = wStr + tb03.ImeMode.ToString() + ",";
            wStr = wStr + tb04.ImeMode.ToString() + ",";
            wStr = wStr + tb05.ImeMode.ToString() + ",";
            wStr = wStr + tb06.ImeMode.ToString() + ",";
            wStr = wStr + tb07.ImeMode.ToString() + ",";
            wStr = wStr + tb08.ImeMode.ToString() + ",";
            wStr = wStr + tb09.ImeMode.ToString() + ",";
            wStr = wStr + tb10.ImeMode.ToString() + ",";
            wStr = wStr + tb11.ImeMode.ToString() + ",";
            wStr = wStr + tb12.ImeMode.ToString() + ",";
            wStr = wStr + tb13.ImeMode.ToString() + ",";
            wStr = wStr + tb14.ImeMode.ToString() + ",";
            wStr = wStr + tb15.ImeMode.ToString() + ",";
            wStr = wStr + tb16.ImeMode.ToString() + ",";
            return wStr;
        }

        /// <summary>
        /// Applies ImeMode names by position: field i goes to text box i+1, and fields past the
        /// sixteenth are ignored. A line from GetImeMode splits into 17 fields, and its empty last
        /// field matches no case. A shorter line such as "Off,On," sets tb01 to Off and tb02 to On,
        /// and its empty third field sets tb03 to NoControl.
        /// </summary>
        void SetImeMode(string str)
        {
            string[] strWrk = str.Split(',');
            int Sz = strWrk.Length;
            for (int i = 0; i < Sz; i++)
            {
                switch (i)
                {
                    case 0:
                        tb01.ImeMode = GetImeMode(strWrk[0]);
                        break;
                    case 1:
                        tb02.ImeMode = GetImeMode(strWrk[1]);
                        break;
                    case 2:
                        tb03.ImeMode = GetImeMode(strWrk[2]);
                        break;
                    case 3:
                        tb04.ImeMode = GetImeMode(strWrk[3]);
                        break;
                    case 4:
                        tb05.ImeMode = GetImeMode(strWrk[4]);
                        break;
                    case 5:
                        tb06.ImeMode = GetImeMode(strWrk[5]);
                        break;
                    case 6:
                        tb07.ImeMode = GetImeMode(strWrk[6]);
                        break;
                    case 7:
                        tb08.ImeMode = GetImeMode(strWrk[7]);
                        break;
                    case 8:
                        tb09.ImeMode = GetImeMode(strWrk[8]);
                        break;
                    case 9:
                        tb10.ImeMode = GetImeMode(strWrk[9]);
                        break;
                    case 10:
                        tb11.ImeMode = GetImeMode(strWrk[10]);
                        break;
                    case 11:
                        tb12.ImeMode = GetImeMode(strWrk[11]);
                        break;
                    case 12:
                        tb13.ImeMode = GetImeMode(strWrk[12]);
                        break;
                    case 13:
                        tb14.ImeMode = GetImeMode(strWrk[13]);
                        break;
                    case 14:
                        tb15.ImeMode = GetImeMode(strWrk[14]);
                        break;
                    case 15:
                        tb16.ImeMode = GetImeMode(strWrk[15]);
                        break;
                }
            }
        }
        /// <summary>
        /// For columns 1 to 5, shows the combo box when the value is 1 and the text box otherwise;
        /// field 0 and fields past 5 change nothing. Each case hides both controls first, so only
        /// one of the pair ends up visible.
        /// </summary>
        void SetTC(string str)
        {
            int ii;
            string[] w = str.Split(',');
            int Sz = w.Length;
            for (int i = 0; i < Sz; i++)
            {
                ii = ClsValue.StrToInt(w[i]);
                switch (i)
                {
                    case 1:
                        tb02.Visible = false;
                        cb02.Visible = false;
                        if (ii == 1) cb02.Visible = true;
                        else tb02.Visible = true;
                        break;
                    case 2:
                        tb03.Visible = false;
                        cb03.Visible = false;
                        if (ii == 1) cb03.Visible = true;
                        else tb03.Visible = true;
                        break;
                    case 3:
                        tb04.Visible = false;
                        cb04.Visible = false;
                        if (ii == 1) cb04.Visible = true;
                        else tb04.Visible = true;
                        break;
                    case 4:
                        tb05.Visible = false;
                        cb05.Visible = false;
                        if (ii == 1) cb05.Visible = true;
                        else tb05.Visible = true;
                        break;
                    case 5:
                        tb06.Visible = false;
                        cb06.Visible = false;
                        if (ii == 1) cb06.Visible = true;
                        else tb06.Visible = true;
                        break;
                }
            }
        }
        /// <summary>
        /// Maps a saved name back to ImeMode by exact, case-sensitive match. Any other text,
        /// including the empty string and names such as Disable or Inherit that ImeMode.ToString
        /// can produce, gives NoControl.
        /// </summary>
        ImeMode GetImeMode(string str)
        {
            ImeMode io = ImeMode.NoControl;
            if (str.Equals("NoControl")) io = ImeMode.NoControl;
            if (str.Equals("Alpha")) io = ImeMode.Alpha;
            if (str.Equals("AlphaFull")) io = ImeMode.AlphaFull;
            if (str.Equals("Hiragana")) io = ImeMode.Hiragana;
            if (str.Equals("Katakana")) io = ImeMode.Katakana;
            if (str.Equals("KatakanaHalf")) io = ImeMode.KatakanaHalf;
            if (str.Equals("Off")) io = ImeMode.Off;
            if (str.Equals("On")) io = ImeMode.On;
            if (str.Equals("OnHalf")) io = ImeMode.OnHalf;
            return io;
        }
        /// <summary>
        /// Each text box is pink while it has focus and white after it loses focus, the same pink
        /// used for the selected list row.
        /// </summary>
        private void tb01_Enter(object sender, EventArgs e)
        {
            tb01.BackColor = Color.Pink;
        }
        private void tb01_Leave(object sender, EventArgs e)
        {
            tb01.BackColor = Color.White;
        }

        private void tb02_Enter(object sender, EventArgs e)
        {
            tb02.BackColor = Color.Pink;
        }
        private void tb02_Leave(object sender, EventArgs e)
        {
            tb02.BackColor = Color.White;
        }
        private void tb03_Enter(object sender, EventArgs e)
        {
            tb03.BackColor = Color.Pink;
        }
        private void tb03_Leave(object sender, EventArgs e)
        {
            tb03.BackColor = Color.White;
        }
        private void tb04_Enter(object sender, EventArgs e)
        {
            tb04.BackColor = Color.Pink;
        }
        private void tb04_Leave(object sender, EventArgs e)
        {
            tb04.BackColor = Color.White;
        }
        private void tb05_Enter(object sender, EventArgs e)
        {
            tb05.BackColor = Color.Pink;
        }
        private void tb05_Leave(object sender, EventArgs e)
        {
            tb05.BackColor = Color.White;
        }
        private void tb06_Enter(object sender, EventArgs e)
        {
            tb06.BackColor = Color.Pink;
        }
        private void tb06_Leave(object sender, EventArgs e)
        {
            tb06.BackColor = Color.White;
        }
        private void tb07_Enter(object sender, EventArgs e)
        {
            tb07.BackColor = Color.Pink;
        }
        private void tb07_Leave(object sender, EventArgs e)
        {
            tb07.BackColor = Color.White;
        }
        private void tb08_Enter(object sender, EventArgs e)
        {
            tb08.BackColor = Color.Pink;
        }
        private void tb08_Leave(object sender, EventArgs e)
        {
            tb08.BackColor = Color.White;
        }
        private void tb09_Enter(object sender, EventArgs e)
        {
            tb09.BackColor = Color.Pink;
        }
        private void tb09_Leave(object sender, EventArgs e)
        {
            tb09.BackColor = Color.White;
        }
        private void tb10_Enter(object sender, EventArgs e)
        {
            tb10.BackColor = Color.Pink;
        }
        private void tb10_Leave(object sender, EventArgs e)
        {
            tb10.BackColor = Color.White;
        }
        private void tb11_Enter(object sender, EventArgs e)
        {
            tb11.BackColor = Color.Pink;
        }
        private void tb11_Leave(object sender, EventArgs e)
        {
            tb11.BackColor = Color.White;
        }
        private void tb12_Enter(object sender, EventArgs e)
        {
            tb12.BackColor = Color.Pink;
        }
        private void tb12_Leave(object sender, EventArgs e)
        {
            tb12.BackColor = Color.White;
        }
        private void tb13_Enter(object sender, EventArgs e)
        {
            tb13.BackColor = Color.Pink;
        }
        private void tb13_Leave(object sender, EventArgs e)
        {
            tb13.BackColor = Color.White;
        }
        private void tb14_Enter(object sender, EventArgs e)
        {
            tb14.BackColor = Color.Pink;
        }
        private void tb14_Leave(object sender, EventArgs e)
        {
            tb14.BackColor = Color.White;
        }
        private void tb15_Enter(object sender, EventArgs e)
        {
            tb15.BackColor = Color.Pink;
        }
        private void tb15_Leave(object sender, EventArgs e)
        {
            tb15.BackColor = Color.White;
        }
        private void tb16_Enter(object sender, EventArgs e)
        {
            tb16.BackColor = Color.Pink;
        }
        private void tb16_Leave(object sender, EventArgs e)
        {
            tb16.BackColor = Color.White;
        }

        /// <summary>
        /// Pressing Enter moves focus to the next column's text box, and from tb16 back to tb02,
        /// passing over tb01, which the designer disables. Focus only moves when the target can
        /// take it. If the next column shows a combo box or has no text box, the key leaves focus
        /// where it is.
        /// </summary>
        private void tb01_KeyPress(object sender, KeyPressEventArgs e)
        {
            if(e.KeyChar == '\r') tb02.Focus();
        }
        private void tb02_KeyPress(object sender, KeyPressEventArgs e)
        {
            if(e.KeyChar == '\r') tb03.Focus();
        }
        private void tb03_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb04.Focus();
        }
        private void tb04_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb05.Focus();
        }
        private void tb05_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb06.Focus();
        }
        private void tb06_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb07.Focus();
        }
        private void tb07_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb08.Focus();
        }
        private void tb08_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb09.Focus();
        }
        private void tb09_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb10.Focus();
        }
        private void tb10_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb11.Focus();
        }
        private void tb11_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb12.Focus();
        }
        private void tb12_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb13.Focus();
        }
        private void tb13_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb14.Focus();
        }
        private void tb14_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb15.Focus();
        }
        private void tb15_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb16.Focus();
        }
        private void tb16_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb02.Focus();
        }

        /// <summary>
        /// Requires dList[0], the header line, to be set before the form loads. Columns are built
        /// from "No," plus the header, and the optional layout file is applied. Then the edit
        /// controls are placed under the columns, and the rows and combo lists are filled.
        /// SetListView runs last so the columns already exist.
        /// </summary>
        private void FormDisplayInput_Load(object sender, EventArgs e)
        {
            string t1 = "No," + dList[0];
            string[] dt = t1.Split(',');
            Lvd.Columns.Clear();
            LvcdList.Init();
            int iCol = dt.Length;
            // A header written by GetTitle ends with a comma: its empty last field is no column.
            if (dt[iCol - 1] == "") iCol--;
            for (int i = 0; i < iCol; i++)
            {
                Lvd.Columns.Add(dt[i]);
                LvcdList.SetTitle(dt[i]);
            }
            // An empty base name reads no layout file and leaves LvcdList as SetTitle built it.
            if (strFrmSizeColumnWidth == "")
            {
                // Default Column Width
            }
            else
            {
                string Flnm = strFrmSizeColumnWidth + ".FrmWidth";
                // The layout file needs at least its first two lines, size and widths. Alignments,
                // IME modes and text/combo switches are applied only if their lines are present,
                // so a two-line file still loads.
                if (System.IO.File.Exists(Flnm))
                {
                    var wList = ClsSystem.GetStringData(Flnm);
                    // Set Size Form
                    string strWrk = (string)wList[0];
                    string[] SSz = strWrk.Split(',');
                    int W = ClsValue.StrToInt(SSz[0]);
                    int H = ClsValue.StrToInt(SSz[1]);
                    // The first line is the whole form's Size, as MenuSetForm writes it.
                    this.Size = new Size(W, H);
                    // Column Width and TextAlign 
                    // (i)TextAlign (ii)Width Format=left,100/center,80/right,150
                    // (i)TextAlign
                    LvcdList.LoadColumnWidths((string)wList[1]);
                    if (wList.Count > 2)
                    {
                        LvcdList.LoadColumnTextAlign((string)wList[2]);
                    }
                    if (wList.Count > 3)
                    {
                        // Set ImeMode
                        SetImeMode((string)wList[3]);
                    }
                    // Set SwTC
                    if (wList.Count > 4)
                    {
                        LvcdList.SetSwTC((string)wList[4]);
                    }
                        
                }
                else
                {
                    LvcdList.SetWidth(60);
                }
            }
            // Runs after the saved size is applied, because the buttons are placed from the form's
            // width.
            SetPosButton();
            // ListView のカラムのサイズを行う。
            Point stPT = new Point(tb01.Location.X, tb01.Location.Y);
			// W1 is the running left edge: each column's control goes at W1 + 2 on tb01's original
			// row and is 4 pixels narrower than its column. With widths 60, 100 and 80, the
			// controls sit at x = 2, 62 and 162 with widths 56, 96 and 76.
			int W1 = 0;
			// Only the text boxes are hidden here; the combo boxes start hidden from the designer
			// and are shown only in the combo branch below.
			TextBoxVisbleOff();
			for (int i = 0; i < iCol; i++)
			{
				// Columns past LvcdList.Count keep their default width, get no edit control and
				// add nothing to W1.
				if (i < LvcdList.Count)
				{
					ClsListViewColumnData dat = (ClsListViewColumnData)LvcdList[i];
					Lvd.Columns[i].Width = dat.Width;
					// Any alignment text other than exactly "Right" or "Center" gives left
					// alignment.
					if (dat.TextAlign.Equals("Right"))
					{
						Lvd.Columns[i].TextAlign = HorizontalAlignment.Right;
					}
					else if (dat.TextAlign.Equals("Center"))
					{
						Lvd.Columns[i].TextAlign = HorizontalAlignment.Center;
					}
					else
					{
						Lvd.Columns[i].TextAlign = HorizontalAlignment.Left;
					}
					Point pt = new Point(W1 + 2, stPT.Y);
					// SwTC 0 shows a text box, which exists for columns 0 to 15. Any other value
					// shows a combo box, which exists only for columns 1 to 5, so other columns
					// with a nonzero switch get no control.
					if (dat.SwTC == 0)
					{	// text display
						switch (i)
						{
							case 0:
								tb01.Location = pt;
								tb01.Visible = true;
								tb01.Width = dat.Width - 4;
								break;
							case 1:
								tb02.Location = pt;
								tb02.Visible = true;
								tb02.Width = dat.Width - 4;
								break;
							case 2:
								tb03.Location = pt;
								tb03.Visible = true;
								tb03.Width = dat.Width - 4;
								break;
							case 3:
								tb04.Location = pt;
								tb04.Visible = true;
								tb04.Width = dat.Width - 4;
								break;
							case 4:
								tb05.Location = pt;
								tb05.Visible = true;
								tb05.Width = dat.Width - 4;
								break;
							case 5:
								tb06.Location = pt;
								tb06.Visible = true;
								tb06.Width = dat.Width - 4;
								break;
							case 6:
								tb07.Location = pt;
								tb07.Visible = true;
								tb07.Width = dat.Width - 4;
								break;
							case 7:
								tb08.Location = pt;
								tb08.Visible = true;
								tb08.Width = dat.Width - 4;
								break;
							case 8:
								tb09.Location = pt;
								tb09.Visible = true;
								tb09.Width = dat.Width - 4;
								break;
							case 9:
								tb10.Location = pt;
								tb10.Visible = true;
								tb10.Width = dat.Width - 4;
								break;
							case 10:
								tb11.Location = pt;
								tb11.Visible = true;
								tb11.Width = dat.Width - 4;
								break;
							case 11:
								tb12.Location = pt;
								tb12.Visible = true;
								tb12.Width = dat.Width - 4;
								break;
							case 12:
								tb13.Location = pt;
								tb13.Visible = true;
								tb13.Width = dat.Width - 4;
								break;
							case 13:
								tb14.Location = pt;
								tb14.Visible = true;
								tb14.Width = dat.Width - 4;
								break;
							case 14:
								tb15.Location = pt;
								tb15.Visible = true;
								tb15.Width = dat.Width - 4;
								break;
							case 15:
								tb16.Location = pt;
								tb16.Visible = true;
								tb16.Width = dat.Width - 4;
								break;
						}
					}
					else
					{ // Combo display
						switch (i)
						{
							case 1:
								cb02.Location = pt;
								cb02.Visible = true;
								cb02.Width = dat.Width - 4;
								break;
							case 2:
								cb03.Location = pt;
								cb03.Visible = true;
								cb03.Width = dat.Width - 4;
								break;
							case 3:
								cb04.Location = pt;
								cb04.Visible = true;
								cb04.Width = dat.Width - 4;
								break;
							case 4:
								cb05.Location = pt;
								cb05.Visible = true;
								cb05.Width = dat.Width - 4;
								break;
							case 5:
								cb06.Location = pt;
								cb06.Visible = true;
								cb06.Width = dat.Width - 4;
								break;
						}
					}
					// W1 advances by the column width whether or not a control was placed for that
					// column.
					W1 = W1 + dat.Width;
				}
			}
			LvcdList.CalcPos();
			SetListView();
			SetComb();
        }

        /// <summary>
        /// Adds each ClsComb's strings to the combo box matching its No, 2 to 6 for cb02 to cb06;
        /// other numbers and empty lists add nothing. Items are appended without clearing, so a
        /// second call would list each entry twice.
        /// </summary>
        void SetComb()
        {

            foreach(ClsComb dat in CombList)
            {
                int No = dat.No;
                if(dat.Count >0)
                {
                    foreach(string s in dat)
                    {
                        switch (No)
                        {
                            case 2:
                                cb02.Items.Add(s);
                                break;
                            case 3:
                                cb03.Items.Add(s);
                                break;
                            case 4:
                                cb04.Items.Add(s);
                                break;
                            case 5:
                                cb05.Items.Add(s);
                                break;
                            case 6:
                                cb06.Items.Add(s);
                                break;
                        }

                     }
                }
                No++;
            }
         }
        /// <summary>
        /// Hides the sixteen text boxes only; the combo boxes keep their visibility.
        /// </summary>
        void TextBoxVisbleOff()
        {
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
        }
        /// <summary>
        /// Places the save button 100 pixels left of the form's right edge and cancel 100 pixels
        /// further left, at their designer height; e.g. a width of 1093 puts them at x = 993 and
        /// 893.
        /// </summary>
        private void SetPosButton()
        {
            int WW = this.Size.Width;
            int XX = CmdOK.Location.X;
            int YY = CmdOK.Location.Y;
            XX = WW - 100;
            CmdOK.Location = new Point(XX, YY);
            int XX1 = CmdEND.Location.X;
            int YY1 = CmdEND.Location.Y;
            XX1 = XX - 100;
            CmdEND.Location = new Point(XX1, YY1);
        }
        //**********************
        // Check Same No ERROR
        //**********************
        public void NoChk(int NoA, int NoB)
        {
            // For each configured column, lists the rows holding NoB other than the row numbered
            // NoA, one block per column followed by a blank line. The message box appears whenever
            // columns are configured, even if no row matched.
            if (strNoChkColms.Length > 0)
            {
                string[] strWrk1 = strNoChkColms.Split(',');
                int Sz = strWrk1.Length;
                string sMsg = "";
                for (int j = 0; j < Sz; j++)
                {
                    int col = ClsValue.StrToInt(strWrk1[j]);
                    var wList = NoChkListView(col, NoA, NoB);
                    if (wList.Count > 0)
                    {
                        foreach (string s in wList)
                        {
                            sMsg = sMsg + s + "\n";
                        }
                        sMsg = sMsg + "\n";
                    }
                }
                MessageBox.Show(sMsg, "同一番号チェック");
            }
        }
        /// <summary>
        /// Checks one row against the list. For each configured column, it looks for other rows,
        /// told apart by No, that hold the same nonzero value as this row, and shows them only if
        /// any were found.
        /// </summary>
        public void NoChk(ListViewItem Dat)
        {
            if (strNoChkColms.Length > 0)
            {
                string[] strWrk1 = strNoChkColms.Split(',');
                int Sz = strWrk1.Length;
                string sMsg = "";
                for (int j = 0; j < Sz; j++)
                {
                    int col = ClsValue.StrToInt(strWrk1[j]);
                    int NoA = ClsValue.StrToInt(Dat.SubItems[0].Text);
                    int NoB = ClsValue.StrToInt(Dat.SubItems[col].Text);
                    var wList = NoChkListView(col,NoA,NoB);
                    if (wList.Count > 0)
                    {
                        foreach(string s in wList)
                        {
                            sMsg = sMsg + s + "\n";
                        }
                        sMsg = sMsg + "\n";
                    }
                }
                if (sMsg.Length > 0)
                {
                    MessageBox.Show(sMsg, "同一番号チェック");
                }
            }
        }
        /// <summary>
        /// Checks the whole list before saving and returns true when a configured column holds a
        /// value twice. ClsNoColStrList does the grouping: the column is loaded from Lvd and
        /// sorted, and SameCol gives the entries to report, one per line.
        /// </summary>
        public bool NoChk()
        {
            // True  Same No 
            bool boFlg = false;
            if (strNoChkColms.Length > 0)
            {
                string[] strWrk1 = strNoChkColms.Split(',');
                int Sz = strWrk1.Length;
                string sMsg = "";
                for (int j = 0; j < Sz; j++)
                {
                    int col = ClsValue.StrToInt(strWrk1[j]);
                    var wNoStrList = new ClsNoColStrList();
                    wNoStrList.Set(Lvd, col);
                    var wNoStrListA = wNoStrList.ColSort();
                    var wNoStrListB = wNoStrListA.SameCol();
                    if (wNoStrListB.Count > 0)
                    {
                        foreach (ClsNoColStr w in wNoStrListB)
                        {
                            sMsg = sMsg + w.toString() + "\n";
                        }
                    }
                }
                if (sMsg.Length > 1)
                {
                    MessageBox.Show(sMsg, "同一番号チェック");
                    boFlg = true;
                }
            }
            return boFlg;
        }
        /// <summary>
        /// Returns true after a warning when any row already holds no in column col. Rows whose
        /// value is 0 are passed over, so 0 never counts as a duplicate: with rows holding 3, 0 and
        /// 5, no = 5 is refused and no = 0 is accepted.
        /// </summary>
        public bool NoChkC(int col, int no)
        {
            bool boFlg = false;
            int iRecs = Lvd.Items.Count;
            int i = 0;
            while (i < iRecs)
            {
                ListViewItem dat = Lvd.Items[i];
                int chk = ClsValue.StrToInt(dat.SubItems[col].Text);
                if (chk == 0) { }
                else if (chk == no)
                {
                    boFlg = true;
                    break;
                }
                i++;
            }
            if (boFlg)
            {
                MessageBox.Show("同一番号があり　入力できません","チェック");
            }
            return boFlg;
        }
        /// <summary>
        /// Works like NoChkC but for editing: the row whose No equals noA is skipped, so the edited
        /// row does not clash with itself. E.g. editing row 2 to value 5 is accepted if only row 2
        /// holds 5, and refused if row 4 also does.
        /// </summary>
        public bool NoChkD(int col, int noA, int noB)
        {
            bool boFlg = false;
            int iRecs = Lvd.Items.Count;
            int i = 0;
            while (i < iRecs)
            {
                ListViewItem dat = Lvd.Items[i];
                int chkA = ClsValue.StrToInt(dat.SubItems[0].Text);
                int chkB = ClsValue.StrToInt(dat.SubItems[col].Text);
                if (chkB == 0) { }
                else if (chkA == noA) { }
                else if (chkB == noB)
                {
                    boFlg = true;
                    break;
                }
                i++;
            }
            if (boFlg)
            {
                MessageBox.Show("同一番号があり　入力できません", "チェック");
            }
            return boFlg;
        }
        /// <summary>
        /// Runs NoChkC for each configured column with the new row's value in that column and stops
        /// at the first clash. Returns false when SwNoChk is 0 or no columns are set.
        /// </summary>
        public bool NoChkC(ListViewItem Dat)
        {
            bool boFlg = false;
            if (SwNoChk != 0)
            {
                if (strNoChkColms.Length > 0)
                {
                    string[] strWrk1 = strNoChkColms.Split(',');
                    int Sz = strWrk1.Length;
                    for (int j = 0; j < Sz; j++)
                    {
                        int col = ClsValue.StrToInt(strWrk1[j]);
                        int val = ClsValue.StrToInt(Dat.SubItems[col].Text);

                        boFlg = NoChkC(col, val);
                        if (boFlg)
                        {
                            break;
                        }
                    }
                }
            }
            return boFlg;
        }
        /// <summary>
        /// The edit counterpart of NoChkC: passes the row's own No so NoChkD can skip that row.
        /// </summary>
        public bool NoChkD(ListViewItem Dat)
        {
            bool boFlg = false;
            if (SwNoChk != 0)
            {
                if (strNoChkColms.Length > 0)
                {
                    string[] strWrk1 = strNoChkColms.Split(',');
                    int Sz = strWrk1.Length;
                    for (int j = 0; j < Sz; j++)
                    {
                        int col = ClsValue.StrToInt(strWrk1[j]);
                        int no = ClsValue.StrToInt(Dat.SubItems[0].Text);
                        int val = ClsValue.StrToInt(Dat.SubItems[col].Text);

                        boFlg = NoChkD(col, no, val);
                        if (boFlg)
                        {
                            break;
                        }
                    }
                }
            }
            return boFlg;
        }
        /// <summary>
        /// Collects the rows holding Nob in column Col, except the row numbered Noa, as "No,value"
        /// with No padded to three digits; e.g. row 7 holding 12 gives "007,12". Rows whose value
        /// is 0 never match.
        /// </summary>
        public ArrayList NoChkListView(int Col,int Noa,int Nob)
        {
            // 比較データ　Noa と Nob 
            var wList = new ArrayList();
            int iRecs = Lvd.Items.Count;
            int i = 0;
            while (i < iRecs)
            {
                ListViewItem dat = Lvd.Items[i];
                int No = ClsValue.StrToInt(dat.SubItems[0].Text);
                int val = ClsValue.StrToInt(dat.SubItems[Col].Text);
                if (val == 0) { }
                else if (val == Nob)
                {
                    if (No != Noa)
                    {
                        wList.Add(No.ToString("000") + "," + val.ToString());
                    }
                }
                i++;
            }
            return wList;
        }
        /// <summary>
        /// Scans from row index jj to the end and does not skip zero values. When anything matched,
        /// the reference entry "Noa,Nob" goes first, e.g. "002,12" then "007,12".
        /// </summary>
        public ArrayList NoChkListView(int jj,int Col, int Noa, int Nob)
        {
            // 比較データ　Noa と Nob 
            var wList = new ArrayList();
            int iRecs = Lvd.Items.Count;
            for(int i = jj;i<iRecs;i++)
            {
                ListViewItem dat = Lvd.Items[i];
                int No = ClsValue.StrToInt(dat.SubItems[0].Text);
                int val = ClsValue.StrToInt(dat.SubItems[Col].Text);
                if (val == Nob)
                {
                    if (No != Noa)
                    {
                        wList.Add(No.ToString("000") + "," + val.ToString());
                    }
                }
            }
            if (wList.Count > 0)
            {
                wList.Insert(0, Noa.ToString("000") + "," + Nob.ToString());
            }
            return wList;
        }
        /// <summary>
        /// For each configured column, builds "value,No" strings with No padded to six digits,
        /// sorts them, and passes them to NoChk(ArrayList), which compares only neighbours.
        /// </summary>
        public ArrayList NoChkListView()
        {
            var wList = new ArrayList();
            if (strNoChkColms.Length > 0)
            {
                string[] strWrk1 = strNoChkColms.Split(',');
                int Sz = strWrk1.Length;
                for (int j = 0; j < Sz; j++)
                {
                    var wListB = new ArrayList();       // 列毎にリストを作る
                    int col = ClsValue.StrToInt(strWrk1[j]);

                    
                    int acM = Lvd.Items.Count;
                    for (int i = 0; i < acM; i++)
                    {
                        ListViewItem dat = Lvd.Items[i];
                        int No = ClsValue.StrToInt(dat.SubItems[0].Text);
                        int val = ClsValue.StrToInt(dat.SubItems[col].Text);
                        string strWrk = val.ToString() + "," + No.ToString("000000");
                        wListB.Add(strWrk);
                    }
                    wListB.Sort();
                    wListB = NoChk(wListB);
                }
            }
            return wList;

        }
        /// <summary>
        /// Walks a sorted list and returns every run of two or more neighbours whose first fields
        /// match, keeping each run's members in order. E.g. "3,000001", "3,000004", "5,000002"
        /// gives the first two. After a run, i jumps past it; otherwise i moves on by one. A list
        /// shorter than two gives an empty result.
        /// </summary>
        public ArrayList NoChk(ArrayList strList)
        {
            var wList = new ArrayList();
            var acM = strList.Count;
            int i = 0;
            while (i < acM - 1)
            {
                string strData1 = (string)strList[i];
                int j = i + 1;
                string strData2 = (string)strList[j];
                bool boFlg = NoChkIsSame(strData1, strData2);
                if (boFlg)
                {
                    wList.Add(strData1);
                    wList.Add(strData2);
                    j++;
                    if (j < acM)
                    {
                        do
                        {
                            strData2 = (string)strList[j];
                            boFlg = NoChkIsSame(strData1, strData2);
                            if (boFlg)
                            {
                                // add
                                wList.Add(strData2);
                                j++;
                            }
                        } while (boFlg && j < acM);
                    }
                }
                i = j;
            }
            return wList;
        }
        /// <summary>
        /// Two entries are the same when the text before the first comma matches exactly, e.g.
        /// "12,000003" and "12,000007"; the rest of each entry is ignored.
        /// </summary>
        public bool NoChkIsSame(string strA, string strB)
        {
            // check No
            bool boFlg = false;
            string[] wstrA = strA.Split(',');
            string[] wstrB = strB.Split(',');
            if (wstrA[0].Equals(wstrB[0]))
            {
                boFlg = true;
            }
            return boFlg;
        }
    }
}
