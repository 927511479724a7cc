/*
 * Edits the 小分類 table in a grid and saves it, rebuilding the 大分類 and 中分類 masters from its rows on
 * each save. Load reads 小分類 with its rowid and fills each row's 大分類 and 中分類 names from the two
 * masters. It then accepts those fills as unchanged, binds the table through BindingSource, and
 * only after that hooks the table events, so the fill is not trimmed, copied or checked. While the
 * user edits, ColumnChanging trims or nulls values, ColumnChanged copies a value to the other
 * selected cells of the same column, and RowChanged marks blank key columns. Register, close and
 * cancel all test the table's HasErrors and GetChanges, and register saves through DB_Update.
 */
using PrjDoc.DataMaster;
using PrjDoc.DB;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace PrjDoc.Forms
{
    public partial class Form分類 : Form
    {
        /// <summary>
        /// Sits between DataTable and the grid; its Current row decides what Cmd_Delete removes and
        /// whether that button is enabled.
        /// </summary>
        private BindingSource BindingSource = new BindingSource();
        /// <summary>
        /// Holds the 小分類 rows, with rowid, as loaded in Load; every save, cancel and close check
        /// reads its pending changes and row errors.
        /// </summary>
        private DataTable DataTable;

        /// <summary>
        /// Columns that RowChanged requires to be non-blank; a blank one gets a column error, which
        /// makes DataTable.HasErrors true and blocks register.
        /// </summary>
        private HashSet<string> KeyColumnList = new HashSet<string>{ "ID", "ID2", "ID3", "簿番", "Name", "簿冊名" };

        public Form分類()
        {
            InitializeComponent();

            this.MinimumSize = this.Size;   //最小のウインドウサイズを初期サイズに設定

            ClsFormCommon.EnableDoubleBuffering(dataGridView1);

        }
        /// <summary>
        /// Maps F5 and F10 to the register and close handlers, passing null sender and args, which
        /// those handlers do not read.
        /// </summary>
        private void FormSyokuinDaityou_KeyDown(object sender, KeyEventArgs e)
        {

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
        /// Turns Enter without Ctrl or Alt into a Tab-style focus move, so Enter never reaches the
        /// form's default dialog processing.
        /// </summary>
        [System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.Demand, Window=System.Security.Permissions.UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(System.Windows.Forms.Keys keyData)
        {
            //Enterキーでフォームを移動可能(Tabキーでフォーカスが移動する)
            if ((keyData & Keys.KeyCode) == Keys.Return &&
                (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                // With Shift held, false is passed and focus moves to the previous control instead
                // of the next.
                this.ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                return true;
            }

            return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// The order matters: fill names, accept, bind, format, then hook events; hooking earlier
        /// would treat the name fill as user edits.
        /// </summary>
        private async void Form分類_Load(object sender, EventArgs e)
        {
            // rowid is selected alongside all columns; it is hidden in DgvIni but stays in the
            // table.
            DataTable = ClsDB.SelectDB_SQL(DBName.小分類, "SELECT rowid, * FROM 小分類 ORDER BY ID, ID2, ID3, 簿番");

            await UpdateDataTable();

            // Makes the names written by UpdateDataTable count as original values, so GetChanges
            // is null right after loading and no save prompt is raised by them.
            DataTable.AcceptChanges();

            BindingSource.DataSource = DataTable;

            dataGridView1.DataSource = BindingSource;

            DgvIni();

            DataTable.ColumnChanging += DataTable_ColumnChanging;
            DataTable.ColumnChanged += DataTable_ColumnChanged;
            DataTable.RowChanged += DataTable_RowChanged;
            DataTable.RowDeleted += DataTable_RowDeleted;
            BindingSource.CurrentChanged += BindingSource_CurrentChanged;

            this.dataGridView1.Visible = true;

        }

        /// <summary>
        /// Clears the errors a deleted row carried, so a removed row with blank keys no longer
        /// holds column errors.
        /// </summary>
        private void DataTable_RowDeleted(object sender, DataRowChangeEventArgs e)
        {
            e.Row.ClearErrors();
        }

        /// <summary>
        /// Looks up master names by text key: ID for 大分類 and the (ID, ID2) pair for 中分類. Because
        /// keys go through ToString, a DBNull ID becomes "" and numeric 1 matches text "1". A later
        /// master row with the same key replaces an earlier one in the dictionary.
        /// </summary>
        private async Task UpdateDataTable()
        {
            DataTable 大分類 = await ClsDB.SelectDBAsync(DBName.大分類, null, null);
            DataTable 中分類 = await ClsDB.SelectDBAsync(DBName.中分類, null, null);

            Dictionary<string, DataRow> 大分類Dic = new Dictionary<string, DataRow>();

            Dictionary<(string id, string id2), DataRow> 中分類Dic = new Dictionary<(string id, string id2), DataRow>();

            foreach (DataRow row in 大分類.Rows)
            {
                大分類Dic[row["ID"].ToString()] = row;
            }

            foreach (DataRow row in 中分類.Rows)
            {
                中分類Dic[(row["ID"].ToString(), row["ID2"].ToString())] = row;
            }

            foreach (DataRow row in DataTable.Rows)
            {
                // A row's stored 大分類 is replaced only when the master has a non-blank name for its
                // ID; otherwise the value read from 小分類 stays. For example, ID "1" with master
                // name "A" sets 大分類 to "A".
                if (大分類Dic.ContainsKey(row["ID"].ToString()) && !string.IsNullOrWhiteSpace(大分類Dic[row["ID"].ToString()]["Name"].ToString()))
                {
                    row["大分類"] = 大分類Dic[row["ID"].ToString()]["Name"].ToString();
                }

                if (中分類Dic.ContainsKey((row["ID"].ToString(), row["ID2"].ToString())) && !string.IsNullOrWhiteSpace(中分類Dic[(row["ID"].ToString(), row["ID2"].ToString())]["Name"].ToString()))
                {
                    row["中分類"] = 中分類Dic[(row["ID"].ToString(), row["ID2"].ToString())]["Name"].ToString();
                }
            }
        }

        /// <summary>
        /// Rebuilds the 大分類 and 中分類 masters from the 小分類 rows. The first live row for each ID, or
        /// each (ID, ID2) pair, supplies the name. For example, rows (1, "A") and (1, "B") give one
        /// 大分類 row, 1/"A". Returns false when either master could not be saved.
        /// </summary>
        private async Task<bool> MakeDataTable()
        {
            // Keys and names are taken as text, so a blank 大分類 cell is stored as "" because
            // DBNull.ToString gives an empty string.
            Dictionary<string, string> 大分類Dic = new Dictionary<string, string>();

            Dictionary<(string id, string id2), string> 中分類Dic = new Dictionary<(string id, string id2), string>();

            foreach (DataRow row in DataTable.Rows)
            {
                // Deleted rows are skipped because their current field values cannot be read, and
                // their IDs must not survive into the rebuilt masters.
                if (new List<DataRowState> { DataRowState.Deleted, DataRowState.Detached }.Contains(row.RowState) == false)
                {
                    if (!大分類Dic.ContainsKey(row["ID"].ToString()))
                    {
                        大分類Dic[row["ID"].ToString()] = row["大分類"].ToString();
                    }

                    if (!中分類Dic.ContainsKey((row["ID"].ToString(), row["ID2"].ToString())))
                    {
                        中分類Dic[(row["ID"].ToString(), row["ID2"].ToString())] = row["中分類"].ToString();
                    }
                }
            }

            DataTable 大分類 = await ClsDB.SelectDB_SchemaAsync(DBName.大分類, false);
            DataTable 中分類 = await ClsDB.SelectDB_SchemaAsync(DBName.中分類, false);

            // Every row built here is new, so GetChanges below passes all of them to DB_Proc as
            // inserts.
            foreach (KeyValuePair<string, string> kv in 大分類Dic)
            {
                DataRow row = 大分類.NewRow();
                row["ID"] = kv.Key;
                row["Name"] = kv.Value;
                大分類.Rows.Add(row);
            }

            foreach (KeyValuePair<(string id, string id2), string> kv in 中分類Dic)
            {
                DataRow row = 中分類.NewRow();
                row["ID"] = kv.Key.id;
                row["ID2"] = kv.Key.id2;
                row["Name"] = kv.Value;
                中分類.Rows.Add(row);
            }


            // Both masters are emptied before the inserts, so each save replaces them with the
            // rebuilt set rather than merging into it.
            ClsDB.ExecuteNonQuery("DELETE FROM 大分類", null);
            ClsDB.ExecuteNonQuery("DELETE FROM 中分類", null);

            // An empty rebuilt master, for example when every 小分類 row was deleted, counts as
            // success without calling DB_Proc; GetChanges on it would return null.
            bool 大分類Ok = 大分類.Rows.Count == 0 || await ClsDataMasterDB.DB_Proc(DBName.大分類, 大分類.GetChanges());
            bool 中分類Ok = 中分類.Rows.Count == 0 || await ClsDataMasterDB.DB_Proc(DBName.中分類, 中分類.GetChanges());

            return 大分類Ok && 中分類Ok;

        }

        /// <summary>
        /// Unhooks itself while copying, because each cell.Value write raises ColumnChanged again
        /// and would recurse. For example, with three 簿冊名 cells selected, typing in one writes the
        /// already trimmed value into the other two. Cells in other columns and read-only cells are
        /// left alone.
        /// </summary>
        private void DataTable_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            DataTable.ColumnChanged -= DataTable_ColumnChanged;

            if (dataGridView1.SelectedCells.Count > 1)
            {
                foreach (DataGridViewCell cell in dataGridView1.SelectedCells)
                {
                    if (cell.ReadOnly != true && e.Column.ColumnName == dataGridView1.Columns[cell.ColumnIndex].Name)
                    {
                        cell.Value = e.ProposedValue;
                    }
                }
            }

            DataTable.ColumnChanged += DataTable_ColumnChanged;
        }

        /// <summary>
        /// Runs after each committed row change and sets or clears the required-field error on each
        /// key column.
        /// </summary>
        private void DataTable_RowChanged(object sender, DataRowChangeEventArgs e)
        {

            // Deleted and detached rows are not checked; their values are not current table data.
            if (e.Row.RowState == DataRowState.Deleted || e.Row.RowState == DataRowState.Detached)
            {
                return;
            }

            foreach (string column in KeyColumnList)
            {
                // For example, a row with 簿番 blank gets "必須入力項目です。" on that column until it is
                // filled; whitespace counts as blank.
                if (string.IsNullOrWhiteSpace(e.Row[column].ToString()))
                {
                    e.Row.SetColumnError(column, "必須入力項目です。");
                }
                else
                {
                    // Passing null removes an error set on an earlier change.
                    e.Row.SetColumnError(column, null);
                }
            }

            DataTableErrorChk();
        }

        private void DataTableErrorChk()
        {
        }

        /// <summary>
        /// Disables delete while the current row is the grid's uncommitted new row (Detached), and
        /// enables it otherwise; a null Current leaves the button as it was.
        /// </summary>
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            if (((BindingSource)sender).Current == null)
            {
                return;
            }
            if (((DataRowView)this.BindingSource.Current).Row.RowState == DataRowState.Detached)
            {
                this.Cmd_Delete.Enabled = false;
            }
            else
            {
                this.Cmd_Delete.Enabled = true;
            }
        }

        /// <summary>
        /// Normalizes every proposed value before it is stored: null or whitespace becomes DBNull,
        /// anything else becomes trimmed text. For example, "  abc " is stored as "abc" and "   "
        /// as DBNull, which RowChanged then treats as blank.
        /// </summary>
        private void DataTable_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {

            if (e.ProposedValue == null || string.IsNullOrWhiteSpace(e.ProposedValue.ToString()))
            {
                e.ProposedValue = DBNull.Value;
            }
            else
            {
                e.ProposedValue = e.ProposedValue.ToString().Trim();
            }

        }

        private void DgvIni()
        {

            Dictionary<string, (string title, bool sho, int width, bool fill)> colC = new Dictionary<string, (string title, bool sho, int width, bool fill)>
            {
                { "rowid", ( "rowid", false ,0, false) },
                { "ID", ( "ID", true, 30 , false)},
                { "ID2", ( "ID", true, 30 , false)},
                { "ID3", ( "ID", true, 30 , false)},
                { "大分類", ( "大分類", true, 60 , false)},
                { "中分類", ( "中分類", true, 100 , false)},
                { "簿番", ( "簿番", true, 70, false ) },
                { "Name", ( "小分類項目名", true, 120, false ) },
                { "簿冊名", ( "簿冊名", true, 240, false ) },
                { "保存期間", ( "保存期間", true, 80, false ) },
                { "保管庫番号", ( "保管庫番号", true, 80, false ) },
                { "備考", ( "備考", true, 80, false ) },
                { "係名", ( "係名", true, 80, false ) } ,
            };


            Dictionary<string, int> colD = new Dictionary<string, int>
            {
                {"ID",0 },
                {"大分類",1 },
                {"ID2",2 },
                {"中分類",3 },
                {"ID3",4 },
                {"Name",5 }
            };

            DataGridView dgv = this.dataGridView1;
            dgv.Font = new Font("MS UI Gothic", 11);
            dgv.AlternatingRowsDefaultCellStyle.Font = dgv.Font;

            ////列ごとの設定
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;

            // Every column is made unsortable, so the rows keep the load order of ID, ID2, ID3,
            // 簿番.
            foreach (DataGridViewColumn col in dgv.Columns)
            {
                //列の並び替えを禁止する
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
                //タイトル
                if (colC.ContainsKey(col.HeaderText))
                {
                    col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter;
                    col.Visible = colC[col.HeaderText].sho;
                    if (colC[col.HeaderText].fill == true)
                    {
                        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                    }
                    else
                    {
                        col.Width = Math.Max(colC[col.HeaderText].width, col.MinimumWidth);   // Mono refuses a width under MinimumWidth
                    }
                    // The title is written last, because the lookups above use the original column
                    // name as the key.
                    col.HeaderText = colC[col.HeaderText].title;

                }

                //文字配置
                switch (col.ValueType.Name)
                {
                    case "Int32":
                    case "Int64":
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;
                    case "String":
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                    case "DateTime":
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    default:
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }

            }

            // Display indexes are applied in colD order; if the grid has no columns the method
            // returns here and skips setting the current cell.
            foreach (var col in colD)
            {
                if (dgv.Columns.Count > 0)
                {
                    dgv.Columns[col.Key].DisplayIndex = col.Value;
                }
                else
                {
                    return;
                }
            }
            // Mono leaves the current cell on the hidden rowid, where a key typed at once would change the row's key;
            // the first shown cell is made current, as on Windows.
            dgv.CurrentCell = dgv["ID", 0];
        }

        /// <summary>
        /// Shared by the button and F5: commits the edit, blocks the save while any row has column
        /// errors, then saves.
        /// </summary>
        private async void Cmd_Enter_Click(object sender, EventArgs e)
        {

            // The cell and row being edited are committed, so their values are counted in HasErrors
            // and GetChanges.
            Validate();
            dataGridView1.EndEditRow();

            if (DataTable.HasErrors)
            {
                MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            await DB_Update();
        }

        /// <summary>
        /// GetChanges is null when no row was added, modified or deleted. After a successful save,
        /// AcceptChanges clears the change states, so the close checks see nothing pending. On
        /// failure the changes are kept so the user can retry.
        /// </summary>
        private async Task DB_Update()
        {
            if (DataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            // The masters are rewritten before 小分類 is saved, whatever that save then returns;
            // 小分類 is saved only when both masters were.
            //DB更新
            if (await MakeDataTable() && await ClsDataMasterDB.DB_Proc(DBName.小分類, DataTable.GetChanges()))
            {
                DataTable.AcceptChanges();
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Closes at once when there are no errors and no changes. With errors it only offers to
        /// discard, defaulting to No. Otherwise it offers Yes/No/Cancel, defaulting to Cancel.
        /// </summary>
        private async void Cmd_Close_Click(object sender, EventArgs e)
        {
            Validate();

            if ((DataTable.HasErrors == false) & (DataTable.GetChanges() == null))
            {
                this.Close();
                return;
            }

            //データエラーの場合
            if (DataTable.HasErrors)
            {
                switch (MessageBox.Show("データの変更がありますが、データエラーのため登録できません。" + "\n\nデータを破棄して終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                {
                    case System.Windows.Forms.DialogResult.No:
                        break;
                    case DialogResult.Yes:
                        // Rejecting before Close leaves GetChanges null, so FormClosing does not
                        // ask a second time.
                        DataTable.RejectChanges();
                        this.Close();
                        break;
                }
                return;
            }

            switch (MessageBox.Show("データの変更がありますが、登録されていません。" + "\n\n登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3))
            {
                case System.Windows.Forms.DialogResult.Cancel:
                    return;
                case DialogResult.Yes:
                    // If the save fails, the changes remain, and the Close below makes FormClosing
                    // ask again whether to close.
                    await DB_Update();
                    this.Close();
                    return;
                case DialogResult.No:
                    break;
                default:
                    return;
            }

            DataTable.RejectChanges();
            this.Close();

        }

        /// <summary>
        /// The count shown is the number of changed rows. For example, two edited rows and one
        /// deleted row give "3件の変更があります。"; Yes restores all of them, deleted rows included.
        /// </summary>
        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (DataTable.GetChanges() == null)
            {
                return;
            }
            if (MessageBox.Show(DataTable.GetChanges().Rows.Count.ToString() + "件の変更があります。" + "\n\n" + "すべての変更を、登録前の状態に戻します。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                DataTable.RejectChanges();
                return;
            }
        }

        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            if (BindingSource?.Current == null)
            {
                return;
            }

            DataRowState drs = ((DataRowView)this.BindingSource.Current).Row.RowState;
            // A Detached current row is the grid's new row, not yet committed; it is removed
            // without asking.
            if (drs == DataRowState.Detached)
            {
                BindingSource.RemoveCurrent();
                BindingSource_CurrentChanged(this.BindingSource, EventArgs.Empty);
                return;
            }

            // Mono's grid, when the current row is removed, moves its cursor by the row number from
            // before the removal, so the marked row and BindingSource.Current part and the next delete
            // hits the row after the marked one: the current cell is cleared first, as in 008's
            // FormHuyou (not above, where leaving a detached new row would cancel it instead).
            dataGridView1.CurrentCell = null;
            // Added rows have no database row yet, so they are removed without confirmation;
            // removing an Added row takes it out of the table entirely.
            if (drs == System.Data.DataRowState.Added)
            {
                BindingSource.RemoveCurrent();
                BindingSource_CurrentChanged(this.BindingSource, EventArgs.Empty);
                return;
            }

            // The default button is No, so pressing Enter on the prompt does not delete.
            if (MessageBox.Show("削除します。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                BindingSource.RemoveCurrent();
                // Called directly to refresh the delete button for whichever row is now current.
                BindingSource_CurrentChanged(this.BindingSource, EventArgs.Empty);
            }

        }

        /// <summary>
        /// Ctrl+V pastes and every other Ctrl combination passes through untouched; Delete clears
        /// the selected cells.
        /// </summary>
        private void dataGridView1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control)
            {
                if (e.KeyCode == Keys.V)
                {
                    Paste();
                    e.Handled = true;
                }
                return;
            }

            if (e.KeyCode == Keys.Delete)
            {
                Delete();
                e.Handled = true;
            }

        }

        /// <summary>
        /// Uses only the first clipboard field, split on tab, CR and LF. For example, "a\tb" pastes
        /// "a" into every selected, writable cell in the current cell's column. EndEdit commits the
        /// row so RowChanged rechecks it.
        /// </summary>
        private void Paste()
        {
            if (dataGridView1.SelectedCells.Count > 0)
            {
                // An empty clipboard gives a single "" element, so cbArray[0] exists and the blank
                // branch clears the cells.
                string[] cbArray = Clipboard.GetText().Split('\t', '\r', '\n');
                foreach (DataGridViewCell cell in dataGridView1.SelectedCells)
                {
                    if (dataGridView1.CurrentCell.ColumnIndex == cell.ColumnIndex && cell.ReadOnly != true)
                    {
                        if (string.IsNullOrWhiteSpace(cbArray[0]))
                        {
                            // Cells that are already DBNull are not written again, which avoids
                            // raising a change for them.
                            if (cell.Value != DBNull.Value)
                            {
                                cell.Value = DBNull.Value;
                            }

                        }
                        else
                        {
                            cell.Value = cbArray[0];
                        }
                    }
                }
                this.BindingSource.EndEdit();
            }
        }

        /// <summary>
        /// Unlike Paste, this clears every writable selected cell in any column, then commits
        /// through EndEdit.
        /// </summary>
        private void Delete()
        {
            if (dataGridView1.SelectedCells.Count > 0)
            {
                foreach (DataGridViewCell cell in dataGridView1.SelectedCells)
                {
                    if (cell.ReadOnly != true)
                    {
                        cell.Value = DBNull.Value;
                    }
                }
                BindingSource.EndEdit();
            }
        }

        /// <summary>
        /// KeyPreview is set on the form, so F5 and F10 reach this handler even while the grid has
        /// focus.
        /// </summary>
        private void Form分類_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(sender, new EventArgs());
                    break;

                case Keys.F10:
                    Cmd_Close_Click(sender, new EventArgs());
                    break;
            }

        }

        /// <summary>
        /// Shows the grid's conversion or commit error text and sets Cancel, so no failed value is
        /// stored.
        /// </summary>
        private void dataGridView1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            MessageBox.Show(e.Exception.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            e.Cancel = true;
        }

        /// <summary>
        /// Runs for every close, whether it comes from the buttons or the window frame. After a
        /// successful save or a RejectChanges, GetChanges is null and no prompt appears.
        /// </summary>
        private void Form分類_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Commits the cell being edited first, so its value counts in GetChanges.
            Validate();

            if (DataTable.GetChanges() != null && MessageBox.Show("データの変更がありますが、登録されていません。" + "\n\n終了しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Cancel)
            {
                e.Cancel = true;
            }
        }
    }
}
