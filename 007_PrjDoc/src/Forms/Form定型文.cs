/*
 * Edits fixed phrases as a master-detail pair: a fixed list of four categories in the left grid,
 * and the phrases of the selected category in the right grid, loaded through ClsDB. On load, both
 * tables go into one DataSet joined by a relation on ID, and the child BindingSource follows the
 * current parent row. Column events on the phrase table blank-normalize input and flag missing
 * values. Saving sends only the changed rows to ClsDataMasterDB.DB_Proc and accepts them on
 * success. Close, Cancel and FormClosing all check GetChanges and HasErrors so unsaved edits are
 * never dropped without a prompt.
 */
using PrjDoc.DataMaster;
using PrjDoc.DB;
using System;
using System.Collections.Generic;
using System.Data;
using System.Security.Permissions;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace PrjDoc.Forms
{
    public partial class Form定型文 : Form
    {
        /// <summary>
        /// 定型区分データテーブル
        /// </summary>
        private static DataTable Get定型区分()
        {
            // Built in code, not read from the database, so the categories are always the four IDs
            // 1 to 4 below, with ID typed as long so it can be related to the phrase table's ID.
            var dt = new DataTable();
            dt.Columns.AddRange(new[] {
                new DataColumn { ColumnName = "ID", DataType = typeof(long)},
                new DataColumn { ColumnName = "Name", DataType = typeof(string) },

            });
            var item = new Dictionary<long, string>
            {
                [1] = "題名",
                [2] = "摘要",
                [3] = "出会者",
                [4] = "伺い内容"
            };
            foreach (var kvp in item)
            {
                // One row per entry, e.g. key 2 gives a row with ID 2 and Name 摘要.
                var dr = dt.NewRow();
                dr["ID"] = kvp.Key;
                dr["Name"] = kvp.Value;
                dt.Rows.Add(dr);
            }
            return dt;
        }
        private DataRelation dataRelation = null;
        private readonly BindingSource bindingSource = new BindingSource(); //親データテーブルのバインディング
        private readonly BindingSource Child_bindingSource = new BindingSource(); // 子データテーブルのバインディング
        /// <summary>
        /// Each form instance builds its own category table; the phrase table below starts empty
        /// and is replaced when Relation_Ini loads the data.
        /// </summary>
        private DataTable dataTable = Get定型区分();
        private DataTable dataTable_定型文 = new DataTable("定型文");
        private DataSet dataSet = new DataSet();

        public Form定型文()
        {
            InitializeComponent();
            // Taking the designer size as the minimum stops the form from being shrunk below its
            // laid-out 940 by 513 client area plus frame.
            MinimumSize = Size;
        }
        /// <summary>
        /// Form_Load
        /// </summary>
        private async void Form定型文_Load(object sender, EventArgs e)
        {
            await Relation_Ini();
            // The child grid stays hidden until binding is done; it is shown before its columns are set
            // up, because Mono makes the bound columns of a hidden grid only once it is shown.
            dataGridView2.Visible = true;
            // Grid columns only exist once the grids are bound, so column setup has to follow the
            // awaited binding.
            DgvIni();
        }
        /// <summary>
        /// dgv初期処理
        /// </summary>
        private void DgvIni()
        {
            // Maps each bound column name to visibility, header text and width. Every column of
            // both grids must be a key here, or the indexer below throws KeyNotFoundException.
            var ri = new Dictionary<string, (bool, string, int)>
            {
                { "rowid",(false, "rowid", 80)},
                {"ID",(false, "定型区分コード", 80) },
                {"ID2",(true, "表示順", 80) },
                {"Name",(true, "定型区分", 250) },
                {"定型文",(true, "定型文", 250) },
            };
            var cList = new List<DataGridView>
            {
                dataGridView1,
                dataGridView2
            };
            foreach (var dgv in cList)
            {
                foreach (DataGridViewColumn c in dgv.Columns)
                {
                    // ヘッダーのセルの修正
                    c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    c.SortMode = DataGridViewColumnSortMode.NotSortable;
                    // Name and 定型文 share the remaining width; every other column gets the fixed
                    // width from the map, e.g. ID2 becomes a visible 80-pixel column headed 表示順.
                    if (c.Name == "Name" || c.Name == "定型文")
                    {
                        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                    }
                    else
                    {
                        c.Width = ri[c.Name].Item3;
                    }
                    c.Visible = ri[c.Name].Item1;
                    c.HeaderText = ri[c.Name].Item2;
                    // Numeric columns are right-aligned; strings and any other type are
                    // left-aligned with an 8-pixel left pad.
                    switch (c.ValueType.Name)
                    {
                        case nameof(Int32):
                        case nameof(Int64):
                            c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                            break;
                        case nameof(String):
                            c.DefaultCellStyle.Padding = new Padding(8, 0, 0, 0);
                            c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                            break;
                        default:
                            c.DefaultCellStyle.Padding = new Padding(8, 0, 0, 0);
                            c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// エンターキーの処理
        /// </summary>
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            //デフォルトの処理では先頭カラムのセルにCurrentCellが移らないので
            //最終セルの時にエンターキーが押されたら、先頭カラムに移る
            if ((keyData & Keys.KeyCode) == Keys.Enter &&
                (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                //Shiftキーが押されているか調べる
                bool shiftFlag = ((keyData & Keys.Shift) == Keys.Shift);
                //ShiftキーがついていなければTabキー、ついていたらShift+Tabキー
                ProcessTabKey(!shiftFlag);
                //基本のProcessDialogKeyは呼び出さない
                return true;
            }
            // Every key other than a plain or Shift-modified Enter keeps its default handling.
            return base.ProcessDialogKey(keyData);
        }
        /// <summary>
        /// 親子テーブルのセットアップとバインディング設定
        /// </summary>
        private async Task Relation_Ini()
        {
            // Both tables are ordered by ID, then ID2.
            dataTable_定型文 = await ClsDB.SelectDB_RowIDAsync(DBName.定型文, null, "ID, ID2");
            // Accepting the loaded rows marks them Unchanged, so GetChanges later reports only the
            // user's edits.
            dataTable.AcceptChanges();
            dataTable_定型文.AcceptChanges();
            dataTable.TableName = "定型区分";
            dataTable_定型文.TableName = "定型文";
            // Both tables must be in the same DataSet before the relation is added. By default the
            // relation also creates a unique constraint on the category ID and a foreign key on
            // the phrase ID, so every loaded phrase row needs an ID from 1 to 4.
            dataSet.Tables.Add(dataTable);
            dataSet.Tables.Add(dataTable_定型文);
            dataRelation = new DataRelation("定型区分AND定型文",
               dataTable.Columns["ID"],
               dataTable_定型文.Columns["ID"]);
            dataSet.Relations.Add(dataRelation);
            bindingSource.DataSource = dataSet;
            bindingSource.DataMember = "定型区分";
            // Chaining the child source to the parent source with the relation name makes the
            // right grid show only the phrases of the category currently selected on the left.
            Child_bindingSource.DataSource = bindingSource;
            Child_bindingSource.DataMember = "定型区分AND定型文";
            dataGridView1.DataSource = bindingSource;    // 親データ
            dataGridView2.DataSource = Child_bindingSource; // 子データ
            bindingSource.Sort = "ID";  // ビューのデフォルトソートのセット
            // Handlers are attached after loading, so the loaded rows pass no checks. When the
            // grid creates a new phrase row, the TableNewRow handler copies the current category's
            // ID into it, which keeps it under that category and satisfies the foreign key.
            dataTable_定型文.TableNewRow += DataTable_Huyou_TableNewRow;
            dataTable_定型文.ColumnChanging += DataTable_定型文_ColumnChanging;
            dataTable_定型文.ColumnChanged += DataTable_定型文_ColumnChanged;
            Child_bindingSource.CurrentChanged += Child_bindingSource_CurrentChanged;
        }
        /// <summary>
        /// 定型文データテーブル_TableNewRow
        /// </summary>
        private void DataTable_Huyou_TableNewRow(object sender, DataTableNewRowEventArgs e)
        {
            //親のIDをセットする
            e.Row["ID"] = ((DataRowView)bindingSource.Current).Row["ID"];
        }
        /// <summary>
        /// 定型文グリッドのCurrentChanged
        /// </summary>
        private void Child_bindingSource_CurrentChanged(object sender, EventArgs e)
        {
            //定型文の行削除ボタンの制御
            var bs = (BindingSource)sender;
            // With no current phrase, e.g. a category with no phrases, the button keeps its
            // previous state.
            if (bs.Current == null)
            {
                return;
            }
            // A Detached row is a new grid row not yet added to the table, so deleting is disabled
            // until it is.
            if (bs.Current == null || ((DataRowView)bs.Current).Row.RowState == DataRowState.Detached)
            {
                Cmd_Delete.Enabled = false;
            }
            else
            {
                Cmd_Delete.Enabled = true;
            }
        }
        /// <summary>
        /// データテーブル_DataTable_Huyou_ColumnChanged
        /// </summary>
        private void DataTable_定型文_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            // ID is set by the TableNewRow handler, not typed by the user, so changes to it skip
            // validation.
            if (e.Column.ColumnName == "ID")
            {
                return;
            }
            // The handler is detached while the row is checked and reattached at the end, so
            // nothing done during the check can re-enter it.
            dataTable_定型文.ColumnChanged -= DataTable_定型文_ColumnChanged;
            Error_Chk(e.Row);
            //入力エラーがあるかどうかを確認する
            if (e.Row.GetColumnsInError().Length > 0)
            {
                // The row-level text marks the whole row in the grid while any of its columns
                // still has an error.
                e.Row.RowError = "エラーを修正してください。";
            }
            else
            {
                //エラーがなくなったらエラーメッセージのクリアが必要
                e.Row.RowError = null;
            }
            dataTable_定型文.ColumnChanged += DataTable_定型文_ColumnChanged;
        }
        /// <summary>
        /// エラーチェック
        /// </summary>
        private void Error_Chk(DataRow row)
        {
            //表示順
            if (row["ID2"] == DBNull.Value)
            {
                // ID2 and 定型文 are required. Blank input arrives here as DBNull because the
                // ColumnChanging handler converts it.
                row.SetColumnError("ID2", "表示順を入力してください。");
            }
            else
            {
                row.SetColumnError("ID2", null);
            }
            if (row["定型文"] == DBNull.Value)
            {
                row.SetColumnError("定型文", "定型文を入力してください。");
                return;
            }
            else
            {
                row.SetColumnError("定型文", null);
            }
        }
        /// <summary>
        /// データテーブル_DataTable_Huyou_ColumnChanging
        /// </summary>
        private void DataTable_定型文_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {

            // Runs for every column before the value is stored: null or whitespace-only becomes
            // DBNull, anything else is trimmed, e.g. "  abc " is stored as "abc".
            if (e.ProposedValue == null || string.IsNullOrWhiteSpace(e.ProposedValue.ToString()))
            {
                e.ProposedValue = DBNull.Value;
            }
            else
            {
                e.ProposedValue = e.ProposedValue.ToString().Trim();
            }
        }
        /// <summary>
        /// 登録クリック
        /// </summary>
        private async void Cmd_Enter_Click(object sender, EventArgs e)
        {
            // Commits the cell and row still being edited, so HasErrors sees its value.
            Validate();
            dataGridView2.EndEditRow();
            // HasErrors is true while any row still has a column or row error, so nothing is saved
            // until every flagged row is corrected.
            if (dataTable_定型文.HasErrors)
            {
                _ = MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            await DB_Update();
        }
        /// <summary>
        /// 閉じるクリック
        /// </summary>
        private async void Cmd_Close_Click(object sender, EventArgs e)
        {
            Validate();
            // With nothing changed and no errors, the form closes at once, and FormClosing finds
            // no changes to ask about.
            if (!dataTable_定型文.HasErrors && dataTable_定型文.GetChanges() == null)
            {
                Close();
                return;
            }
            else
            {
                //エラーデータがあるとき
                if (dataTable_定型文.HasErrors)
                {
                    // Rows with errors can't be saved, so the only choices are to keep editing
                    // (the default) or to discard everything and close.
                    var ret = MessageBox.Show("データの変更がありますが、データエラーのため登録できません。" +
                    "\n\nデータを破棄して終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    switch (ret)
                    {
                        case DialogResult.No:
                            break;
                        case DialogResult.Yes:
                            dataTable_定型文.RejectChanges();
                            Close();
                            break;
                    }
                }
                else
                {
                    var ret = MessageBox.Show("データの変更がありますが、登録されていません。" +
                        "\n\n登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
                    switch (ret)
                    {
                        case DialogResult.Cancel:
                            break;
                        case DialogResult.Yes:
                            // If the save fails, the changes remain, so the Close call makes
                            // FormClosing ask again before the form is allowed to close.
                            await DB_Update();
                            Close();
                            break;
                        case DialogResult.No:
                            // After rejecting, GetChanges is null, so FormClosing closes without a
                            // second prompt.
                            dataTable_定型文.RejectChanges();
                            Close();
                            break;
                    }
                }
            }
        }
        /// <summary>
        /// DB更新処理
        /// </summary>
        private async Task DB_Update()
        {
            // GetChanges returns null when no row is Added, Modified or Deleted.
            if (dataTable_定型文.GetChanges() == null)
            {
                _ = MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // GetChanges passes a copy holding only the changed rows. On success, AcceptChanges
            // makes edited rows Unchanged and drops the Deleted ones. On failure, the changes
            // stay, so the user can retry.
            if (await ClsDataMasterDB.DB_Proc(DBName.定型文, dataTable_定型文.GetChanges()))
            {
                dataTable_定型文.AcceptChanges();
                _ = MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                _ = MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
        }
        /// <summary>
        /// 削除クリック
        /// </summary>
        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            if (Child_bindingSource?.Current == null)
            {
                return;
            }

            var bsDr = ((DataRowView)Child_bindingSource.Current).Row;
            var rs = bsDr.RowState;
            // New rows exist only in memory, so they are removed without asking. Removing a saved
            // row only marks it Deleted until the next successful save.
            if (rs == DataRowState.Detached || rs == DataRowState.Added)
            {
                Child_bindingSource.RemoveCurrent();
                return;
            }
            if (MessageBox.Show("削除します。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                Child_bindingSource.RemoveCurrent();
            }
        }
        /// <summary>
        /// キャンセルクリック
        /// </summary>
        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (dataTable_定型文.GetChanges() == null)
            {
                return;
            }
            // The validation handler is detached around RejectChanges and reattached afterwards,
            // so reverting the rows runs no row checks.
            dataTable_定型文.ColumnChanged -= DataTable_定型文_ColumnChanged;
            dataTable_定型文.RejectChanges();
            dataTable_定型文.ColumnChanged += DataTable_定型文_ColumnChanged;

        }
        /// <summary>
        /// Form_KeyDown
        /// </summary>
        private void Form定型文_KeyDown(object sender, KeyEventArgs e)
        {
            // The form's KeyPreview is set, so F5 and F10 reach this handler even when a grid has
            // focus. Neither click handler reads its sender or arguments, so nulls are passed.
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(null, null);
                    break;
                case Keys.F10:
                    Cmd_Close_Click(null, null);
                    break;
            }
        }
        /// <summary>
        /// Form_FormClosing登録チェック
        /// </summary>
        private void Form定型文_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Runs on every close, including the Close calls in the close handler. Validate first
            // commits the cell being edited so its change is counted. Choosing Cancel keeps the
            // form open with the edits intact.
            Validate();
            if (dataTable_定型文.GetChanges() != null)
            {
                var ret = MessageBox.Show("データの変更がありますが、登録されていません。" +
                    "\n\n終了しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);

                if (ret == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
            }
        }
    }
}
