/*
 * Lets the user load a delimited text file and pair its columns with the columns of a
 * caller-supplied DataTable, then returns the imported rows in that table's schema. The
 * constructor builds three ID-sorted lists from the target schema: table columns (_list1), CSV
 * columns (_list2) and a mapping table (_list3). It also keeps backups so every reload or reset
 * starts from the unpaired state. Loading a file fills _dataTable with string values, infers a
 * type per CSV column and fills _list2. The arrow buttons move columns between the lists and
 * _list3, accepting a pair only when dataTypeChk allows it. bt_reg_Click copies mapped values into
 * a copy of _masterTable, and the caller gets them through GetTable after the form closes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Drawing.Text;
using System.Globalization;
using Microsoft.VisualBasic.FileIO;

namespace PrjStudent.Csv
{
    public class csv_read : System.Windows.Forms.Form
    {
		/// <summary>
		/// dt supplies the target schema and may be null; field_names, when given, must have one
		/// display name per column of dt, paired by ordinal. With a count mismatch the constructor
		/// shows an error and stops right there, so the lists and grids below are never set up.
		/// </summary>
		public csv_read(DataTable dt = null, params string[] field_names)
		{
			InitializeComponent();
			EnableDoubleBuffering(dataGridView1);
			EnableDoubleBuffering(dataGridView2);
			EnableDoubleBuffering(dataGridView3);
			// Clone copies only the schema, so this table starts empty; data_copy later appends
			// the imported rows to it.
			_original_datatable = dt != null ? dt.Clone() : new DataTable();
			_return_Table = null;

			Statusbar_Update();

			// When dt is null or has no columns, _masterTable keeps no columns, and _list1 and
			// _list3 stay empty.
			if ( dt != null && dt.Columns.Count != 0 )
			{
				if ( field_names != null && field_names.Length != 0 && dt.Columns.Count != field_names.Length )
				{
					MessageBox.Show("テーブルのカラム数と、日本語カラム数が違います。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
					return;
				}

				if( field_names == null || field_names.Length == 0 )
				{
					foreach( DataColumn col in dt.Columns )
					{
						this._masterTable.Columns.Add(col.ColumnName, col.DataType);
					}
				}
				else
				{
					foreach( DataColumn col in dt.Columns )
					{
						// Display names are matched to columns by position, so field_names[0]
						// names column 0 and so on; the data types still come from dt.
						this._masterTable.Columns.Add(field_names[col.Ordinal], col.DataType);
					}
				}
			}

			foreach (DataTable _dt in new DataTable[] { this._list1, this._list2 })
			{
				_dt.Columns.Add("ID", typeof(long));
				_dt.Columns.Add("name", typeof(string));
				_dt.Columns.Add("datatype", typeof(string));
			}

			// _list3 gets one row per table column, in ordinal order, and rows are never removed
			// from it. Row index therefore equals ID, which btadd_Click relies on when it indexes
			// _list3.Rows[id1].
			this._list3.Columns.Add("ID", typeof(long));
			this._list3.Columns.Add("csvID", typeof(long));
			this._list3.Columns.Add("name1", typeof(string));
			this._list3.Columns.Add("name2", typeof(string));

			dataGridView2.Rows.Clear();

			//フィールド名の設定
			foreach (DataColumn col in _masterTable.Columns)
			{
				DataRow row = _list1.NewRow();
				row["ID"] = col.Ordinal;
				row["name"] = col.ToString();
				row["datatype"] = col.DataType.Name.ToString();
				_list1.Rows.Add(row);
			}

			foreach (DataColumn col in _masterTable.Columns)
			{
				DataRow row = _list3.NewRow();
				row["ID"] = col.Ordinal;
				row["csvID"] = DBNull.Value;
				row["name1"] = col.ToString();
				row["name2"] = DBNull.Value;
				_list3.Rows.Add(row);
			}

			// These snapshots hold the unpaired state. Loading a file, toggling the header option
			// and the remove buttons rebuild or restore rows from them.
			_list1_bak = _list1.Copy();
			_list3_bak = _list3.Copy();

			_list1_view = new DataView(_list1);
			_list2_view = new DataView(_list2);
			_list3_view = new DataView(_list3);

			// Sorting by ID keeps each grid in column order even after rows removed by pairing are
			// added back at the end of the table.
			_list1_view.Sort = "ID";
			_list2_view.Sort = "ID";
			_list3_view.Sort = "ID";

			dataGridView1.DataSource = _list1_view;
			dataGridView1.Columns[0].Width = 30;
			dataGridView1.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			dataGridView1.Columns[1].Width = 120;
			dataGridView1.Columns[2].Width = 70;
			dataGridView1.RowTemplate.Height = 23;

			dataGridView2.DataSource = _list2_view;
			dataGridView2.Columns[0].Width = 30;
			dataGridView2.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			dataGridView2.Columns[1].Width = 120;
			dataGridView2.Columns[2].Width = 70;
			dataGridView2.RowTemplate.Height = 23;

			dataGridView3.DataSource = _list3_view;
			dataGridView3.Columns[0].Width = 30;
			dataGridView3.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
			// csvID stays hidden; the grid shows only the table-side and CSV-side names of each
			// pair.
			dataGridView3.Columns[1].Visible = false;
			dataGridView3.Columns[2].Width = 120;
			dataGridView3.Columns[3].Width = 120;
			dataGridView3.RowTemplate.Height = 23;

			#region 【フォントの初期設定】

			var installedFonts = new InstalledFontCollection();
			List<string> fontTable = new List<string>();
			foreach (var ff in installedFonts.Families)
			{
				fontTable.Add(ff.Name);
			}

			// Yu Gothic UI at 12pt is used when installed, otherwise メイリオ at 9.75pt, and if
			// neither is found ＭＳ ゴシック at 9.75pt.
			bool flg = fontTable.Contains("Yu Gothic UI");
			Font F = null;

			if (flg == true)
			{
				F = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular);
			}
			else
			{
				flg = fontTable.Contains("メイリオ");

				if (flg == true)
				{
					F = new System.Drawing.Font("メイリオ", 9.75F, System.Drawing.FontStyle.Regular);
				}
				else
				{
					F = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular);
				}
			}

			this.dataGridView1.DefaultCellStyle.Font = F;
			this.dataGridView2.DefaultCellStyle.Font = F;
			this.dataGridView3.DefaultCellStyle.Font = F;

			#endregion
			// 起動と同時にフォーカスを設定
			if (dataGridView1.Rows.Count > 0)
			{
				dataGridView1.CurrentCell = dataGridView1.Rows[0].Cells[0];
			}

			if (dataGridView3.Rows.Count > 0)
			{
				dataGridView3.CurrentCell = dataGridView3.Rows[0].Cells[0];
			}

		}

        /// <summary>
        /// Schema-only clone of the caller's table; GetTable returns it filled with the imported
        /// rows.
        /// </summary>
        private System.Data.DataTable _original_datatable = null;
        /// <summary>
        /// Raw parse result: every column is string-typed, and after a header row the names are the
        /// header texts.
        /// </summary>
        private System.Data.DataTable _dataTable = null;
		/// <summary>
		/// Set by bt_reg_Click and cleared by cancel; data_copy returns null while it is null or
		/// empty.
		/// </summary>
		private System.Data.DataTable _return_Table = null;

		private System.Windows.Forms.TextBox tbcsvfilename;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Button btadd;
		private System.Windows.Forms.Button btdelete;
		private System.Windows.Forms.Button bt_reg;
		private System.Windows.Forms.Button btalldelete;

		private System.Data.DataTable _list1 = new System.Data.DataTable();
		private System.Data.DataTable _list1_bak = new System.Data.DataTable();
		private System.Data.DataTable _list2 = new System.Data.DataTable();
		private System.Data.DataTable _list2_bak = new System.Data.DataTable();
		private System.Data.DataTable _list3 = new System.Data.DataTable();
		private System.Data.DataTable _list3_bak = new System.Data.DataTable();
		private System.Data.DataView _list1_view = new System.Data.DataView();
		private System.Data.DataView _list2_view = new System.Data.DataView();
		private System.Data.DataView _list3_view = new System.Data.DataView();
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button btcsvfile;
		private System.Windows.Forms.MenuStrip menuStrip1;
		private System.Windows.Forms.ToolStripMenuItem fairuToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem ファイルを開くOToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
		private System.Windows.Forms.ToolStripMenuItem オプションToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem フォント設定ToolStripMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.Button btAddAll;
		private System.Windows.Forms.ToolStripMenuItem CSV読込設定ToolStripMenuItem;
		/// <summary>
		/// Inferred type name per CSV column, indexed by column ordinal of _dataTable.
		/// </summary>
		private System.Collections.Generic.List<string> csv_data_type = new System.Collections.Generic.List<string>();
		private System.Windows.Forms.ToolStripMenuItem フィールド名toolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem カンマ区切りToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem タブ区切りToolStripMenuItem;
		/// <summary>
		/// Same column types as the caller's table but named with the display names; bt_reg_Click
		/// copies its schema to build the result.
		/// </summary>
		private System.Data.DataTable _masterTable = new System.Data.DataTable();
		private System.Windows.Forms.StatusStrip statusStrip1;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel2;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel3;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel4;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel5;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel6;
		private Button btClose;
		private DataGridView dataGridView1;
		private DataGridView dataGridView2;
		private DataGridView dataGridView3;
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Also wired to the "ファイルを開く" menu item. Cancelling the dialog changes nothing.
		/// </summary>
		private void button1_Click(object sender, EventArgs e)
		{
			int safe_count = 0;
			int err_count = 0;

			var od = new OpenFileDialog();

			od.FileName = "*.csv";
			od.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
			od.Filter = "テキストファイル(*.csv;*.txt)| *.csv; *.txt|すべてのファイル(*.*)|*.*";
			od.FilterIndex = 1;
			od.Title = "CSVファイルを選択してください。";

			if (od.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				// Restoring from the backups drops every pairing made for the previous file before
				// the new one is parsed.
				if (_list1_bak.Rows.Count != 0)
				{
					_list1 = _list1_bak.Copy();
					_list1_view = new DataView(_list1);
					_list1_view.Sort = "ID";
					dataGridView1.DataSource = this._list1_view;
				}

				if (_list3_bak.Rows.Count != 0)
				{
					_list3 = _list3_bak.Copy();
					_list3_view = new DataView(_list3);
					_list3_view.Sort = "ID";
					dataGridView3.DataSource = this._list3_view;
				}

				this.tbcsvfilename.Text = od.FileName;

				TextFieldParser_ver(out safe_count, out err_count);

				if (dataGridView2.Rows.Count > 0)
				{
					dataGridView2.CurrentCell = dataGridView2.Rows[0].Cells[0];
				}

				Syori_Kekka_Update(safe_count, err_count);
			}
		}

		private void Syori_Kekka_Update(int safe_count, int err_count)
		{
			this.toolStripStatusLabel5.Text = "処理件数:" + (safe_count + err_count).ToString() + "　エラー：" + err_count.ToString();

			// After a malformed line the counts are those reached before the error, so a file
			// failing on its first data row also triggers this message.
			if (safe_count == 0)
			{
				System.Windows.Forms.MessageBox.Show("CSVファイルにレコードがありません。", "情報", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
			}

		}

		/// <summary>
		/// Builds the CSV column list and the columns of _dataTable together, so the _list2 ID
		/// equals the _dataTable column ordinal. Header texts become column names unchanged, so
		/// DataColumnCollection.Add rejects a header that repeats an earlier name, and
		/// TextFieldParser_ver refuses the file with a message.
		/// </summary>
		private void list2_update(string[] data)
		{
			// Rows are cleared and committed so a reload replaces the previous file's columns
			// instead of adding to them.
			if (_list2.Rows.Count != 0)
			{
				_list2.Rows.Clear();
				_list2.AcceptChanges();
			}

			if (フィールド名toolStripMenuItem.Checked == true)
			{
				int count = 0;
				foreach (string item in data)
				{
					_dataTable.Columns.Add(item);
					DataRow row = _list2.NewRow();
					row["ID"] = count;
					row["name"] = item.ToString();
					row["datatype"] = DBNull.Value;
					_list2.Rows.Add(row);
					count++;
				}
			}
			else
			{
				// Without a header row the first line only fixes the column count; columns are
				// named "Col 0", "Col 1" and so on, and the list shows "列名:0", "列名:1".
				for (int i = 0; i < data.Length; i++)
				{
					_dataTable.Columns.Add("Col " + i.ToString());
					DataRow row = _list2.NewRow();
					row["ID"] = i;
					row["name"] = "列名:" + i.ToString();
					row["datatype"] = DBNull.Value;
					_list2.Rows.Add(row);
				}
			}

			_dataTable.AcceptChanges();

			// Rebinding makes the grid show the rebuilt list.
			dataGridView2.DataSource = _list2_view;
		}


		private void TextFieldParser_ver(out int safe_count, out int err_count)
		{
			safe_count = 0;
			err_count = 0;

			// Holds the line number read before each ReadFields call, so it is 1 while the first
			// record is being read.
			long readloop = 0;

			_dataTable = new DataTable();

			// テキストパーサを使ったCSVファイルのインポート

			TextFieldParser tfp = new TextFieldParser(
				this.tbcsvfilename.Text, System.Text.Encoding.GetEncoding("Shift_JIS"));

			// The using block disposes the parser and closes the file on every path, including the
			// early returns in the catch blocks.
			using (tfp)
			{
				tfp.TextFieldType = FieldType.Delimited;

				// The menu handlers keep exactly one of the two delimiter items checked, so one of
				// these two calls always sets the delimiter.
				if (カンマ区切りToolStripMenuItem.Checked == true)
				{
					tfp.SetDelimiters(",");
				}

				if (タブ区切りToolStripMenuItem.Checked == true)
				{
					tfp.SetDelimiters("\t");
				}

				tfp.HasFieldsEnclosedInQuotes = true;
				// Fields keep their leading and trailing spaces, so " 12" is not trimmed before
				// type inference.
				tfp.TrimWhiteSpace = false;
				try
				{
					while (!tfp.EndOfData)
					{
						readloop = tfp.LineNumber;

						string[] fields = tfp.ReadFields();

						if (フィールド名toolStripMenuItem.Checked == true)
						{
							if (readloop == 1)
							{
								string[] columns = fields;
								list2_update(columns);
								continue;
							}
							else
							{
								// A record whose first field is null or blank is skipped and
								// counted neither as stored nor as error.
								if (!string.IsNullOrWhiteSpace(fields[0]))
								{
									DataRow row = _dataTable.NewRow();
									// The field count must equal the column count fixed by the
									// first line. For example, with 5 header columns, a 4-field
									// row increments err_count and is dropped.
									if (_dataTable.Columns.Count == fields.Length)
									{
										safe_count += 1;
										row.ItemArray = fields;
										_dataTable.Rows.Add(row);
									}
									else
									{
										err_count += 1;
									}
								}
							}
						}
						else
						{
							// In this mode there is no continue, so the first line both defines
							// the columns and falls through to be stored as a data row.
							if (readloop == 1)
							{
								string[] columns = fields;
								list2_update(columns);
							}

							if (!string.IsNullOrWhiteSpace(fields[0]))
							{
								DataRow row = _dataTable.NewRow();
								if (_dataTable.Columns.Count == fields.Length)
								{
									safe_count += 1;
									row.ItemArray = fields;
									_dataTable.Rows.Add(row);
								}
								else
								{
									err_count += 1;
								}
							}
						}
					}
				}
				catch (Microsoft.VisualBasic.FileIO.MalformedLineException le)
				{
					// The message carries the line number and raw text of the line that could not
					// be parsed.
					MessageBox.Show(le.Message + "\r\nError at line {" + tfp.LineNumber.ToString() +
						"}: {" + tfp.ErrorLine + "}", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);

					// A failed parse leaves no data rows and no CSV column list, so nothing from a
					// bad file can be paired or previewed.
					_dataTable.Rows.Clear();
					_list2.Rows.Clear();
					_list2_bak.Rows.Clear();

					_dataTable.AcceptChanges();
					_list2.AcceptChanges();
					_list2_bak.AcceptChanges();

					return;
				}
				catch (DuplicateNameException de)
				{
					// A header row that names a column twice: no column list is kept.
					MessageBox.Show(de.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
					_list2.Rows.Clear();
					_list2.AcceptChanges();
					return;
				}

				// Type inference runs only after a parse without exceptions.
				_dataTable.AcceptChanges();

				List<string> temp = new List<string>();
				csv_data_type.Clear();

				//列ごとに型情報をチェック
				foreach (DataColumn col in _dataTable.Columns)
				{
					foreach (DataRow item in _dataTable.Rows)
					{
						temp.Add(item[col.ColumnName].ToString());
					}
					csv_data_type.Add(Data_Chk(temp.ToArray()));

					temp.Clear();
				}

				int count = 0;

				// A _list2 ID equals the ordinal of its _dataTable column, so it indexes
				// csv_data_type directly.
				foreach (DataRow row in _list2.Rows)
				{
					count = int.Parse(row["ID"].ToString());
					row["datatype"] = csv_data_type[count];
					count++;
				}

				// This backup is what the remove buttons copy CSV columns back from.
				_list2_bak = _list2.Copy();
			}
		}
		/// <summary>
		/// Pairs the selected table column with the selected CSV column. Both grids are
		/// single-select, so only row 0 of each selection is read.
		/// </summary>
		private void btadd_Click(object sender, EventArgs e)
		{
			if (this.dataGridView1.SelectedRows.Count > 0 & this.dataGridView2.SelectedRows.Count > 0)
			{
				//テーブル列名の選択番号
				int id1 = int.Parse(this.dataGridView1.SelectedRows[0].Cells["ID"].Value.ToString());
				//CSV列名の選択番号
				int id2 = int.Parse(this.dataGridView2.SelectedRows[0].Cells["ID"].Value.ToString());

				DataRow[] dr1 = _list1.Select("ID = " + id1.ToString());
				DataRow[] dr2 = _list2.Select("ID = " + id2.ToString());

				//選択項目
				if (dataGridView3.Rows.Count > 0)
				{
					// _list3 row index equals the table column ID, so this moves the focus in the
					// mapping grid to the row being paired.
					dataGridView3.CurrentCell = dataGridView3.Rows[id1].Cells[0];
				}

				//データ型のチェックをし、マッチしなかったら処理をキャンセル
				if (dataTypeChk(dr1[0]["datatype"].ToString(), dr2[0]["datatype"].ToString()) == false)
				{
					MessageBox.Show("データ型が異なるため設定できません。","情報",MessageBoxButtons.OK,MessageBoxIcon.Information);
					return;
				}

				// The pair is stored as the CSV column ID plus its name for display; the
				// table-side name in name1 is left as it is.
				_list3.Rows[id1]["csvID"] = dr2[0]["ID"];
				_list3.Rows[id1]["name2"] = dr2[0]["name"];

				// The paired table and CSV columns are deleted from their lists, and AcceptChanges
				// below removes them for good. They can then not be paired a second time until a
				// remove button restores them from the backups.
				DataRow[] dr = _list1.Select("ID = " + id1.ToString());
				if (dr[0].RowState != DataRowState.Deleted)
				{
					dr[0].Delete();
				}


				//更新後、再度選択項目を取得
				id2 = int.Parse(this.dataGridView2.SelectedRows[0].Cells["ID"].Value.ToString());
				DataRow[] adr = _list2.Select("ID = " + id2.ToString());
				if (adr[0].RowState != DataRowState.Deleted)
				{
					adr[0].Delete();
				}
				_list1.AcceptChanges();
				_list2.AcceptChanges();
				_list3.AcceptChanges();
			}
		}

		/// <summary>
		/// Unpairs every selected mapping row; the mapping grid allows multiple selection, and the
		/// Delete key routes here too.
		/// </summary>
		private void btdelete_Click(object sender, EventArgs e)
		{
			if (this.dataGridView3.SelectedRows.Count <= 0)
			{
				return;
			}

			// This first pass checks that every selected ID parses, so a bad cell stops the method
			// before any row is changed.
			foreach (DataGridViewRow row in this.dataGridView3.SelectedRows)
			{
				int id = 0;
				bool outid = int.TryParse(row.Cells["ID"].Value.ToString(), out id);
				if (outid == false)
				{
					//選択セルなし
					return;
				}
			}

			foreach (DataGridViewRow row in this.dataGridView3.SelectedRows)
			{
				int id = int.Parse(row.Cells["ID"].Value.ToString());
				DataRow[] dr = _list3.Select("ID = " + id.ToString());

				//テーブル列名
				if (_list1.Select("ID = " + dr[0]["ID"]).Count() == 0)
				{
					// The table column returns to _list1 only when it is missing. A selected row
					// that was never paired is still in _list1 and is not added twice.
					DataRow[] drow = _list1_bak.Select("ID = " + dr[0]["ID"]);
					DataRow adr = _list1.NewRow();
					adr["ID"] = drow[0]["ID"];
					adr["name"] = drow[0]["name"];
					adr["datatype"] = drow[0]["datatype"];
					_list1.Rows.Add(adr);
				}

				//CSV列名
				if (dr[0]["csvID"] != DBNull.Value)
				{
					// A CSV column is restored only for rows that actually hold a pair.
					DataRow[] drow = _list2_bak.Select("ID = " + dr[0]["csvID"]);
					DataRow adr = _list2.NewRow();
					adr["ID"] = drow[0]["ID"];
					adr["name"] = drow[0]["name"];
					adr["datatype"] = drow[0]["datatype"];
					_list2.Rows.Add(adr);
				}

				//テーブルCSV対応表
				DataRow[] drows = _list3_bak.Select("ID = " + dr[0]["ID"]);
				// The mapping row keeps its place and ID; only its pair fields are reset, and
				// name1 is restored from the backup.
				dr = _list3.Select("ID = " + id.ToString());
				dr[0]["csvID"] = DBNull.Value;
				dr[0]["name1"] = drows[0]["name1"];
				dr[0]["name2"] = DBNull.Value;
			}

			_list1.AcceptChanges();
			_list2.AcceptChanges();
			_list3.AcceptChanges();
		}

		/// <summary>
		/// Builds the result rows, shows them for confirmation, and closes the form only when the
		/// confirmation dialog is not cancelled.
		/// </summary>
		private void bt_reg_Click(object sender, EventArgs e)
		{
			DataTable mTable = new DataTable();
			DataTable sTable = new DataTable();
			DataTable tTable = new DataTable();

			if (Linke_table_chk(_list3) == false)
			{
				return;
			}

			// Row 0 is the first table column; it must be paired before anything is imported. An
			// unset name2 holds DBNull, whose ToString is an empty string.
			if( _list3.Rows[0]["name2"].ToString() == "" )
			{
				MessageBox.Show("生徒コードの指定は必須です。");
				return;
			}

			this.Cursor = Cursors.WaitCursor;
			tTable = _list3.Copy();
			sTable = _dataTable.Copy();
			mTable = this._masterTable.Copy();

			// One result row per stored CSV row. Table columns without a pair are left unset in
			// the new row.
			foreach (DataRow row in sTable.Rows)
			{
				DataRow mrow = mTable.NewRow();

				foreach (DataRow temp in tTable.Select("Not csvID Is NULL"))
				{
					if (temp["csvID"] != DBNull.Value)
					{
						int id1 = int.Parse(temp["ID"].ToString());
						int id2 = int.Parse(temp["csvID"].ToString());

						// Empty CSV fields become DBNull in the result; other values are assigned
						// as strings to the typed master columns.
						if (row[id2].ToString() != "")
						{
							mrow[id1] = row[id2];
						}
						else
						{
							mrow[id1] = DBNull.Value;
						}
					}
				}
				mTable.Rows.Add(mrow);
			}

			// The result is kept before the dialog is shown, and the Cancel_Flag check below
			// decides whether it survives.
			_return_Table = mTable.Copy();

			csv_dataview dt_csv = new csv_dataview(mTable, 2);

			this.Cursor = Cursors.Arrow;
			dt_csv.ShowDialog();

			// On cancel the result is discarded and the form stays open, so the user can change
			// the pairs and try again.
			if (dt_csv.Cancel_Flag == true)
			{
				_return_Table = null;
			}
			else
			{
				Close();
			}

			dt_csv.Dispose();

		}

		/// <summary>
		/// Returns true when at least one mapping row holds a CSV column ID.
		/// </summary>
		private bool Linke_table_chk(DataTable dataTable)
		{
			if (dataTable.Select("Not csvID Is NULL").Count() == 0)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Unpairs all mapped rows at once. Each mapped table column and CSV column was removed
		/// from its list when paired, so both are added back from the backups unconditionally.
		/// </summary>
		private void btalldelete_Click(object sender, EventArgs e)
		{
			if (Linke_table_chk(_list3) == false)
			{
				return;
			}

			// Select returns an array, so clearing csvID inside the loop does not change which
			// rows are visited.
			foreach (DataRow brow in _list3.Select("Not csvID Is Null"))
			{
				//テーブル列名
				DataRow[] drow = _list1_bak.Select("ID = " + brow["ID"]);
				DataRow arow = _list1.NewRow();
				arow["ID"] = drow[0]["ID"];
				arow["name"] = drow[0]["name"];
				arow["datatype"] = drow[0]["datatype"];
				_list1.Rows.Add(arow);

				//CSV列名
				drow = _list2_bak.Select("ID = " + brow["csvID"]);
				arow = _list2.NewRow();
				arow["ID"] = drow[0]["ID"];
				arow["name"] = drow[0]["name"];
				arow["datatype"] = drow[0]["datatype"];
				_list2.Rows.Add(arow);

				//テーブルCSV対応表
				drow = _list3_bak.Select("ID = " + brow["ID"]);
				brow["csvID"] = DBNull.Value;
				brow["name1"] = drow[0]["name1"];
				brow["name2"] = DBNull.Value;
			}

			_list1.AcceptChanges();
			_list2.AcceptChanges();
			_list3.AcceptChanges();
		}

		/// <summary>
		/// Returns the first of Int32, DateTime, Boolean and Double that every non-empty value
		/// parses as, otherwise "String". Empty values are ignored at each stage. For example,
		/// {"10","","7"} gives "Int32", and {"true","False"} gives "Boolean". A value outside the
		/// Int32 range such as "3000000000" fails the Int32 stage and can end as "Double".
		/// </summary>
		private string Data_Chk(string[] data)
		{
			string type = null;

			//空白チェック
			foreach (string s in data)
			{
				// An all-empty column is reported as "Int32" before any parsing; a non-empty value
				// resets type and goes on to the real checks.
				if (s == "")
				{
					type = "Int32";
				}
				else
				{
					type = null;
					break;
				}
			}

			if (type != null)
			{
				return type;
			}

			//Intチェック
			foreach (string s in data)
			{
				int temp = 0;
				bool flg = int.TryParse(s, out temp);

				if (flg == true)
				{
					type = "Int32";
				}
				else
				{
					// Only a non-empty value that fails to parse ends the stage; an empty one
					// leaves type at whatever the earlier values set.
					if (s != "")
					{
						type = null;
						break;
					}
				}
			}

			if (type != null)
			{
				return type;
			}

			//DateTimeチェック
			foreach (string s in data)
			{
				DateTime temp;
				bool flg = DateTime.TryParse(s, out temp);

				if (flg == true)
				{
					type = "DateTime";
				}
				else
				{
					if (s != "")
					{
						type = null;
						break;
					}
				}
			}

			if (type != null)
			{
				return type;
			}

			//Boolチェック
			foreach (string s in data)
			{
				bool temp;
				bool flg = Boolean.TryParse(s, out temp);

				if (flg == true)
				{
					type = "Boolean";
				}
				else
				{
					if (s != "")
					{
						type = null;
						break;
					}
				}
			}

			if (type != null)
			{
				return type;
			}

			//Doubleチェック
			foreach (string s in data)
			{
				double temp;
				bool flg = double.TryParse(s, out temp);

				if (flg == true)
				{
					type = "Double";
				}
				else
				{
					if (s != "")
					{
						type = null;
						break;
					}
				}
			}

			if (type != null)
			{
				return type;
			}

			// Reached when no stage accepted every non-empty value, and also for an empty array,
			// because no loop then assigns a type.
			type = "String";
			return type;
		}

		/// <summary>
		/// Shows the raw parsed rows; it does nothing until a file with stored rows has been
		/// loaded.
		/// </summary>
		private void btcsvfile_Click(object sender, EventArgs e)
		{
			if (_dataTable == null || _dataTable.Rows.Count == 0)
			{
				return;
			}

			this.Cursor = Cursors.WaitCursor;
			csv_dataview dt_csv = new csv_dataview(_dataTable, 1);

			this.Cursor = Cursors.Arrow;
			dt_csv.ShowDialog();

			dt_csv.Dispose();

		}

		private void csv_read_DragEnter(object sender, DragEventArgs e)
		{
            //ドラッグされているデータがファイルの場合はコピーとする
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
                e.Effect = DragDropEffects.Copy;
            else
                e.Effect = DragDropEffects.None;
        }

        private void csv_read_DragDrop(object sender, DragEventArgs e)
		{
			int safe_count = 0;
			int err_count = 0;

			// Only the first dropped file is used; its path is written to the hidden text box,
			// which TextFieldParser_ver reads.
			string[] fileArray = (string[])e.Data.GetData(DataFormats.FileDrop, false);

			this.tbcsvfilename.Text = fileArray[0];

			// The test is a case-sensitive substring match anywhere in the path, not a check of
			// the extension. A path that fails it still replaces the text box contents but is not
			// parsed.
			if (fileArray[0].Contains(".csv") || fileArray[0].Contains(".txt"))
			{
				if (_list1_bak.Rows.Count != 0)
				{
					_list1 = _list1_bak.Copy();
					_list1_view = new DataView(_list1);
					_list1_view.Sort = "ID";
					dataGridView1.DataSource = this._list1_view;
				}

				if (_list3_bak.Rows.Count != 0)
				{
					_list3 = _list3_bak.Copy();
					_list3_view = new DataView(_list3);
					_list3_view.Sort = "ID";
					dataGridView3.DataSource = this._list3_view;
				}

				TextFieldParser_ver(out safe_count, out err_count);

				if (dataGridView2.Rows.Count > 0)
				{
					dataGridView2.CurrentCell = dataGridView2.Rows[0].Cells[0];
				}

				Syori_Kekka_Update(safe_count, err_count);
			}
		}

		private void toolStripMenuItem1_Click(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// The selected font is applied to all three grids; the dialog lists sizes up to 12 points
		/// and hides vertical fonts.
		/// </summary>
		private void リストボックスフォント設定ToolStripMenuItem_Click(object sender, EventArgs e)
		{

			string F_name = dataGridView1.DefaultCellStyle.Font.Name;
			float F_size = dataGridView1.DefaultCellStyle.Font.Size;
			FontStyle F_Style = dataGridView1.DefaultCellStyle.Font.Style;

			//FontDialogクラスのインスタンスを作成
			System.Windows.Forms.FontDialog fd = new System.Windows.Forms.FontDialog();

			//縦書きフォントは選択しないようにする
			fd.AllowVerticalFonts = false;
			fd.AllowVectorFonts = false;
			//一覧で表示できるフォントの最大の大きさを12ポイントとする
			fd.MaxSize = 12;

			//現在のコントロールのフォントを表示する
			fd.Font = new Font(F_name, F_size, F_Style);

			//ダイアログを表示する
			if (fd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				//選択されたフォントを設定する
				this.dataGridView1.DefaultCellStyle.Font = fd.Font;
				this.dataGridView2.DefaultCellStyle.Font = fd.Font;
				this.dataGridView3.DefaultCellStyle.Font = fd.Font;
			}

			//必要なくなった時点で破棄する
			fd.Dispose();
		}


		/// <summary>
		/// Changing the header option invalidates the current column list, so pairings are reset
		/// from the backups and _list2 is emptied. _dataTable keeps the old parse until a file is
		/// loaded again.
		/// </summary>
		private void フィールド名toolStripMenuItem_Click(object sender, EventArgs e)
		{
			ToolStripMenuItem mnu = (ToolStripMenuItem)sender;
			mnu.Checked = !mnu.Checked;

			Statusbar_Update();

			if (_list1_bak.Rows.Count != 0)
			{
				_list1 = _list1_bak.Copy();
				_list1_view = new DataView(_list1);
				_list1_view.Sort = "ID";
				dataGridView1.DataSource = this._list1_view;
			}
			if (_list3_bak.Rows.Count != 0)
			{
				_list3 = _list3_bak.Copy();
				_list3_view = new DataView(_list3);
				_list3_view.Sort = "ID";
				dataGridView3.DataSource = this._list3_view;
			}
			if (_list2.Rows.Count != 0)
			{
				_list2.Rows.Clear();
				_list2.AcceptChanges();
			}
		}

		/// <summary>
		/// Pairs every table column with the first CSV column whose name matches, ignoring case,
		/// kana type and character width in Japanese culture. For example, "ＩＤ" matches "id".
		/// </summary>
		private void btAddAll_Click(object sender, EventArgs e)
		{
			//対応表自動作成
			foreach (DataRow ds1 in _list1.Rows)
			{
				foreach (DataRow ds2 in _list2.Rows)
				{
					var comparer = new System.Globalization.CultureInfo("ja-JP");

					int result = string.Compare(ds1["name"].ToString(), ds2["name"].ToString(), comparer, CompareOptions.IgnoreCase | CompareOptions.IgnoreKanaType | CompareOptions.IgnoreWidth);

					if (result == 0)
					{
						foreach (DataRow dc in _list3.Rows)
						{
							if (dc["ID"].ToString() == ds1["ID"].ToString())
							{

								//データ型のチェックをし、マッチしなかったら処理をキャンセル
								if (dataTypeChk(ds1["datatype"].ToString(), ds2["datatype"].ToString()) == true)
								{
									dc["csvID"] = ds2["ID"];
									dc["name2"] = ds2["name"];
								}

								// Once the matching mapping row is found the search stops, whether
								// or not the types allowed the pair.
								break;
							}
						}

						// Only the first name match is considered for each table column; if its
						// type does not fit, no other CSV column is tried.
						break;
					}
				}
			}

			//使用済み項目を削除
			if (_list3.Select("Not csvID Is Null").Count() != 0)
			{
				// Covers every mapped row, including pairs made earlier by hand, whose columns are
				// already gone; those find no match and are skipped.
				foreach (DataRow dr in _list3.Select("Not csvID Is Null"))
				{
					// Committing before each scan removes rows deleted in the previous pass, since
					// reading fields of a row in the Deleted state throws.
					_list1.AcceptChanges();

					foreach (DataRow s1 in _list1.Rows)
					{
						if (s1["ID"].ToString() == dr["ID"].ToString())
						{
							if (s1.RowState != DataRowState.Deleted)
							{
								s1.Delete();
								break;
							}
						}
					}

					_list2.AcceptChanges();

					foreach (DataRow s2 in _list2.Rows)
					{
						if (s2["ID"].ToString() == dr["csvID"].ToString())
						{
							if (s2.RowState != DataRowState.Deleted)
							{
								s2.Delete();
								break;
							}
						}
					}
				}
			}

			if (dataGridView3.Rows.Count > 0)
			{
				dataGridView3.CurrentCell = dataGridView3.Rows[0].Cells[0];
			}

			_list1.AcceptChanges();
			_list2.AcceptChanges();
			_list3.AcceptChanges();
		}

		/// <summary>
		/// mdataType is the table column's type name and sdataType the inferred CSV type from
		/// Data_Chk. A String table column accepts any CSV type; the others need a matching
		/// inference. For example, a CSV column inferred as Int32 cannot be paired with a Double
		/// column. Type names not listed return false.
		/// </summary>
		private bool dataTypeChk(string mdataType, string sdataType)
		{

			//データ型のチェックをし、マッチしなかったら処理をキャンセル
			switch (mdataType)
			{
				case "String":
					return true;
				case "Int32":
					if (sdataType == "Int32")
					{
						return true;
					}
					break;
				// Data_Chk never infers Int64, so an Int64 table column accepts CSV columns
				// inferred as Int32.
				case "Int64":
					if (sdataType == "Int32")
					{
						return true;
					}
					break;
				case "Double":
					if (sdataType == "Double")
					{
						return true;
					}
					break;
				case "DateTime":
					if (sdataType == "DateTime")
					{
						return true;
					}
					break;
				case "Boolean":
					if (sdataType == "Boolean")
					{
						return true;
					}
					break;
				default:
					return false;
			}

			return false;
		}

		/// <summary>
		/// The two delimiter items act as a pair: unchecking one checks the other, so exactly one
		/// stays checked.
		/// </summary>
		private void カンマ区切りToolStripMenuItem_Click(object sender, EventArgs e)
		{
			カンマ区切りToolStripMenuItem.Checked = !カンマ区切りToolStripMenuItem.Checked;
			if (カンマ区切りToolStripMenuItem.Checked == true)
			{
				タブ区切りToolStripMenuItem.Checked = false;
			}
			else
			{
				タブ区切りToolStripMenuItem.Checked = true;
			}

			Statusbar_Update();

		}

		private void タブ区切りToolStripMenuItem_Click(object sender, EventArgs e)
		{
			タブ区切りToolStripMenuItem.Checked = !タブ区切りToolStripMenuItem.Checked;
			if (タブ区切りToolStripMenuItem.Checked == true)
			{
				カンマ区切りToolStripMenuItem.Checked = false;
			}
			else
			{
				カンマ区切りToolStripMenuItem.Checked = true;
			}
			Statusbar_Update();
		}

		/// <summary>
		/// Shows the active delimiter and whether the first line is read as column names.
		/// </summary>
		private void Statusbar_Update()
		{
			if (カンマ区切りToolStripMenuItem.Checked == true)
			{
				this.toolStripStatusLabel2.Text = "カンマ区切り";
			}

			if (タブ区切りToolStripMenuItem.Checked == true)
			{
				this.toolStripStatusLabel2.Text = "タブ区切り";
			}

			if (フィールド名toolStripMenuItem.Checked == true)
			{
				this.toolStripStatusLabel3.Text = "１行目は、列名として処理する。";
			}
			else
			{
				this.toolStripStatusLabel3.Text = "すべての行をデータとして処理する。";
			}

		}

		/// <summary>
		/// Clearing the result makes GetTable return null to the caller.
		/// </summary>
		private void btClose_Click(object sender, EventArgs e)
		{
			this._return_Table = null;
			this.Close();
		}

		public System.Data.DataTable GetTable()
		{
			return data_copy();
		}

		/// <summary>
		/// Copies values by column position, which lines up because _masterTable was built from the
		/// caller's columns in ordinal order. Rows are appended to the same _original_datatable on
		/// every call.
		/// </summary>
		private DataTable data_copy()
		{
			if (this._return_Table == null || this._return_Table.Rows.Count == 0)
			{
				return null;
			}

			foreach (DataRow sdr in _return_Table.Rows)
			{
				DataRow mdr = _original_datatable.NewRow();

				for (int i = 0; i < _return_Table.Columns.Count; i++)
				{
					mdr[i] = sdr[i];
				}

				this._original_datatable.Rows.Add(mdr);
			}

			return this._original_datatable;
		}

		/// <summary>
		/// Delete in the mapping grid acts like the "&lt;" button on the selected rows.
		/// </summary>
		private void dataGridView3_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete)
			{
				btdelete_Click(null, null);
			}
		}

		/// <summary> ちらつき防止 </summary>
		/// <param name="control">対象コントロール</param>
		public static void EnableDoubleBuffering(Control control)
		{
			// アクセス修飾子は「protected」のため、リフレクションを使ってプロパティにアクセスする
			control.GetType().InvokeMember(
				"DoubleBuffered",
				System.Reflection.BindingFlags.Instance |
				System.Reflection.BindingFlags.NonPublic |
				System.Reflection.BindingFlags.SetProperty,
				null,
				control,
				new object[] { true });
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout: the file-open menu item shares button1_Click, AllowDrop enables the
		/// drag handlers, and the path text box is hidden. All three grids are read-only and refuse
		/// user-added rows; the table and CSV grids are single-select while the mapping grid keeps
		/// multiple selection. "1行目は列名" and "カンマ区切り" start checked.
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(csv_read));
			this.tbcsvfilename = new System.Windows.Forms.TextBox();
			this.button1 = new System.Windows.Forms.Button();
			this.btadd = new System.Windows.Forms.Button();
			this.btdelete = new System.Windows.Forms.Button();
			this.bt_reg = new System.Windows.Forms.Button();
			this.btalldelete = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.btcsvfile = new System.Windows.Forms.Button();
			this.menuStrip1 = new System.Windows.Forms.MenuStrip();
			this.fairuToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ファイルを開くOToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
			this.CSV読込設定ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.フィールド名toolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.カンマ区切りToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.タブ区切りToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.オプションToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.フォント設定ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.btAddAll = new System.Windows.Forms.Button();
			this.statusStrip1 = new System.Windows.Forms.StatusStrip();
			this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel3 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel4 = new System.Windows.Forms.ToolStripStatusLabel();
			this.toolStripStatusLabel5 = new System.Windows.Forms.ToolStripStatusLabel();
			this.btClose = new System.Windows.Forms.Button();
			this.dataGridView1 = new System.Windows.Forms.DataGridView();
			this.dataGridView2 = new System.Windows.Forms.DataGridView();
			this.dataGridView3 = new System.Windows.Forms.DataGridView();
			this.toolStripStatusLabel6 = new System.Windows.Forms.ToolStripStatusLabel();
			this.menuStrip1.SuspendLayout();
			this.statusStrip1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView3)).BeginInit();
			this.SuspendLayout();
			// 
			// tbcsvfilename
			// 
			this.tbcsvfilename.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.tbcsvfilename.Location = new System.Drawing.Point(33, 484);
			this.tbcsvfilename.Name = "tbcsvfilename";
			this.tbcsvfilename.Size = new System.Drawing.Size(224, 19);
			this.tbcsvfilename.TabIndex = 10;
			this.tbcsvfilename.Visible = false;
			// 
			// button1
			// 
			this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.button1.Location = new System.Drawing.Point(132, 475);
			this.button1.Name = "button1";
			this.button1.Size = new System.Drawing.Size(199, 39);
			this.button1.TabIndex = 11;
			this.button1.Text = "CSVファイルを開く";
			this.button1.UseVisualStyleBackColor = true;
			this.button1.Click += new System.EventHandler(this.button1_Click);
			// 
			// btadd
			// 
			this.btadd.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btadd.Location = new System.Drawing.Point(504, 59);
			this.btadd.Name = "btadd";
			this.btadd.Size = new System.Drawing.Size(40, 68);
			this.btadd.TabIndex = 4;
			this.btadd.Text = ">";
			this.btadd.UseVisualStyleBackColor = true;
			this.btadd.Click += new System.EventHandler(this.btadd_Click);
			// 
			// btdelete
			// 
			this.btdelete.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btdelete.Location = new System.Drawing.Point(504, 133);
			this.btdelete.Name = "btdelete";
			this.btdelete.Size = new System.Drawing.Size(40, 68);
			this.btdelete.TabIndex = 5;
			this.btdelete.Text = "<";
			this.btdelete.UseVisualStyleBackColor = true;
			this.btdelete.Click += new System.EventHandler(this.btdelete_Click);
			// 
			// bt_reg
			// 
			this.bt_reg.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.bt_reg.Location = new System.Drawing.Point(542, 475);
			this.bt_reg.Name = "bt_reg";
			this.bt_reg.Size = new System.Drawing.Size(199, 39);
			this.bt_reg.TabIndex = 13;
			this.bt_reg.Text = "登録・確認";
			this.bt_reg.UseVisualStyleBackColor = true;
			this.bt_reg.Click += new System.EventHandler(this.bt_reg_Click);
			// 
			// btalldelete
			// 
			this.btalldelete.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btalldelete.Location = new System.Drawing.Point(504, 281);
			this.btalldelete.Name = "btalldelete";
			this.btalldelete.Size = new System.Drawing.Size(40, 68);
			this.btalldelete.TabIndex = 7;
			this.btalldelete.Text = "<<";
			this.btalldelete.UseVisualStyleBackColor = true;
			this.btalldelete.Click += new System.EventHandler(this.btalldelete_Click);
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.SystemColors.InactiveCaption;
			this.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.label1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label1.Location = new System.Drawing.Point(12, 34);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(240, 25);
			this.label1.TabIndex = 0;
			this.label1.Text = "テーブル列名";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label2
			// 
			this.label2.BackColor = System.Drawing.SystemColors.InactiveCaption;
			this.label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.label2.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label2.Location = new System.Drawing.Point(258, 34);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(240, 25);
			this.label2.TabIndex = 2;
			this.label2.Text = "CSV列名";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label3
			// 
			this.label3.BackColor = System.Drawing.SystemColors.InactiveCaption;
			this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.label3.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label3.Location = new System.Drawing.Point(550, 34);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(290, 25);
			this.label3.TabIndex = 8;
			this.label3.Text = "テーブルCSV対応表(テーブル：CSV)";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// btcsvfile
			// 
			this.btcsvfile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.btcsvfile.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btcsvfile.Location = new System.Drawing.Point(337, 475);
			this.btcsvfile.Name = "btcsvfile";
			this.btcsvfile.Size = new System.Drawing.Size(199, 39);
			this.btcsvfile.TabIndex = 12;
			this.btcsvfile.Text = "CSVファイルの確認";
			this.btcsvfile.UseVisualStyleBackColor = true;
			this.btcsvfile.Click += new System.EventHandler(this.btcsvfile_Click);
			// 
			// menuStrip1
			// 
			this.menuStrip1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.fairuToolStripMenuItem,
			this.CSV読込設定ToolStripMenuItem,
			this.オプションToolStripMenuItem});
			this.menuStrip1.Location = new System.Drawing.Point(0, 0);
			this.menuStrip1.Name = "menuStrip1";
			this.menuStrip1.Size = new System.Drawing.Size(852, 24);
			this.menuStrip1.TabIndex = 16;
			this.menuStrip1.Text = "menuStrip1";
			// 
			// fairuToolStripMenuItem
			// 
			this.fairuToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.ファイルを開くOToolStripMenuItem,
			this.toolStripSeparator1,
			this.toolStripMenuItem1});
			this.fairuToolStripMenuItem.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.fairuToolStripMenuItem.Name = "fairuToolStripMenuItem";
			this.fairuToolStripMenuItem.Size = new System.Drawing.Size(78, 20);
			this.fairuToolStripMenuItem.Text = "ファイル(&F)";
			// 
			// ファイルを開くOToolStripMenuItem
			// 
			this.ファイルを開くOToolStripMenuItem.Name = "ファイルを開くOToolStripMenuItem";
			this.ファイルを開くOToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
			this.ファイルを開くOToolStripMenuItem.Text = "ファイルを開く(&O)";
			this.ファイルを開くOToolStripMenuItem.Click += new System.EventHandler(this.button1_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(167, 6);
			// 
			// toolStripMenuItem1
			// 
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(170, 22);
			this.toolStripMenuItem1.Text = "閉じる(&Q)";
			this.toolStripMenuItem1.Click += new System.EventHandler(this.toolStripMenuItem1_Click);
			// 
			// CSV読込設定ToolStripMenuItem
			// 
			this.CSV読込設定ToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.フィールド名toolStripMenuItem,
			this.カンマ区切りToolStripMenuItem,
			this.タブ区切りToolStripMenuItem});
			this.CSV読込設定ToolStripMenuItem.Name = "CSV読込設定ToolStripMenuItem";
			this.CSV読込設定ToolStripMenuItem.Size = new System.Drawing.Size(107, 20);
			this.CSV読込設定ToolStripMenuItem.Text = "CSV読込設定";
			// 
			// フィールド名toolStripMenuItem
			// 
			this.フィールド名toolStripMenuItem.Checked = true;
			this.フィールド名toolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
			this.フィールド名toolStripMenuItem.Name = "フィールド名toolStripMenuItem";
			this.フィールド名toolStripMenuItem.Size = new System.Drawing.Size(156, 22);
			this.フィールド名toolStripMenuItem.Text = "1行目は列名";
			this.フィールド名toolStripMenuItem.Click += new System.EventHandler(this.フィールド名toolStripMenuItem_Click);
			// 
			// カンマ区切りToolStripMenuItem
			// 
			this.カンマ区切りToolStripMenuItem.Checked = true;
			this.カンマ区切りToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
			this.カンマ区切りToolStripMenuItem.Name = "カンマ区切りToolStripMenuItem";
			this.カンマ区切りToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
			this.カンマ区切りToolStripMenuItem.Text = "カンマ区切り";
			this.カンマ区切りToolStripMenuItem.Click += new System.EventHandler(this.カンマ区切りToolStripMenuItem_Click);
			// 
			// タブ区切りToolStripMenuItem
			// 
			this.タブ区切りToolStripMenuItem.Name = "タブ区切りToolStripMenuItem";
			this.タブ区切りToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
			this.タブ区切りToolStripMenuItem.Text = "タブ区切り";
			this.タブ区切りToolStripMenuItem.Click += new System.EventHandler(this.タブ区切りToolStripMenuItem_Click);
			// 
			// オプションToolStripMenuItem
			// 
			this.オプションToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.フォント設定ToolStripMenuItem});
			this.オプションToolStripMenuItem.Name = "オプションToolStripMenuItem";
			this.オプションToolStripMenuItem.Size = new System.Drawing.Size(123, 20);
			this.オプションToolStripMenuItem.Text = "リストボックス表示";
			// 
			// フォント設定ToolStripMenuItem
			// 
			this.フォント設定ToolStripMenuItem.Name = "フォント設定ToolStripMenuItem";
			this.フォント設定ToolStripMenuItem.Size = new System.Drawing.Size(118, 22);
			this.フォント設定ToolStripMenuItem.Text = "フォント";
			this.フォント設定ToolStripMenuItem.Click += new System.EventHandler(this.リストボックスフォント設定ToolStripMenuItem_Click);
			// 
			// btAddAll
			// 
			this.btAddAll.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.btAddAll.Location = new System.Drawing.Point(504, 207);
			this.btAddAll.Name = "btAddAll";
			this.btAddAll.Size = new System.Drawing.Size(40, 68);
			this.btAddAll.TabIndex = 6;
			this.btAddAll.Text = ">>";
			this.btAddAll.UseVisualStyleBackColor = true;
			this.btAddAll.Click += new System.EventHandler(this.btAddAll_Click);
			// 
			// statusStrip1
			// 
			this.statusStrip1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.toolStripStatusLabel1,
			this.toolStripStatusLabel2,
			this.toolStripStatusLabel3,
			this.toolStripStatusLabel4,
			this.toolStripStatusLabel5,
			this.toolStripStatusLabel6});
			this.statusStrip1.Location = new System.Drawing.Point(0, 522);
			this.statusStrip1.Name = "statusStrip1";
			this.statusStrip1.Size = new System.Drawing.Size(852, 24);
			this.statusStrip1.TabIndex = 15;
			this.statusStrip1.Text = "statusStrip1";
			// 
			// toolStripStatusLabel1
			// 
			this.toolStripStatusLabel1.AutoSize = false;
			this.toolStripStatusLabel1.BackColor = System.Drawing.SystemColors.ControlDark;
			this.toolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
			this.toolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripStatusLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.toolStripStatusLabel1.ForeColor = System.Drawing.SystemColors.Info;
			this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
			this.toolStripStatusLabel1.Size = new System.Drawing.Size(120, 19);
			this.toolStripStatusLabel1.Text = "CSV読込設定";
			// 
			// toolStripStatusLabel2
			// 
			this.toolStripStatusLabel2.AutoSize = false;
			this.toolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
			this.toolStripStatusLabel2.Name = "toolStripStatusLabel2";
			this.toolStripStatusLabel2.Size = new System.Drawing.Size(150, 19);
			// 
			// toolStripStatusLabel3
			// 
			this.toolStripStatusLabel3.AutoSize = false;
			this.toolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
			this.toolStripStatusLabel3.Name = "toolStripStatusLabel3";
			this.toolStripStatusLabel3.Size = new System.Drawing.Size(200, 19);
			// 
			// toolStripStatusLabel4
			// 
			this.toolStripStatusLabel4.AutoSize = false;
			this.toolStripStatusLabel4.BackColor = System.Drawing.SystemColors.ControlDark;
			this.toolStripStatusLabel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
			this.toolStripStatusLabel4.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.toolStripStatusLabel4.ForeColor = System.Drawing.SystemColors.Info;
			this.toolStripStatusLabel4.Name = "toolStripStatusLabel4";
			this.toolStripStatusLabel4.Size = new System.Drawing.Size(120, 19);
			this.toolStripStatusLabel4.Text = "CSV情報";
			// 
			// toolStripStatusLabel5
			// 
			this.toolStripStatusLabel5.AutoSize = false;
			this.toolStripStatusLabel5.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
			this.toolStripStatusLabel5.Name = "toolStripStatusLabel5";
			this.toolStripStatusLabel5.Size = new System.Drawing.Size(200, 19);
			// 
			// btClose
			// 
			this.btClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.btClose.Location = new System.Drawing.Point(747, 475);
			this.btClose.Name = "btClose";
			this.btClose.Size = new System.Drawing.Size(94, 39);
			this.btClose.TabIndex = 14;
			this.btClose.Text = "キャンセル";
			this.btClose.UseVisualStyleBackColor = true;
			this.btClose.Click += new System.EventHandler(this.btClose_Click);
			// 
			// dataGridView1
			// 
			this.dataGridView1.AllowUserToAddRows = false;
			this.dataGridView1.AllowUserToDeleteRows = false;
			this.dataGridView1.AllowUserToResizeColumns = false;
			this.dataGridView1.AllowUserToResizeRows = false;
			dataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro;
			this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
			this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left)));
			this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.Window;
			this.dataGridView1.CausesValidation = false;
			this.dataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical;
			this.dataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
			this.dataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dataGridView1.ColumnHeadersVisible = false;
			this.dataGridView1.Location = new System.Drawing.Point(12, 59);
			this.dataGridView1.MultiSelect = false;
			this.dataGridView1.Name = "dataGridView1";
			this.dataGridView1.ReadOnly = true;
			this.dataGridView1.RowHeadersVisible = false;
			this.dataGridView1.RowTemplate.Height = 21;
			this.dataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView1.Size = new System.Drawing.Size(240, 409);
			this.dataGridView1.StandardTab = true;
			this.dataGridView1.TabIndex = 1;
			// 
			// dataGridView2
			// 
			this.dataGridView2.AllowUserToAddRows = false;
			this.dataGridView2.AllowUserToDeleteRows = false;
			this.dataGridView2.AllowUserToResizeColumns = false;
			this.dataGridView2.AllowUserToResizeRows = false;
			dataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro;
			this.dataGridView2.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
			this.dataGridView2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left)));
			this.dataGridView2.BackgroundColor = System.Drawing.SystemColors.Window;
			this.dataGridView2.CausesValidation = false;
			this.dataGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical;
			this.dataGridView2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
			this.dataGridView2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			this.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dataGridView2.ColumnHeadersVisible = false;
			this.dataGridView2.Location = new System.Drawing.Point(258, 59);
			this.dataGridView2.MultiSelect = false;
			this.dataGridView2.Name = "dataGridView2";
			this.dataGridView2.ReadOnly = true;
			this.dataGridView2.RowHeadersVisible = false;
			this.dataGridView2.RowTemplate.Height = 21;
			this.dataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.dataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView2.Size = new System.Drawing.Size(240, 409);
			this.dataGridView2.StandardTab = true;
			this.dataGridView2.TabIndex = 3;
			// 
			// dataGridView3
			// 
			this.dataGridView3.AllowUserToAddRows = false;
			this.dataGridView3.AllowUserToDeleteRows = false;
			this.dataGridView3.AllowUserToResizeColumns = false;
			this.dataGridView3.AllowUserToResizeRows = false;
			dataGridViewCellStyle3.BackColor = System.Drawing.Color.Gainsboro;
			this.dataGridView3.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle3;
			this.dataGridView3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left)));
			this.dataGridView3.BackgroundColor = System.Drawing.SystemColors.Window;
			this.dataGridView3.CausesValidation = false;
			this.dataGridView3.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical;
			this.dataGridView3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
			this.dataGridView3.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			this.dataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dataGridView3.ColumnHeadersVisible = false;
			this.dataGridView3.Location = new System.Drawing.Point(550, 59);
			this.dataGridView3.Name = "dataGridView3";
			this.dataGridView3.ReadOnly = true;
			this.dataGridView3.RowHeadersVisible = false;
			this.dataGridView3.RowTemplate.Height = 21;
			this.dataGridView3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.dataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dataGridView3.Size = new System.Drawing.Size(290, 409);
			this.dataGridView3.StandardTab = true;
			this.dataGridView3.TabIndex = 9;
			this.dataGridView3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView3_KeyDown);
			// 
			// toolStripStatusLabel6
			// 
			this.toolStripStatusLabel6.Name = "toolStripStatusLabel6";
			this.toolStripStatusLabel6.Size = new System.Drawing.Size(135, 16);
			this.toolStripStatusLabel6.Text = "toolStripStatusLabel6";
			// 
			// csv_read
			// 
			this.AllowDrop = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(852, 546);
			this.Controls.Add(this.dataGridView3);
			this.Controls.Add(this.dataGridView2);
			this.Controls.Add(this.dataGridView1);
			this.Controls.Add(this.btClose);
			this.Controls.Add(this.statusStrip1);
			this.Controls.Add(this.btAddAll);
			this.Controls.Add(this.btcsvfile);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btalldelete);
			this.Controls.Add(this.bt_reg);
			this.Controls.Add(this.btdelete);
			this.Controls.Add(this.btadd);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.tbcsvfilename);
			this.Controls.Add(this.menuStrip1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MainMenuStrip = this.menuStrip1;
			this.Name = "csv_read";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "CSVファイル読込み";
			this.DragDrop += new System.Windows.Forms.DragEventHandler(this.csv_read_DragDrop);
			this.DragEnter += new System.Windows.Forms.DragEventHandler(this.csv_read_DragEnter);
			this.menuStrip1.ResumeLayout(false);
			this.menuStrip1.PerformLayout();
			this.statusStrip1.ResumeLayout(false);
			this.statusStrip1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dataGridView3)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

	}
}
