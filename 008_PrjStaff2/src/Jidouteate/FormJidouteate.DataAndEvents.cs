/*
 * Loads several years of staff and child-allowance rows into two DataTables, links them in a
 * DataSet, and binds them to the grid, labels and per-child month text boxes of the allowance
 * form. Make_Data or Make_Data2 must fill dataTable_Syokuin and dataTable before Set_DataRelation
 * adds them to dataSet, builds the relation on SyokuinID plus Year and adds the computed totals.
 * The binding sources then hold the shared state: bindingSource_Syokuin is filtered to the
 * selected Year, and bindingSource follows the relation to that staff member's child rows. Edits
 * in the month boxes are written into those child rows, and DB_Update saves the staff changes and
 * the selected year's child rows before accepting changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.Jidouteate
{
    public partial class FormJidouteate : Form
    {
        /// <summary>
        /// Builds both tables one year at a time, from Year - BackYear to Year + BackYear. For
        /// example, Year 2024 with BackYear 1 loads 2023, 2024 and 2025.
        /// </summary>
        private void Make_Data()
		{

			Stopwatch sw = new Stopwatch();
			sw.Start();

			ClsDB.Master_Slave_Delete(DBName.扶養台帳);
			dataTable_Syokuin = null;
			dataTable = null;

			string TableName_Syokuin = ClsDB.Get_DBName(DBName.職員台帳);
			string TableName_Huyou = ClsDB.Get_DBName(DBName.扶養台帳);

			// Each pass selects the staff who have at least one dependent born between April 2
			// sixteen years before year i and December 31 of year i. For i = 2024 that is
			// 2008-04-02 to 2024-12-31. DISTINCT keeps a staff member with several matching
			// dependents to one row per year.
			for (int i = Year - BackYear; i <= Year + BackYear; i++)
			{

				string strSQL = "SELECT Distinct @1.* FROM @1 " +
								"INNER JOIN (Select * FROM @2 WHERE Birthday between '" + new DateTime(i - 16, 4, 2).ToSQLiteDateString() + "' And '" + new DateTime(i , 12, 31).ToSQLiteDateString() + "') " +
								"AS @22 " +
								" ON (@1.SyokuinID = @22.SyokuinID)";

				strSQL = strSQL.Replace("@1", TableName_Syokuin);
				strSQL = strSQL.Replace("@2", TableName_Huyou);

				var devTable = ClsDB.SelectDB_SQL(DBName.職員台帳, strSQL);
				// The Year column takes its default of i on every row of this pass, so the merged
				// table is keyed by (SyokuinID, Year) and one person can appear once per loaded
				// year.
				devTable.Columns.Add(new System.Data.DataColumn() { ColumnName = "Year", DataType = typeof(long), DefaultValue = i });

				if (dataTable_Syokuin == null)
				{
					// The first pass's schema is cloned so that later passes have a table with a
					// matching schema to merge into.
					dataTable_Syokuin = devTable.Clone();
				}
				dataTable_Syokuin.Merge(devTable);
				dataTable_Syokuin.AcceptChanges();
			}


			// Child-allowance rows are loaded per year through ClsJidouteateDB and are merged the
			// same way as the staff rows.
			for (int i = Year - BackYear; i <= Year + BackYear; i++)
			{
				System.Data.DataTable devTable = ClsJidouteateDB.SelectDB(i);

				if (dataTable == null)
				{
					dataTable = devTable.Clone();
				}
				dataTable.Merge(devTable);
				dataTable.AcceptChanges();
			}

			sw.Stop();

			// 経過時間を表示する
			Console.WriteLine("■処理Aにかかった時間");
			TimeSpan ts = sw.Elapsed;
			Console.WriteLine(string.Format("　{0}", ts));
			Console.WriteLine($"　{ts.Hours}時間 {ts.Minutes}分 {ts.Seconds}秒 {ts.Milliseconds}ミリ秒");
			Console.WriteLine($"　{sw.ElapsedMilliseconds}ミリ秒");

			ClsDB.Set_SortID(dataTable_Syokuin);


		}

		/// <summary>
		/// Does the same work as Make_Data, but runs the staff load and the child load as two tasks
		/// that run in parallel. Each task writes only its own table field.
		/// </summary>
		private async Task Make_Data2()
		{

			Stopwatch sw = new Stopwatch();
			sw.Start();

			ClsDB.Master_Slave_Delete(DBName.扶養台帳);

			dataTable_Syokuin = null;
			dataTable = null;

			string TableName_Syokuin = ClsDB.Get_DBName(DBName.職員台帳);
			string TableName_Huyou = ClsDB.Get_DBName(DBName.扶養台帳);

			var tasks = new List<Task>() 
			{ Task.Run(() =>
				{
					for (int i = Year - BackYear; i <= Year + BackYear; i++)
					{

						string strSQL = "SELECT Distinct @1.* FROM @1 " +
										"INNER JOIN (Select * FROM @2 WHERE Birthday between '" + new DateTime(i - 16, 4, 2).ToSQLiteDateString() + "' And '" + new DateTime(i, 12, 31).ToSQLiteDateString() + "') " +
										"AS @22 " +
										" ON (@1.SyokuinID = @22.SyokuinID)";

						strSQL = strSQL.Replace("@1", TableName_Syokuin);
						strSQL = strSQL.Replace("@2", TableName_Huyou);

						var devTable = ClsDB.SelectDB_SQL(DBName.職員台帳, strSQL);
						devTable.Columns.Add(new System.Data.DataColumn() { ColumnName = "Year", DataType = typeof(long), DefaultValue = i });

						if (dataTable_Syokuin == null)
						{
							dataTable_Syokuin = devTable.Clone();
						}
						dataTable_Syokuin.Merge(devTable);
					}

					ClsDB.Set_SortID(dataTable_Syokuin);
				}),
				Task.Run(() =>
				{
					for (int i = Year - BackYear; i <= Year + BackYear; i++)
					{
						System.Data.DataTable devTable = ClsJidouteateDB.SelectDB(i);

						if (dataTable == null)
						{
							dataTable = devTable.Clone();
						}
						dataTable.Merge(devTable);
					}
				})
			};

			// AcceptChanges runs only after both tasks finish. Merged rows then count as
			// unchanged, so the first real edit is the first pending change.
			await Task.WhenAll(tasks).ConfigureAwait(false);

            dataTable_Syokuin.AcceptChanges();
            dataTable.AcceptChanges();

			sw.Stop();

			// 経過時間を表示する
			Console.WriteLine("■処理Aにかかった時間");
			TimeSpan ts = sw.Elapsed;
			Console.WriteLine(string.Format("　{0}", ts));
			Console.WriteLine($"　{ts.Hours}時間 {ts.Minutes}分 {ts.Seconds}秒 {ts.Milliseconds}ミリ秒");
			Console.WriteLine($"　{sw.ElapsedMilliseconds}ミリ秒");
		}

        /// <summary>
        /// The order matters. Both tables must be in dataSet before the relation is created, and
        /// the Child expression columns need the relation to exist first.
        /// </summary>
        private void Set_DataRelation()
		{

			Stopwatch sw = new Stopwatch();
			sw.Start();

			ClsDB.Master_Slave_Delete(DBName.児童手当);

			dataTable_Syokuin.TableName = "Syokuin";
			dataTable.TableName = "Jidouteate";

			//=============================================
			// 2つのDataTableをDataSetに追加します。
			dataSet.Tables.Add(dataTable_Syokuin);
			dataSet.Tables.Add(dataTable);

			//=============================================
			// リレーション生成
			//
			// リレーションで使用する列 (テーブルどうしを関連付ける列) を指定します。
			// ここでは 2 つのテーブルの 同じ列名の列 "SyokuinID" と "Year" で関連付けるようにしています。

			System.Data.DataColumn[] parentColumns = new System.Data.DataColumn[]
			{
		dataTable_Syokuin.Columns["SyokuinID"],
			dataTable_Syokuin.Columns["Year"]
			};

			System.Data.DataColumn[] childColumns = new System.Data.DataColumn[]
			{
					dataTable.Columns["SyokuinID"],
					dataTable.Columns["Year"]
			};

			// This constructor creates constraints. A unique key is placed on (SyokuinID, Year) in
			// the staff table, and every child row's pair must exist there, otherwise
			// Relations.Add throws.
			dataRelation = new System.Data.DataRelation("SyokuinANDJidouteate", parentColumns, childColumns);

			dataSet.Relations.Add(dataRelation);

			//=============================================
			// テーブル上の集計を行う列の追加
			dataTable_Syokuin.Columns.Add("Child_Sum", typeof(long), "Count(Child.SyokuinID)");
			// The three subtotals follow the payment months. Total6 sums Feb–May, Total10 sums
			// Jun–Sep, and Total2 sums Oct–Jan. Total is their sum.
			dataTable_Syokuin.Columns.Add("Total6", typeof(long), "sum(Child.Teate2)+sum(Child.Teate3)+sum(Child.Teate4)+sum(Child.Teate5)");
			dataTable_Syokuin.Columns.Add("Total10", typeof(long), "sum(Child.Teate6)+sum(Child.Teate7)+sum(Child.Teate8)+sum(Child.Teate9)");
			dataTable_Syokuin.Columns.Add("Total2", typeof(long), "sum(Child.Teate10)+sum(Child.Teate11)+sum(Child.Teate12)+sum(Child.Teate1)");
			dataTable_Syokuin.Columns.Add("Total", typeof(long), "Total6+Total10+Total2");

			bindingSource_Syokuin.DataSource = dataSet;
			bindingSource_Syokuin.DataMember = "Syokuin";

			// bindingSource_Syokuin と bindingSource を
			// RelationName プロパティに格納されているリレーション名でデータを結合
			bindingSource.DataSource = bindingSource_Syokuin;
			// The child binding follows the relation from the current staff row, so bindingSource
			// shows only that person's children for that year.
			bindingSource.DataMember = dataRelation.RelationName;

			bindingSource_Syokuin.Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC";

			// Every staff row, across all loaded years, is passed once to Calc_DataTable before
			// any filter is applied.
			foreach (System.Data.DataRow row in dataTable_Syokuin.Rows)
			{
				Calc_DataTable(row, false);
			}

			// Accepting here keeps the values written by Calc_DataTable out of HasChanges and
			// GetChanges, so they are not treated as user edits.
			dataSet.Tables["Syokuin"].AcceptChanges();

			// Only the selected year's staff rows are shown. The other loaded years stay in the
			// table.
			bindingSource_Syokuin.Filter = "Year = " + Year.ToString();

			sw.Stop();
			// 経過時間を表示する
			Console.WriteLine("◇Set_DataRelationにかかった時間");
			TimeSpan ts = sw.Elapsed;
			Console.WriteLine(string.Format("　{0}", ts));
			Console.WriteLine($"　{ts.Hours}時間 {ts.Minutes}分 {ts.Seconds}秒 {ts.Milliseconds}ミリ秒");
			Console.WriteLine($"　{sw.ElapsedMilliseconds}ミリ秒");
		}

		/// <summary>
		/// Column alignment is set first from the value type: integers go right, strings go centre,
		/// other types go left. The FieldName switch then overrides the three named columns and
		/// hides all other columns.
		/// </summary>
		private void Dgv_Ini()
		{

			dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
			dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

			foreach (System.Windows.Forms.DataGridViewColumn column in dataGridViewEx1.Columns)
			{
				column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
				column.SortMode = DataGridViewColumnSortMode.NotSortable;

				//変数の型でテキストの場所を指定する
				switch (column.ValueType.Name)
				{
					case "Int32":
					case "Int64":
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
						break;
					case "String": //文字列データ
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						break;
					default:
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						break;
				}

				switch ((FieldName)column.Index)
				{
					case FieldName.職員番号:
						column.HeaderText = "職員番号";
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						column.Width = 80;
						break;
					case FieldName.職名:
						column.HeaderText = "職名";
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
						column.Width = 80;
						break;
					case FieldName.職員名:
						column.HeaderText = "職員名";
						column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
						column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;//伸縮する
						break;
					default:
						column.Visible = false;
						column.Width = 150;
						break;
				}

			}

			// Display order becomes column 0, then column 3, then column 2, regardless of the
			// column indexes.
			if (dataGridViewEx1.Columns.Count > 0)
			{
				dataGridViewEx1.Columns[0].DisplayIndex = 0; //職員番号
				dataGridViewEx1.Columns[3].DisplayIndex = 1; //職員名
				dataGridViewEx1.Columns[2].DisplayIndex = 2; // 職名
			}
		}


		private void data_Binding()
		{
			// Works only on a Label that already has a "Text" binding, so it is called after the
			// Add calls below.
			void Set_Binding(object sender)
			{
				if (sender is Label)
				{
					((Label)sender).DataBindings["Text"].FormatString = "#,##0";
				}
			}


			lb_SyokuinID.DataBindings.Add("Text", bindingSource_Syokuin, "SyokuinID");
			lb_SyokuMei.DataBindings.Add("Text", bindingSource_Syokuin, "SyokuMei");
			lb_SyokuinName.DataBindings.Add("Text", bindingSource_Syokuin, "SyokuinName");
			lb_Ninnzuu.DataBindings.Add("Text", bindingSource_Syokuin, "Child_Sum");
			chk_Tokurei.DataBindings.Add("Checked", bindingSource_Syokuin, "TokureiCheck");

			// The fourth argument enables formatting, without which FormatString is ignored. With
			// it, 12345 is shown as "12,345".
			lb_Teate.DataBindings.Add("Text", bindingSource_Syokuin, "Total", true);
			lb_Teate6.DataBindings.Add("Text", bindingSource_Syokuin, "Total6", true);
			lb_Teate10.DataBindings.Add("Text", bindingSource_Syokuin, "Total10", true);
			lb_Teate2.DataBindings.Add("Text", bindingSource_Syokuin, "Total2", true);

			Set_Binding(lb_Teate);
			Set_Binding(lb_Teate6);
			Set_Binding(lb_Teate10);
			Set_Binding(lb_Teate2);

		}

		private void Cmd_Enter_Click(object sender, EventArgs e)
		{
			// Validate pushes the focused control's pending value into its row before the error
			// check.
			this.Validate();
			if (dataSet.HasErrors)
			{
				MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			DB_Update();
		}

		private void Cmd_Close_Click(object sender, EventArgs e)
		{
			// With no changes the form closes at once. Close also raises FormClosing, which runs
			// its own check.
			if (dataSet.GetChanges() == null)
			{
				Close();
				return;
			}
			if (dataTable.HasErrors)
			{
				var result = MessageBox.Show("データの変更がありますが、データエラーのため登録できません。" + "\n\n" + "データを破棄して終了しますか？",
					"確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
				if (result != DialogResult.Yes)
				{
					return;
				}
				dataSet.RejectChanges();
				Close();
				return;
			}

			// Button3 (Cancel) is the default. Choosing Cancel, or closing the box, matches
			// neither case, so the form stays open.
			var result2 = MessageBox.Show("データの変更がありますが、登録されていません。" + "\n\n" + "登録して終了しますか？",
				"確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
			switch (result2)
			{
				case DialogResult.Yes:
					DB_Update();
					Close();
					return;

				case DialogResult.No:
					dataSet.RejectChanges();
					Close();
					break;
			}
		}

		/// <summary>
		/// Message_Flag suppresses only the success message. The no-changes and failure messages
		/// always show.
		/// </summary>
		private void DB_Update(bool Message_Flag = true)
		{
			if (dataSet.HasChanges() == false)
			{
				MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}


			bool flag = false;

			// GetChanges returns null when nothing is modified, and the ?. turns that into the
			// "nothing to save for staff" case.
			if (dataSet.GetChanges(System.Data.DataRowState.Modified)?.Tables["Syokuin"] == null)
			{
				flag = true;
			}
			else
			{
				// The staff table is written only when its changes copy holds a row actually in
				// the Modified state. Otherwise that half counts as successful.
				if (Change(dataSet))
				{
					flag = ClsJidouteateDB.DB_Proc(DBName.職員台帳, dataSet.GetChanges(System.Data.DataRowState.Modified).Tables["Syokuin"]);
				}
				else 
				{
					flag = true;
				}
			}

			if (dataTable.GetChanges() != null)
			{
				// All child rows of the selected year are sent, not only the changed ones, and
				// rows of other loaded years are left out.
				System.Data.DataView dataView = new System.Data.DataView(dataTable);
				dataView.RowFilter = "Year = " + Year.ToString();
				// DB_Proc is placed before && so the child write runs even when the staff write
				// already failed.
				flag = ClsJidouteateDB.DB_Proc(DBName.児童手当, dataView.ToTable()) && flag;
			}

			if (flag)
			{
				// Both saved and unsaved years are accepted together only when both writes
				// succeeded. Otherwise all changes stay pending.
				dataSet.AcceptChanges();
				if (Message_Flag)
				{
					MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
				Cmb_Year.Enabled = true;
			}
			else
			{
				MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}
		/// <summary>
		/// Returns true at the first Modified row and false when none is found. The caller has
		/// already checked that the Syokuin changes table exists.
		/// </summary>
		private bool Change(System.Data.DataSet dataSet)
		{
			foreach (System.Data.DataRow dr in dataSet.GetChanges(System.Data.DataRowState.Modified).Tables["Syokuin"].Rows)
			{
				if (dr.RowState == System.Data.DataRowState.Modified)
				{
					return true;
				}
			}
			return false;
		}

		private void Common_Enter(object sender, EventArgs e)
		{
			if (sender is TextBox)
			{
				TextBox tb = (TextBox)sender;

				
				// Commas from the formatted display are removed so the user edits the plain
				// number. Common_TextChanged depends on this.
				tb.Text = tb.Text.Replace(",", "");
				tb.SelectAll();
				tb.BackColor = Color.Honeydew;

				// The parent panel's Tag is a 1-based slot number, so Tag "2" selects
				// ChildRows[1]. The child binding is moved to that row only when that slot holds a
				// child.
				if (tb.Parent.Tag != null && ChildRows.Count >= int.Parse(tb.Parent.Tag.ToString()))
				{
					System.Data.DataRow row = ChildRows[int.Parse(tb.Parent.Tag.ToString()) - 1];
					bindingSource.Position = bindingSource.Find("HuyouID", row["HuyouID"]);
				}
				return;

			}

			if (sender is System.Windows.Forms.ComboBox)
			{
				((System.Windows.Forms.ComboBox)sender).BackColor = Color.Honeydew;
				return;
			}
		}

		/// <summary>
		/// On leaving a month box, its value is reformatted with thousands separators. After a zero
		/// is entered, the later months are cleared as well.
		/// </summary>
		private void Common_Leave(object sender, EventArgs e)
		{
			if (sender is TextBox)
			{
				int num;
				TextBox tb = (TextBox)sender;
				tb.BackColor = Color.White;
				if (int.TryParse(tb.Text, out num))
				{
					//元々の値と異なればmodifiedがありになり戻して
					if (tb.Modified)
					{
						// Assigning Text resets Modified to false, so it is set back to true to
						// keep the edit visible to the code below.
						tb.Text = string.Format("{0:#,0}", num);
						tb.Modified = true;
					}

					//同じならmodifiedがなしになり
					else
					{
						tb.Text = string.Format("{0:#,0}", num);
					}

				}

				// tb_1_5に入力後スクロールバー
				if (tb.Name == "tb_1_5")
				{
					if (vScrollBar1.Value < vScrollBar1.Maximum)
					{
						vScrollBar1.Value += 1;
						Set_SubRows(ChildRows, vScrollBar1.Value);
					}

					// The handler is detached while focus moves, so the Select call does not run
					// this handler again for the same box.
					tb.Leave -= Common_Leave;

					tb_2[4].Select();
					tb.Leave += Common_Leave;
				}

				if (!tb.Modified) return;

				// A zero clears this month and every later month up to January. The array is in
				// payment order, Feb through Dec and then Jan.
				if (tb.Text == "0")
				{
					var TeateBoxs = new TextBox[] { tb_2[Current_Record], tb_3[Current_Record], tb_4[Current_Record], tb_5[Current_Record], tb_6[Current_Record], tb_7[Current_Record], tb_8[Current_Record], tb_9[Current_Record], tb_10[Current_Record], tb_11[Current_Record], tb_12[Current_Record], tb_1[Current_Record] };

					System.Data.DataRow row = ((System.Data.DataRowView)bindingSource.Current).Row;
					int ControlIndex = this.ControlsIndexDic[tb];

					// ControlIndex is the month number. Month 1 is the last one in the order, so
					// there is nothing after it to clear.
					if (ControlIndex == 1)
					{
						return;
					}


					// Month m maps to array index m - 2. For example, a zero in October (index 8)
					// clears October, November, December and January.
					for (int i = ControlIndex - 2; i < TeateBoxs.Length; i++)
					{
						TeateBoxs[i].Text = 0.ToString();


						//個別処理
						//手当1はindex11が対象なため、 10月から4月分が対象となり一つずれてることになる

						row["Teate" + (i == 11 ? 1 : i + 2).ToString()] = 0;
					}


					// The labels read the row's recomputed Total6, Total10 and Total2 and show
					// them with separators.
					lb_Total_6[Current_Record].Text = int.Parse(row["Total6"].ToString()).ToString("#,0");
					lb_Total_10[Current_Record].Text = int.Parse(row["Total10"].ToString()).ToString("#,0");
					lb_Total_2[Current_Record].Text = int.Parse(row["Total2"].ToString()).ToString("#,0");

					bindingSource.EndEdit();

				}
			}


			if (sender is System.Windows.Forms.ComboBox)
			{
				((System.Windows.Forms.ComboBox)sender).BackColor = Color.White;
				return;
			}
		}

		private void Common_TextChanged(object sender, EventArgs e)
		{
			// Only typing counts. Text set from code leaves Modified false, so those changes are
			// skipped here.
			if (bindingSource_Syokuin.Current == null) return;
			if (sender is TextBox)
			{
				TextBox tb = (TextBox)sender;
				if (tb.Modified)
				{
					// Text that is not a whole number becomes "0", and leading zeros are dropped,
					// so "007" becomes "7". Setting Text raises this event again, but Modified is
					// false by then, so the nested call does nothing.
					if (long.TryParse(tb.Text, out long intvalue))
					{
						tb.Text = intvalue.ToString();
					}
					else
					{
						tb.Text = "0";
					}

					// The slot row is found from the panel Tag, and the month column from
					// ControlsIndexDic. For example, a box mapped to 10 writes Teate10.
					System.Data.DataRow row = ChildRows[int.Parse(tb.Parent.Tag.ToString()) - 1];

					if (string.IsNullOrWhiteSpace(tb.Text))
					{
						row["Teate" + ControlsIndexDic[tb]] = 0;
					}
					else
					{
						row["Teate" + ControlsIndexDic[tb]] = tb.Text.Replace(",", "");
					}


					lb_Total_6[Current_Record].Text = int.Parse(row["Total6"].ToString()).ToString("#,0");
					lb_Total_10[Current_Record].Text = int.Parse(row["Total10"].ToString()).ToString("#,0");
					lb_Total_2[Current_Record].Text = int.Parse(row["Total2"].ToString()).ToString("#,0");

					bindingSource.EndEdit();
				}
				return;
			}
		}

		/// <summary>
		/// A key is discarded unless its character is in argStr. argStr holds only the Ctrl+V
		/// character (\x16), and only when the clipboard text parses as an integer.
		/// </summary>
		private void Common_KeyPress(object sender, KeyPressEventArgs e)
		{
			//入力を破棄する。
			bool err = false;
			string argStr = "";

			if (int.TryParse(System.Windows.Forms.Clipboard.GetText(), out int _)) argStr += "\x16";

			if (!argStr.Contains(e.KeyChar))
			{
				err = true;
			}
			e.Handled = err;
		}
		private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
		{
			//行ヘッダセルに行番号を表示する
			var r = e.RowBounds;
			// The row number (RowIndex + 1) is drawn right-aligned inside the row header, 18
			// pixels short of the header width.
			r.Width = ((System.Windows.Forms.DataGridView)sender).RowHeadersWidth - 18;

			TextRenderer.DrawText(e.Graphics,
				(e.RowIndex + 1).ToString(),
				e.InheritedRowStyle.Font,
				r,
				e.InheritedRowStyle.ForeColor,
				TextFormatFlags.Right | TextFormatFlags.VerticalCenter);

		}

		private void dataGridViewEx1_KeyDown(object sender, KeyEventArgs e)
		{
			if ((e.KeyData & Keys.Enter) == Keys.Enter)
			{
				this.SelectNextControl(dataGridViewEx1, true, true, true, true);
			}
		}

		/// <summary>
		/// Numeric input is matched as a SyokuinID prefix: "12" gives "SyokuinID Like '12%'". Other
		/// text is matched anywhere in SyokuinName, with single quotes doubled. Empty input leaves
		/// only the year filter.
		/// </summary>
		private void tbSYokuinSerch_TextChanged(object sender, EventArgs e)
		{
			int intvalue;
			if (int.TryParse(tbSYokuinSerch.Text.TrimStart(new char[0]).ToString(), out intvalue))
			{
				bindingSource_Syokuin.Filter = "Year = " + Year.ToString() + " And SyokuinID Like '" + tbSYokuinSerch.Text.TrimStart(new char[0]) + "%'";
			}
			else
			{
				bindingSource_Syokuin.Filter = "Year = " + Year.ToString() + " And SyokuinName Like '%" + tbSYokuinSerch.Text.TrimStart(new char[0]).Replace("'", "''") + "%'";
			}

			if (string.IsNullOrWhiteSpace(tbSYokuinSerch.Text))
			{
				bindingSource_Syokuin.Filter = "Year = " + Year.ToString();
			}

		}

		private void Cmd_Clear_Click(object sender, EventArgs e)
		{
			// Clearing the text also raises TextChanged, which resets the same filter.
			tbSYokuinSerch.Text = null;
			bindingSource_Syokuin.Filter = "Year = " + Year.ToString();
		}
		private void vScrollBar1_Scroll(object sender, ScrollEventArgs e)
		{

		}

		private void vScrollBar1_ValueChanged(object sender, EventArgs e)
		{
			Set_SubRows(ChildRows, vScrollBar1.Value);
		}

		/// <summary>
		/// The print form receives the same DataTable objects, so unsaved edits are included in the
		/// printout.
		/// </summary>
		private void Cmd_Print_Click(object sender, EventArgs e)
		{
			// The print screen is made on the screen's own thread: under Mono a form made on a
			// worker thread cannot be shown.
			FormJidouteatePrint frm = new FormJidouteatePrint()
			{
				SyokuinID = bindingSource_Syokuin.Current == null ?  null : ((System.Data.DataRowView)bindingSource_Syokuin.Current).Row["SyokuinID"].ToString(),
				dataTable_Syokuin = this.dataTable_Syokuin,
				dataTable = this.dataTable,
				Year = this.Year
			};
			frm.ShowDialog();
			frm.Dispose();

		}

		private void Cmb_Year_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (!this.Cmb_Year.Focused)
			{
				this.Cmb_Year.Focus();
			}

			// The current staff row is kept so the same SyokuinID can be found again in the newly
			// selected year.
			System.Data.DataRow row = bindingSource_Syokuin.Current == null ?  null : ((System.Data.DataRowView)bindingSource_Syokuin.Current).Row;

			Year = int.Parse(Cmb_Year.SelectedValue.ToString());

			// The search handler is re-run so that its filter uses the new Year.
			tbSYokuinSerch_TextChanged(this.tbSYokuinSerch, null);

			if (row != null)
			{
				bindingSource_Syokuin.Position = bindingSource_Syokuin.Find("SyokuinID", row["SyokuinID"].ToString());
			}

			// The position handler is called directly so the detail panels refresh even when
			// Position did not change.
			bindingSource_Syokuin_PositionChanged(bindingSource_Syokuin, null);

		}

		private void Cmd_Cancel_Click(object sender, EventArgs e)
		{
			if (!dataSet.HasChanges()) return;
            
			if (MessageBox.Show("データ編集を取り消します。" + "\n\n" + "よろしいですか？",
			                    "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
            
				// Rejecting restores all loaded years, so the year combo can be used again.
				dataSet.RejectChanges();
				Cmb_Year.Enabled = true;
				bindingSource_Syokuin_PositionChanged(bindingSource_Syokuin, null);

		}

		private void Common_panel_Enter(object sender, EventArgs e)
		{
			// The panel's 1-based Tag is turned into a 0-based record index by removing the scroll
			// offset. For example, Tag 3 with the scroll at 1 gives 1.
			Current_Record = int.Parse(((Panel)sender).Tag.ToString()) - vScrollBar1.Value - 1;
		}

		private void chk_Tokurei_CheckStateChanged(object sender, EventArgs e)
		{
			// MonoのEndEditはチェックの値を行へ書かないので、先に書く
			chk_Tokurei.DataBindings["Checked"].WriteValue();
			bindingSource_Syokuin.EndEdit();
		}

		private void FormJidouteate_FormClosing(object sender, FormClosingEventArgs e)
		{
			// While Booting_Flag is set, closing is allowed without any change check.
			if (Booting_Flag)
			{
				e.Cancel = false;
				return;
			}
			this.Validate();
			// Monoは閉じるときに特例給付のチェックの値を職員の行へ書き戻し、手当を計算し直す（値は元のまま）
			foreach (System.Data.DataTable table in dataSet.Tables) SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(table);
			// Button2 (Cancel) is the default. Cancelling keeps the form open.
			if (dataSet.HasChanges())
			{
				//変更がある場合は確認メッセージを表示する。
				if (MessageBox.Show("データの変更がありますが、登録されていません。" + "\n\n" + "終了しますか？",
							"確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Cancel)
				{
					e.Cancel = true;
				}
			}


		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
