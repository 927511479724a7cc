/*
 * A staff-selection screen for work-status input. It loads staff rows and the jobs they hold.
 * Picking rows in the job grid (dataGridViewEx2) filters the staff grid (dataGridViewEx1), and
 * Space or Delete set or clear KinmuCheck on the selected staff rows. Registering sends each staff
 * ID with its flag to ClsKinmuJInputDB.DB_Proc. The staff DataTable is shared by the grid binding
 * and every unsaved-change check through GetChanges. Load must run DataLoad, then Binding_Ini,
 * then Dgv_Ini.
 */
using PrjStaff2.DB;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Linq;

namespace PrjStaff2.KinmuJyoukyou
{
	public partial class FormKinmuInput : Form
	{
		/// <summary>
		/// Staff rows. Pending row changes here drive the Close, Cancel, FormClosing and DB_Update
		/// prompts, so every load or successful save ends with AcceptChanges to reset the baseline.
		/// </summary>
		private DataTable dataTable = new DataTable();
		/// <summary>
		/// Job rows plus one added row with ID -1 that stands for every job.
		/// </summary>
		private DataTable dataTable_Syoku = new DataTable();
		private BindingSource bindingSource = new BindingSource();
		private BindingSource bindingSource_Syoku = new BindingSource();

		public FormKinmuInput()
		{
			InitializeComponent();
		}

		/// <summary>
		/// These keys reach the form before any control because KeyPreview is set on the form. The
		/// handlers are passed null sender and args, which they do not read.
		/// </summary>
		private void FormKinmuInput_KeyDown(object sender, KeyEventArgs e)
		{
			Keys KeyCode = e.KeyCode;

			switch (KeyCode)
			{
				case Keys.F5:
					Cmd_Enter_Click(null, null);
					break;
				case Keys.F10:
					Cmd_Close_Click(null, null);
					break;
			}
			return;
		}

		[UIPermissionAttribute(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// Enter without Alt or Ctrl moves focus like Tab, and Shift+Enter moves backward.
			// Returning true stops the focused control from also handling the key.
			if ((keyData & Keys.KeyCode) == Keys.Return && ((keyData & (Keys.Alt | Keys.Control)) == 0))
			{
				this.ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
				return true;
			}
			return base.ProcessDialogKey(keyData);
		}

		private void Form_KinmuInput_Load(object sender, EventArgs e)
		{
			// Fixing MinimumSize at the designer size lets the window grow but never shrink below
			// its layout.
			this.MinimumSize = this.Size;
			ClsFormCommon.Make_Shadows(this);

			DataLoad();

			Binding_Ini();          //データソースの作成
			// Monoは隠した表を表示するときに列を作り直すので、列の設定の前に表示する
			dataGridViewEx1.Visible = true;
			dataGridViewEx2.Visible = true;
			Dgv_Ini();              //テーブル様式
			// Monoは列を隠しても伸縮する列の幅を計り直さないので、列の設定の後に計り直す
			dataGridViewEx1.PerformLayout();

			PrjStaff2.Debug.Form_Status.Row_Status_Update(this, bindingSource);
			return;
		}

		//データの取得
		private void DataLoad()
		{
			string DB_Name0 = ClsDB.Get_DBName(DBName.職員台帳);
			// Replace swaps every "@1" for the table name from ClsDB.Get_DBName.
			string SQL = "SELECT @1.SyokuinID, @1.SyokuID, @1.SYokuMei, @1.SyokuinName, @1.Genkouday, @1.KinmuCheck FROM @1;";

			SQL = SQL.Replace("@1", DB_Name0);
			dataTable = ClsDB.SelectDB_SQL(DBName.職員台帳, SQL);
			// Both columns are appended after the six selected ones, giving indexes 0 SyokuinID, 1
			// SyokuID, 2 SYokuMei, 3 SyokuinName, 4 Genkouday, 5 KinmuCheck, 6 Wareki and 7
			// Check_Display. Dgv_Ini and Cells[5] depend on this order.
			dataTable.Columns.Add("Wareki", typeof(String));
			dataTable.Columns.Add("Check_Display", typeof(String));

			Set_Date(dataTable);                    //年月日のセット
			ClsDB.Set_SortID(dataTable);

			DataView dv = new DataView(dataTable);
			dv.Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC";
			// ToTable copies the rows in sorted order into a new table, which becomes the one that
			// is bound. The expression is added afterwards, so the check mark is recomputed
			// whenever KinmuCheck changes.
			dataTable = dv.ToTable();
			dataTable.Columns["Check_Display"].Expression = "IIF(KinmuCheck, '✔','')";

			List<string> As = new List<string>();

			// Builds the distinct job IDs held by staff. A null SyokuID becomes "" and is dropped.
			// For example, IDs 3, 1, 3 and null give the filter "ID IN (3,1)". If none remain,
			// null is passed instead of an empty IN list.
			foreach (DataRow dr in new DataView(dataTable).ToTable(true, "SyokuID").Rows)
			{
				As.Add(dr["SyokuID"].ToString());
			}

			As.RemoveAll(s => s == "");
			if (As.Count == 0)
			{
				SQL = null;
			}
			else
			{
				SQL = "ID IN (" + String.Join(",", As) + ")";
			}

			dataTable_Syoku = ClsDB.SelectDB_Where(DBName.職_備考, SQL);

			//すべて
			DataRow myRow = myRow = dataTable_Syoku.NewRow();
			// Sorted by ID in Binding_Ini, this row comes before any job ID above -1.
			myRow["ID"] = -1;
			myRow["SyokuMei"] = "（ すべて ）...";
			dataTable_Syoku.Rows.Add(myRow);

			// Accepting here makes the loaded state, including the Wareki values and the added
			// row, the unchanged baseline, so GetChanges returns null until the user edits.
			dataTable.AcceptChanges();
			dataTable_Syoku.AcceptChanges();
		}

		//データソースの作成
		private void Binding_Ini()
		{
			bindingSource.DataSource = dataTable;
			dataGridViewEx1.DataSource = bindingSource;

			//職名
			bindingSource_Syoku.DataSource = dataTable_Syoku;
			dataGridViewEx2.DataSource = bindingSource_Syoku;

			bindingSource_Syoku.Sort = "ID ASC";
		}

		//和暦の設定
		private void Set_Date(DataTable dataTable)
		{
			// This parameter hides the field of the same name. Only the table passed in is filled.
			if (dataTable == null)
				return;

			foreach (DataRow dr in dataTable.Rows)
			{
				if (dr["Genkouday"] == DBNull.Value)
				{
					dr["Wareki"] = DBNull.Value;
				}
				else
				{
					DateTime dt = (DateTime)dr["Genkouday"];
					// Month and day are padded to two digits. April 1 yields "04月01日", appended
					// after the era and year parts.
					dr["Wareki"] = dt.ToGengou_Knaji_String() + dt.ToWarekiYearString() + "年" + dt.Month.ToString("00") + "月" + dt.Day.ToString("00") + "日";
				}
			}
		}

		//テーブル様式作り
		private void Dgv_Ini()
		{
			dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
			dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

			foreach (DataGridViewColumn dgc in dataGridViewEx1.Columns)
			{
				dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter; //中央ぞろえ

				//並べ替え機能解除
				dgc.SortMode = DataGridViewColumnSortMode.NotSortable;

				// Cases are data column indexes from DataLoad. Only the ID, job name, staff name,
				// formatted date and check mark are shown. Raw Genkouday and KinmuCheck fall to
				// the default case and are hidden.
				switch (dgc.Index)
				{
					case 0:
						dgc.HeaderText = "職員番号";
						dgc.Width = 80;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						break;
					case 3:
						dgc.HeaderText = "職員名";
						dgc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						break;
					case 2:
						dgc.HeaderText = "職";
						dgc.Width = 150;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						break;
					case 6:
						dgc.HeaderText = "現校年月日";
						dgc.Width = 150;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						break;
					case 7:
						dgc.HeaderText = "選択";
						dgc.Width = 80;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						break;
					default:
						dgc.Width = 50;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						dgc.Visible = false;
						break;
				}
			}

			//フィールドの位置の入れ替え
			dataGridViewEx1.Columns[7].DisplayIndex = 0;
			// The visible order becomes check mark, staff number, name, job, then date.
			dataGridViewEx1.Columns[0].DisplayIndex = 1;
			dataGridViewEx1.Columns[3].DisplayIndex = 2;
			dataGridViewEx1.Columns[2].DisplayIndex = 3;
			dataGridViewEx1.Columns[6].DisplayIndex = 4;

			dataGridViewEx2.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
			dataGridViewEx2.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

			foreach (DataGridViewColumn dgc in dataGridViewEx2.Columns)
			{
				dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter; //中央ぞろえ

				//並べ替え機能解除
				dgc.SortMode = DataGridViewColumnSortMode.NotSortable;

				switch (dgc.Index)
				{
					// Only column 1, the job name, stays visible in the job grid.
					case 1:
						dgc.HeaderText = "職";
						dgc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						break;
					default:
						dgc.Width = 50;
						dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						dgc.Visible = false;
						break;
				}
			}

			//フィールドの位置の入れ替え
			dataGridViewEx2.Columns[1].DisplayIndex = 0;
		}

		private void dataGridViewEx2_SelectionChanged(object sender, EventArgs e)
		{
			// Cells[0] holds the job ID. If the -1 row is among the selected rows, the filter is
			// cleared. Otherwise, selecting jobs 2 and 5 gives "SyokuID IN(2,5)".
			if (dataGridViewEx2.SelectedRows.Count == 0)
				return;

			List<string> As = new List<string>();

			foreach (DataGridViewRow r in dataGridViewEx2.SelectedRows)
			{
				As.Add(r.Cells[0].Value.ToString());
			}

			As.RemoveAll(s => s == "");

			if (As.Contains("-1"))
			{
				bindingSource.Filter = null;

			}
			else
			{
				bindingSource.Filter = "SyokuID IN(" + String.Join(",", As) + ")";

			}
			this.bindingSource.EndEdit();
		}

		private void dataGridViewEx1_KeyDown(object sender, KeyEventArgs e)
		{
			Keys KeyCode = e.KeyCode;

			switch (KeyCode)
			{
				case Keys.Space:
					Selected_Update();
					break;
				case Keys.Delete:
					Selected_Delete();
					break;
			}
		}

		//データの選択化
		private void Selected_Update()
		{
			// Cells[5] is KinmuCheck. Setting it marks the row Modified and updates Check_Display.
			// EndEdit then commits the edit so GetChanges can see it.
			if (dataGridViewEx1.SelectedRows.Count == 0)
				return;

			else
			{
				foreach (DataGridViewRow r in dataGridViewEx1.SelectedRows)
				{
					r.Cells[5].Value = true;
				}
			}

			this.bindingSource.EndEdit();
		}

		//データの未選択化
		private void Selected_Delete()
		{
			if (dataGridViewEx1.SelectedRows.Count == 0)
				return;

			else
			{
				foreach (DataGridViewRow r in dataGridViewEx1.SelectedRows)
				{
					r.Cells[5].Value = false;
				}
			}

			this.bindingSource.EndEdit();
		}


		private void dataGridViewEx2_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return)
			{
				// Enter in the job grid passes focus on to the next tab stop, the staff grid.
				SelectNextControl(dataGridViewEx2, true, true, true, true);
			}
		}

		private void Cmd_Select_All_Click(object sender, EventArgs e)
		{
			// SelectAll only reaches rows that pass the current job filter. Select then focuses
			// the grid so Space and Delete act on them.
			dataGridViewEx1.SelectAll();
			dataGridViewEx1.Select();
		}

		private void Cmd_Select_True_Click(object sender, EventArgs e)
		{
			Selected_Update();
		}

		private void Cmd_Select_False_Click(object sender, EventArgs e)
		{
			Selected_Delete();
		}

		private void Cmd_Close_Click(object sender, EventArgs e)
		{
			if (dataTable.GetChanges() == null)
			{
				Close();
				return;
			}

			switch (MessageBox.Show("データの変更がありますが、登録されていません。\n\n登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3))
			{
				case System.Windows.Forms.DialogResult.Yes:
					// The form closes after the save whatever its result. If the save failed,
					// changes are still pending and FormClosing asks again.
					DB_Update();
					break;
				case System.Windows.Forms.DialogResult.No:
					// After rejecting, no changes remain, so FormClosing does not ask a second
					// time.
					dataTable.RejectChanges();
					break;
				case System.Windows.Forms.DialogResult.Cancel:
					return;
				default:
					return;
			}
			Close();
		}

		private void Cmd_Cancel_Click(object sender, EventArgs e)
		{
			if (dataTable.GetChanges() == null)
				return;

			if (MessageBox.Show("データ編集を取り消します。\n\nよろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				// RejectChanges reverts every unsaved check edit, including rows hidden by the
				// current filter.
				dataTable.RejectChanges();
			}
		}

		private void Cmd_Enter_Click(object sender, EventArgs e)
		{
			DB_Update();
		}

		private void DB_Update()
		{
			if (dataTable.GetChanges() == null)
			{
				MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			// A fresh DataView ignores the grid filter, so every staff row's ID and flag is sent,
			// not only the changed ones. AcceptChanges runs only on success, so a failed save
			// keeps the unsaved-change prompts.
			if (ClsKinmuJInputDB.DB_Proc(new DataView(dataTable).ToTable(false, "SyokuinID", "KinmuCheck")))
			{
				dataTable.AcceptChanges();
				MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			else
			{
				MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

			}
		}

		private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
		{
			Rectangle rectangle = e.RowBounds;
			// Both grids draw a 1-based row number, right-aligned in the row header with a 4-pixel
			// margin.
			rectangle.Width = ((DataGridView)sender).RowHeadersWidth - 4;
			TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), e.InheritedRowStyle.Font, rectangle, e.InheritedRowStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
		}

		private void FormKinmuInput_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Validate commits any pending cell edit before changes are checked.
			this.Validate();

			//内容の変更を見て変更がある場合
			if (dataTable.GetChanges() != null)
			{
				//確認のメッセージ
				if (MessageBox.Show("データの変更がありますが、登録されていません。\n\n終了しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Cancel)
					e.Cancel = true;
			}
		}
	}
}
