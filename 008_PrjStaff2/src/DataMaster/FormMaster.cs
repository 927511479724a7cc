/*
 * Edits one master table, chosen by a DBName value, in a grid. Load reads the rows through
 * ClsDB.SelectDB, binds them to the grid through a BindingSource and attaches the table and
 * binding handlers; Shown then opens the first cell for editing. Values are trimmed, or turned
 * into DBNull, as they reach the table, and each item change or deletion reruns Error_Chk, which
 * writes duplicate-key and required-field messages into each row's RowError. Register (button or
 * F5) commits the edit in progress, rechecks, and only when no row has an error passes the table's
 * change set to ClsDataMasterDB.DB_Proc and accepts it. Close, Cancel and form closing compare
 * against that accepted state to decide whether to warn, save or reject.
 */
using PrjStaff2.DB;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStaff2.DataMaster
{
    public partial class FormMaster : Form
    {
        /// <summary>
        /// The table loaded for dBName. It is shared by every handler, and its change tracking
        /// (GetChanges, RejectChanges, AcceptChanges) is what decides whether there is unsaved
        /// work.
        /// </summary>
        private DataTable dataTable;
        /// <summary>
        /// Name of the key column used by the duplicate check, the required check and the key-lock
        /// in CellBeginEdit. It is set in Load before any of those can run.
        /// </summary>
        private string ID;

        private DBName dBName { get; set; }
        /// <summary>
        /// Sits between dataTable and the grid, so that Current, AddNew and RemoveCurrent act on
        /// DataRowViews of the table.
        /// </summary>
        private BindingSource bindingSource = new BindingSource();

        /// <summary>
        /// The caption depends only on dBName, so it is set here, after InitializeComponent has
        /// replaced the designer text. For example, DBName.通勤 gives "通勤手段登録編集". Values without
        /// their own case use the enum member name.
        /// </summary>
        public FormMaster(DBName dBName)
        {
            this.dBName = dBName;

            InitializeComponent();
            switch (dBName)
            {
                case DBName.職:
                    this.Text = "職名";
                    break;
                case DBName.通勤:
                    this.Text = "通勤手段";
                    break;
                default:
                    this.Text = dBName.ToString();
                    break;
            }
            this.Text += "登録編集";
            // The title label repeats the finished window caption.
            lbl_Title.Text = this.Text;
        }

        /// <summary>
        /// KeyPreview is set in the designer, so the form sees F5 and F10 before the focused grid
        /// does. Both handlers ignore their arguments, which is why nulls are passed.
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

        [System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.Demand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter, or Shift+Enter, without Ctrl or Alt moves focus like Tab, or like Shift+Tab.
            // Any other key goes to the default dialog handling.
            if ((keyData & Keys.KeyCode) == Keys.Enter &&
                (keyData & (Keys.Control | Keys.Alt)) == 0)
            {
                //Enter キーが押されていて、Control キーと Alt キーが押されていないとき
                //リターンキーから移せるコントロールはTabStopがfalseでも移れるようにする。
                ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                // Returning true marks the key as handled, so the base dialog processing never
                // sees this Enter.
                return true;
            }
            else
                return base.ProcessDialogKey(keyData);
        }

        private void FormSyoku_Load(object sender, System.EventArgs e)
        {
            // The size the form opens at becomes its minimum, so the anchored grid and buttons
            // cannot be squeezed below the designed layout.
            MinimumSize = Size;

            ClsFormCommon.Make_Shadows(this);

            // The new-hire annual leave table is keyed by its Month column; every other table is
            // keyed by ID.
            if (dBName == DBName.新規採用年休)
            {
                ID = "Month";
            }
            else
            {
                ID = "ID";
            }
            dataTable = ClsDB.SelectDB(dBName, ID);
            // Marks every loaded row Unchanged, so that GetChanges afterwards reports only what
            // the user did on this form.
            dataTable.AcceptChanges();

            bindingSource.DataSource = dataTable;
            dataGridViewEx1.DataSource = bindingSource;
            // Monoは隠した表を表示するときに列を作り直すので、列の設定の前に表示する
            dataGridViewEx1.Visible = true;
            // Column headers, alignment and widths can only be set once the grid has generated its
            // columns from the bound table.
            Dgv_Ini();

            // The handlers are attached after loading and grid setup, so neither the initial fill
            // nor the column setup runs them.
            dataTable.ColumnChanging += DataTable_ColumnChanging;
            dataTable.ColumnChanged += DataTable_ColumnChanged;
            dataTable.RowDeleted += DataTable_RowDeleted;
            bindingSource.ListChanged += BindingSource_ListChanged;
            bindingSource.CurrentChanged += BindingSource_CurrentChanged;
            // Runs the checks once on the loaded data, so rows that are already invalid show their
            // errors straight away.
            Error_Chk();
            PrjStaff2.Debug.Form_Status.Row_Status_Update(this, new BindingSource[] { bindingSource });
        }

        /// <summary>
        /// Keeps the Delete button in step with the row the cursor is on. The method is also called
        /// directly after a removal.
        /// </summary>
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            if (((BindingSource)sender).Current == null)
            {
                return;
            }
            // A Detached row is one the binding source has created but not yet added to the table.
            // Delete stays disabled until DataTable_ColumnChanged turns it back on when a value is
            // written.
            if (((DataRowView)bindingSource.Current).Row.RowState == DataRowState.Detached)
            {
                Cmd_Delete.Enabled = false;
            }
            else
            {
                Cmd_Delete.Enabled = true;
            }
        }

        /// <summary>
        /// Any value committed to a column re-enables Delete. This includes a first value on a new
        /// row, which then has something to remove.
        /// </summary>
        private void DataTable_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            Cmd_Delete.Enabled = true;
        }

        private void BindingSource_ListChanged(object sender, ListChangedEventArgs e)
        {
            // Only edits and removals can change duplicate or required-field results. Additions,
            // resets and moves are ignored here.
            if (e.ListChangedType == ListChangedType.ItemChanged || e.ListChangedType == ListChangedType.ItemDeleted)
            {
                // Mono's BindingSource re-raises the ItemChanged that each RowError change gives, which Windows' does not; detached so Error_Chk doesn't recurse.
                bindingSource.ListChanged -= BindingSource_ListChanged;
                Error_Chk();
                bindingSource.ListChanged += BindingSource_ListChanged;
            }
        }

        /// <summary>
        /// Normalises each value on its way into the table. Null, empty or whitespace becomes
        /// DBNull, so the required checks treat it as missing; anything else is stored as its
        /// trimmed text, so "  12 " arrives as "12".
        /// </summary>
        private void DataTable_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {
            // 必須項目への入力がない場合にはリターンさせる。
            if (e.ProposedValue == null || string.IsNullOrWhiteSpace(e.ProposedValue.ToString()))
            {
                e.ProposedValue = DBNull.Value;
                return;
            }
            e.ProposedValue = e.ProposedValue.ToString().Trim();
        }

        /// <summary>
        /// Recomputes every error from scratch. Each row's errors are cleared, then the row gets
        /// the duplicate message if another live row has the same key text, and then the required
        /// message if its key or its table's mandatory column is blank. The required message is
        /// assigned last and so replaces the duplicate one. For example, two new rows with empty
        /// keys compare equal as "" and are first flagged as duplicates, but both end with the
        /// required message.
        /// </summary>
        private void Error_Chk()
        {
            foreach (DataRow dataRow in dataTable.Rows)
            {
                // Detached and Deleted rows are skipped entirely, both as the row being checked
                // and as rows compared against, so a deleted key can be reused.
                if (dataRow.RowState != DataRowState.Detached && dataRow.RowState != DataRowState.Deleted)
                {
                    dataRow.ClearErrors();

                    // データ重複チェック
                    if (dataTable.Rows.Count > 1)
                    {
                        foreach (DataRow dataRow1 in dataTable.Rows)
                        {
                            if (dataRow1.RowState != DataRowState.Detached && dataRow1.RowState != DataRowState.Deleted && dataRow != dataRow1)
                            {
                                // Keys are compared as text, and DBNull turns into an empty string
                                // here. With IDs 3, 3 and 4, both rows holding 3 get the message
                                // and the row holding 4 does not.
                                if (dataRow[ID].ToString() == dataRow1[ID].ToString())
                                {
                                    if (ID == "ID")
                                    {
                                        dataRow.RowError = "Noが重複しています。";
                                    }
                                    else if (ID == "Month")
                                    {
                                        dataRow.RowError = "採用月が重複しています。";
                                    }
                                }
                            }
                        }
                    }

                    // 必須項目チェック
                    if (string.IsNullOrWhiteSpace(dataRow[ID].ToString()))
                    {
                        dataRow.RowError = "入力必須項目が未入力です。";
                    }
                    else
                    {
                        // Each table has at most one mandatory column besides the key. The tables
                        // listed with no test only require the key, and table names not listed at
                        // all add no check.
                        switch (dBName)
                        {
                            case DBName.職:
                                if (string.IsNullOrWhiteSpace(dataRow["SyokuMei"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.祝日:
                            case DBName.勤務状況:
                            case DBName.勤務整理者:
                            case DBName.職_備考:
                                break;
                            case DBName.学科:
                                if (string.IsNullOrWhiteSpace(dataRow["Gakka"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.教科:
                                if (string.IsNullOrWhiteSpace(dataRow["Kyouka"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.続柄:
                                if (string.IsNullOrWhiteSpace(dataRow["Zokugara"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.校務分掌:
                                if (string.IsNullOrWhiteSpace(dataRow["KoumuBunsyou"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.課程:
                                if (string.IsNullOrWhiteSpace(dataRow["Katei"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.通勤:
                                if (string.IsNullOrWhiteSpace(dataRow["Tuukin"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                            case DBName.決裁者:
                                if (string.IsNullOrWhiteSpace(dataRow["Name"].ToString()))
                                {
                                    dataRow.RowError = "入力必須項目が未入力です。";
                                }
                                break;
                        }
                    }
                }
            }
            // Redraws the grid so the new RowError texts show as row-header error icons at once.
            this.dataGridViewEx1.Refresh();
        }

        /// <summary>
        /// Error_Chk skips deleted rows and so would never clear them. Clearing here stops an error
        /// set before the deletion from staying on the deleted row.
        /// </summary>
        private void DataTable_RowDeleted(object sender, DataRowChangeEventArgs e)
        {
            e.Row.ClearErrors();
        }

        private void Dgv_Ini()
        {
            dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            // Header texts are taken by position: column n gets entry n of this list. The list
            // therefore has to follow the table's column order and have at least one entry per
            // column.
            var columns = ClsDB.Field_JpName(dBName);
            foreach (DataGridViewColumn dataGridViewColumn in dataGridViewEx1.Columns)
            {
                dataGridViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dataGridViewColumn.HeaderText = columns[dataGridViewColumn.Index];
                // Sorting is turned off, so that grid row order, and with it the painted row
                // numbers, stays in table order.
                dataGridViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
                Console.WriteLine(dataGridViewColumn.ValueType.Name);
                switch (dataGridViewColumn.ValueType.Name)
                {
                    case "Int32":
                    case "Int64":
                        dataGridViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;
                    case "String":
                        dataGridViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                    case "Boolean":
                        dataGridViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    default:
                        dataGridViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }
                // The first three columns have fixed widths of 80, 180 and 150 pixels; every later
                // column is 100.
                switch (dataGridViewColumn.Index)
                {
                    case 0:
                        dataGridViewColumn.Width = 80;
                        break;
                    case 1:
                        dataGridViewColumn.Width = 180;
                        break;
                    case 2:
                        dataGridViewColumn.Width = 150;
                        break;
                    default:
                        dataGridViewColumn.Width = 100;
                        break;
                }
            }
        }

        /// <summary>
        /// Paints a 1-based row number in each row header, so the row at index 0 shows "1". The
        /// text area is RowHeadersWidth minus 18 pixels, which with the designer's 65 leaves 47
        /// pixels, right-aligned so that the rest of the header stays free.
        /// </summary>
        private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            Rectangle rectangle = e.RowBounds;
            rectangle.Width = ((DataGridView)sender).RowHeadersWidth - 18;
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
                e.InheritedRowStyle.Font, rectangle, e.InheritedRowStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }

        /// <summary>
        /// Copies a value typed into one cell to the other selected cells of the same kind. For
        /// example, with three text cells selected in column 1, typing "A" in the current one
        /// writes "A" into the other two. Nothing happens when only one cell is selected or when
        /// the edited cell is in column 0, the key column, and column 0 cells are never
        /// overwritten.
        /// </summary>
        private void dataGridViewEx1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (dataGridViewEx1.SelectedCells.Count <= 1)
            {
                return;
            }

            if (e.ColumnIndex <= 0)
            {
                return;
            }

            if (dataGridViewEx1.CurrentCell is DataGridViewTextBoxCell)
            {
                // The handler is detached while it writes, because each assignment raises
                // CellValueChanged again and would otherwise start a new round of copying.
                dataGridViewEx1.CellValueChanged -= dataGridViewEx1_CellValueChanged;
                foreach (DataGridViewCell dataGridViewCell in dataGridViewEx1.SelectedCells)
                {
                    if (dataGridViewCell is DataGridViewTextBoxCell && dataGridViewCell.ColumnIndex > 0)
                    {
                        if (dataGridViewEx1.CurrentCell != dataGridViewCell)
                        {
                            if (dataGridViewEx1.CurrentCell.Value == DBNull.Value)
                            {
                                if (dataGridViewCell.Value != DBNull.Value)
                                {
                                    dataGridViewCell.Value = DBNull.Value;
                                }
                            }
                            else
                            {
                                if (dataGridViewCell.Value != dataGridViewEx1.CurrentCell.Value)
                                {
                                    dataGridViewCell.Value = dataGridViewEx1.CurrentCell.Value;
                                }
                            }
                        }
                    }
                }
                dataGridViewEx1.CellValueChanged += dataGridViewEx1_CellValueChanged;
            }
            else if (dataGridViewEx1.CurrentCell is DataGridViewCheckBoxCell)
            {
                dataGridViewEx1.CellValueChanged -= dataGridViewEx1_CellValueChanged;
                foreach (DataGridViewCell dataGridViewCell in dataGridViewEx1.SelectedCells)
                {
                    if (dataGridViewCell is DataGridViewCheckBoxCell && dataGridViewCell.ColumnIndex > 0)
                    {
                        if (dataGridViewEx1.CurrentCell != dataGridViewCell)
                        {
                            // A cleared check box is copied to the others as false rather than
                            // DBNull.
                            if (dataGridViewEx1.CurrentCell.Value == DBNull.Value)
                            {
                                if (dataGridViewCell.Value.ToString() != "False")
                                {
                                    dataGridViewCell.Value = false;
                                }
                            }
                            else
                            {
                                if (dataGridViewCell.Value != dataGridViewEx1.CurrentCell.Value)
                                {
                                    dataGridViewCell.Value = dataGridViewEx1.CurrentCell.Value;
                                }
                            }
                        }
                    }
                }
                dataGridViewEx1.CellValueChanged += dataGridViewEx1_CellValueChanged;
            }
        }

        /// <summary>
        /// Validate and EndEditRow come before Error_Chk, so the value still being edited is part
        /// of both the check and the change set that is saved.
        /// </summary>
        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            Validate();
            // MonoのValidateは何もしないので、編集中のセルと行をここで確定する（何も入れていない新しい行は確定しない）
            dataGridViewEx1.EndEditRow();

            // エラーチェック
            Error_Chk();

            // Saving is all or nothing. A single row with an error blocks the whole update and
            // moves the cursor to the first such row.
            if (dataTable.HasErrors)
            {
                Select_Error_Column();
                _ = MessageBox.Show("エラーデータを修正してください。",
                    "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // データベース更新
            DB_Update();
        }

        /// <summary>
        /// Sends only the changed rows, whether added, modified or deleted, as one set. On success
        /// AcceptChanges makes every row Unchanged, so the close and cancel prompts no longer see
        /// pending work. On failure the changes stay pending, so they can be retried or discarded.
        /// </summary>
        private void DB_Update()
        {
            // 編集がない場合はリターン
            if (dataTable.GetChanges() == null)
            {
                _ = MessageBox.Show("更新されたデータがありません。",
                    "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // 更新
            if (ClsDataMasterDB.DB_Proc(dBName, dataTable.GetChanges()))
            {
                dataTable.AcceptChanges();
                _ = MessageBox.Show("登録しました。",
                    "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                // Runs only after a successful save; it is passed the same dBName that was just
                // written.
                ClsDB.SyokuinMaster_Update(dBName);
            }
            else
            {
                _ = MessageBox.Show("登録に失敗しました。",
                    "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Validate();
            dataGridViewEx1.EndEditRow();
            // HasErrors here is the state last written by Error_Chk, which the ListChanged handler
            // reruns after each committed edit or deletion.
            if (dataTable.HasErrors == false & dataTable.GetChanges() == null)
            {
                Close();
            }
            else if (dataTable.HasErrors == true)
            {
                Select_Error_Column();
                var result = MessageBox.Show("データの変更がありますが、データエラーのため登録できません。\n\n" +
                    "データを破棄して終了しますか？",
                    "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                if (result == DialogResult.Yes)
                {
                    // Discards every pending change. This also empties GetChanges, so the
                    // FormClosing prompt raised by Close does not ask a second time.
                    dataTable.RejectChanges();
                    Close();
                }
            }
            else
            {
                // The default button is Cancel, so pressing Enter keeps the form open without
                // saving or discarding anything.
                var result = MessageBox.Show("データの変更がありますが、登録されていません。\n\n" +
                    "登録して終了しますか？",
                    "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
                switch (result)
                {
                    case DialogResult.Yes:
                        // 更新
                        DB_Update();
                        // If DB_Update failed, the changes are still pending and the FormClosing
                        // handler asks once more before the window closes.
                        Close();
                        break;
                    case DialogResult.No:
                        // Monoは行を取り除いても現在のセルを残し、閉じるときの確定でその値を別の行に書くので、先に外す
                        dataGridViewEx1.CurrentCell = null;
                        dataTable.RejectChanges();
                        Close();
                        break;
                    case DialogResult.Cancel:
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Reverts the table to its last accepted state and keeps the form open. The count shown is
        /// the number of changed rows; for example, two edited rows and one added row give "3件".
        /// Rejecting removes added rows and restores both modified and deleted ones.
        /// </summary>
        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (dataTable.GetChanges() != null)
            {
                if (MessageBox.Show(dataTable.GetChanges().Rows.Count + "件の変更があります。\n\n"
                    + "すべての変更を、登録前の状態に戻します。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    == DialogResult.Yes)
                    dataTable.RejectChanges();
            }
        }

        /// <summary>
        /// Decides whether the clicked cell may be edited. With no current row, one is added
        /// through the binding source so that the typing has a row to go to. Rows that are new or
        /// not yet in the table are always editable. A row loaded from the database, or already
        /// saved, keeps its key column locked once it has a value: a saved row with ID 5 cannot
        /// have its ID changed, but its other columns can be edited.
        /// </summary>
        private void dataGridViewEx1_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (bindingSource.Current == null)
            {
                bindingSource.AddNew();
                e.Cancel = false;
                return;
            }

            DataGridView dataGridView = (DataGridView)sender;
            if (((DataRowView)bindingSource.Current).Row.RowState == DataRowState.Added)
            {
                e.Cancel = false;
            }
            else if (((DataRowView)bindingSource.Current).Row.RowState == DataRowState.Detached)
            {
                e.Cancel = false;
            }
            else if (((DataRowView)bindingSource.Current).Row.RowState == DataRowState.Deleted)
            {
                e.Cancel = false;
            }
            else
            {
                string columnName = dataGridView.Columns[e.ColumnIndex].Name;
                if (columnName == "ID" || columnName == "Month")
                {
                    // The key cell is looked up by the column name in ID, and a DBNull value gives
                    // an empty string, so a saved row whose key is still blank can have the key
                    // filled in.
                    if (string.IsNullOrWhiteSpace(dataGridView[ID, e.RowIndex].Value.ToString()))
                    {
                        e.Cancel = false;
                    }
                    else
                    {
                        e.Cancel = true;
                    }
                }
                else
                {
                    e.Cancel = false;
                }
            }
        }

        /// <summary>
        /// Rows that are Detached or Added exist only in this form and are removed without asking.
        /// Removing an Unchanged or Modified row marks it Deleted, so the next save deletes it from
        /// the database, and it asks first with No as the default.
        /// </summary>
        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            if (bindingSource.Current == null)
            {
                return;
            }
            DataRowState rs = ((DataRowView)bindingSource.Current).Row.RowState;
            if (rs == DataRowState.Detached || rs == DataRowState.Added)
            {
                bindingSource.RemoveCurrent();
                // RemoveCurrent moves the cursor to another row. The handler is called directly so
                // the Delete button matches the row that is now current.
                BindingSource_CurrentChanged(bindingSource, null);
                return;
            }

            var result = MessageBox.Show("削除します。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
            if (result == DialogResult.Yes)
            {
                bindingSource.RemoveCurrent();
                BindingSource_CurrentChanged(bindingSource, null);
            }
        }

        /// <summary>
        /// Finds the first grid row whose error text is set, which the bound grid takes from
        /// DataRow.RowError. It makes that row's first cell current, scrolls it to the top and
        /// focuses the grid. If no row has an error, nothing changes.
        /// </summary>
        private void Select_Error_Column()
        {
            DataGridView dgv = this.dataGridViewEx1;
            if (dgv.Rows.Count == 0)
            {
                return;
            }

            foreach (DataGridViewRow dataGridViewRow in dgv.Rows)
            {
                if (!string.IsNullOrWhiteSpace(dataGridViewRow.ErrorText))
                {
                    dataGridViewEx1.CurrentCell = dataGridViewRow.Cells[0];
                    dataGridViewEx1.FirstDisplayedScrollingRowIndex = dataGridViewEx1.CurrentCell.RowIndex;
                    dataGridViewEx1.Select();
                    return;
                }
            }
            return;
        }

        private void dataGridViewEx1_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is DataGridViewTextBoxEditingControl)
            {
                DataGridView dataGridView = (DataGridView)sender;
                DataGridViewTextBoxEditingControl dataGridViewTextBox = (DataGridViewTextBoxEditingControl)e.Control;
                // The key column, and every column of the new-hire annual leave table, takes input
                // with the IME off. Other text columns switch the IME to Hiragana for Japanese
                // entry.
                if (dataGridView.CurrentCell.ColumnIndex == 0)
                {
                    dataGridViewTextBox.ImeMode = ImeMode.Disable;
                }
                else
                {
                    switch (dBName)
                    {
                        case DBName.新規採用年休:
                            dataGridViewTextBox.ImeMode = ImeMode.Disable;
                            break;
                        default:
                            dataGridViewTextBox.ImeMode = ImeMode.Hiragana;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Handles values the grid cannot convert for its column. Errors not tied to a column are
        /// let through. While Delete or Close has focus, the error is let through so that those
        /// buttons can act on the row; for Close, the pending changes are rejected first. Otherwise
        /// the cell stays in edit, Delete is enabled so the bad row can be removed, and a message
        /// is shown.
        /// </summary>
        private void dataGridViewEx1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            if (e.ColumnIndex < 0)
            {
                e.Cancel = false;
                return;
            }
            else if (ActiveControl.Equals(Cmd_Delete))
            {
                e.Cancel = false;
                return;
            }
            else if (ActiveControl.Equals(Cmd_Close))
            {
                dataTable.RejectChanges();
                e.Cancel = false;
                return;
            }

            e.Cancel = true;
            Cmd_Delete.Enabled = true;
            _ = MessageBox.Show("入力できないデータ形式です。", "エラー",
                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// When the cell has uncommitted text, the binding source's row edit is ended, so the
        /// trimming in DataTable_ColumnChanging and the Error_Chk rerun happen while leaving the
        /// cell.
        /// </summary>
        private void dataGridViewEx1_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (dataGridViewEx1.IsCurrentCellDirty == true)
            {
                bindingSource.EndEdit();
            }
        }

        private void FormMaster_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Also reached from the window's close box. EndEditRow commits an edit in progress so it
            // counts as a pending change (Mono's Validate does nothing).
            Validate();
            dataGridViewEx1.EndEditRow();
            // Only pending changes cause a prompt. Because of the default button, Enter chooses
            // Cancel and the form stays open, while OK closes it and leaves the changes unsaved.
            if (dataTable.GetChanges() != null)
            {
                DialogResult result = MessageBox.Show("データの変更がありますが、登録されていません。\n\n終了しますか？", "確認",
                    MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                if (result == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
            }
        }

        private void FormMaster_Shown(object sender, EventArgs e)
        {
            // Focus goes to the grid and cell [0,0] opens in edit mode. BeginEdit(false) leaves
            // its existing text unselected, so typing adds to it instead of replacing it.
            dataGridViewEx1.Select();
            dataGridViewEx1.CurrentCell = dataGridViewEx1[0, 0];
            dataGridViewEx1.BeginEdit(false);
        }
    }
}
