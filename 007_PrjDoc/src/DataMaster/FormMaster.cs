/*
 * Edits one master table, chosen by a DBName, in a bound grid and writes all changes back in one
 * batch. On load the rows are fetched, marked unchanged and bound through bindingSource. Table and
 * binding events then trim input, re-run Error_Chk for duplicate or blank keys, and keep the
 * delete button in step with the current row. Saving, closing and cancelling all decide what to do
 * from dataTable.GetChanges() and dataTable.HasErrors, so the row states set by AcceptChanges and
 * RejectChanges drive every prompt. F5 and F10 reach the register and close handlers through the
 * form's KeyDown, and Enter moves focus like Tab.
 */
using PrjDoc.DB;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace PrjDoc.DataMaster
{
    public partial class FormMaster : Form
    {
        /// <summary>
        /// Filled by the load handler and then edited in place through bindingSource. Its row
        /// states decide whether there is anything to save, and it stays null until loading has
        /// finished.
        /// </summary>
        DataTable dataTable;

        /// <summary>PrimaryKeyである項目名</summary>
        string ID;

        /// <summary>
        /// Chooses the table to load and save, the field names used for the column headers, and the
        /// window title.
        /// </summary>
        DBName dBName { get; set; }

        /// <summary>
        /// BindingSource
        /// </summary>
        BindingSource bindingSource = new BindingSource();

        /// <summary>
        /// フォームの初期設定
        /// </summary>
        /// <param name="dBName"></param>
        public FormMaster(DBName dBName)
        {
            this.dBName = dBName;

            InitializeComponent();

            // Taken after InitializeComponent, so the designer's size becomes the smallest size
            // the window can be resized to.
            MinimumSize = Size;
            // Replaces the title InitializeComponent set with the enum member's name followed by
            // 登録編集, and copies it to the banner label.
            Text = dBName.ToString();
            Text += "登録編集";
            lbl_Title.Text = Text;
        }

        /// <summary>
        /// Runs for keys pressed in any child control because the designer sets KeyPreview. The
        /// handlers are called with null arguments, which they do not read.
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
        /// Enter → Tab キー変換
        /// </summary>
        /// <param name="keyData"></param>
        /// <returns></returns>
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // -------------------
            // Enterキー入力時処理
            // -------------------
            if ((keyData & Keys.KeyCode) == Keys.Enter)
            {
                // Plain Enter moves focus forward and Shift+Enter moves it backward. Ctrl+Enter
                // and Alt+Enter fall through to the default dialog-key handling.
                if ((keyData & (Keys.Control | Keys.Alt)) == 0)     // Ctrl + Enterキー、Alt + Enterキーは除く
                {
                    this.ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                    return true;
                }
            }
            return base.ProcessDialogKey(keyData);
        }

        private async void FormSyoku_Load(object sender, EventArgs e)
        {
            // Every dBName reaches the default case, so the key column name is ID for all tables.
            switch (dBName)
            {
                default:
                    ID = "ID";
                    break;
            }

            // The table is awaited before anything is bound, so the form can already be showing
            // meanwhile with the grid still hidden.
            dataTable = await ClsDB.SelectDB_RowIDAsync(dBName, null, ID);

            // 行状態を全てクリア
            dataTable.AcceptChanges();
            //BindingSourceを作成
            bindingSource.DataSource = dataTable;
            // The grid is bound via bindingSource, whose Current, RemoveCurrent and change events
            // the delete and check handlers rely on.
            dataGridViewEx1.DataSource = bindingSource;

            // The designer starts the grid hidden; it is shown before its columns are set up, because
            // Mono makes the bound columns of a hidden grid only once it is shown.
            dataGridViewEx1.Visible = true;
            Dgv_Ini();

            // Handlers are attached only after binding and column setup, so neither the load nor
            // Dgv_Ini triggers trimming, checks or button updates.
            dataTable.ColumnChanging += DataTable_ColumnChanging;
            dataTable.ColumnChanged += DataTable_ColumnChanged;
            dataTable.RowDeleted += DataTable_RowDeleted;
            bindingSource.ListChanged += BindingSource_ListChanged;
            bindingSource.CurrentChanged += BindingSource_CurrentChanged;

            // Marks duplicate or blank keys already present in the loaded data before the user
            // edits anything.
            Error_Chk();

        }

        /// <summary>
        /// Enables deletion only for a row that already belongs to the table. A Detached row, such
        /// as one the grid has started to add but not yet committed, has nothing to delete.
        /// </summary>
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            // Current is null when the bound list is empty.
            if (((BindingSource)sender).Current == null)
            {
                return;
            }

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
        /// 行を変更した時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DataTable_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            // Any column change on the table re-enables deletion, undoing the disable set for a
            // Detached current row.
            Cmd_Delete.Enabled = true;
        }

        /// <summary>
        /// 行を変更した時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BindingSource_ListChanged(object sender, ListChangedEventArgs e)
        {
            // Only edits and deletions re-run the check. An ItemAdded change does not trigger a
            // check by itself.
            if (e.ListChangedType == ListChangedType.ItemChanged ||
                e.ListChangedType == ListChangedType.ItemDeleted)
            {
                // Mono's BindingSource passes on the changes that Error_Chk itself makes (.NET holds
                // them back while it raises ListChanged), so the handler is off meanwhile.
                bindingSource.ListChanged -= BindingSource_ListChanged;
                Error_Chk();
                bindingSource.ListChanged += BindingSource_ListChanged;
            }
        }

        /// <summary>
        /// Runs before each value is stored: null, empty or whitespace-only values become DBNull,
        /// and anything else is stored as its trimmed text. For example "  ab " is stored as "ab",
        /// while "   " becomes DBNull and so counts as a missing key in Error_Chk.
        /// </summary>
        private void DataTable_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {
            //空白のみを空欄扱いにする
            //無駄な空白は取る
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
        /// データチェック
        /// </summary>
        private void Error_Chk()
        {
            // Rebuilds every live row's error. Each key is compared as text against every other
            // live row, so the cost grows with the square of the row count. A blank key then
            // overrides any duplicate message. Example: keys 1, 1, "" give the first two rows the
            // duplicate message and the third the required-input message. Two blank keys match
            // each other, but both still end with the required-input message.
            foreach (DataRow dr in dataTable.Rows)
            {
                // Deleted rows are skipped because reading their current values throws.
                // DataTable_RowDeleted clears their errors instead.
                if (dr.RowState == DataRowState.Detached ||
                    dr.RowState == DataRowState.Deleted)
                {
                    continue;
                }

                // Cleared first, so a row whose duplicate or blank key has been corrected loses
                // its old error.
                dr.ClearErrors();

                if (dataTable.Rows.Count > 1)
                {
                    foreach (DataRow dr2 in dataTable.Rows)
                    {
                        if (dr2.RowState == DataRowState.Detached ||
                            dr2.RowState == DataRowState.Deleted)
                        {
                            continue;
                        }

                        // Keys are compared through ToString, so DBNull and an empty string count
                        // as equal.
                        if (dr != dr2 &&
                            dr[ID].ToString() == dr2[ID].ToString())
                        {
                            // どの項目が重複しているかわかるようにする
                            if (ID == "ID")
                            {
                                dr.RowError = "Noが重複しています。";
                            }
                            else if (ID == "Month")
                            {
                                dr.RowError = "採用月が重複しています。";
                            }

                            // Only the message is set. The loop goes on, so further matches just
                            // set the same message again.
                            continue;
                        }
                    }
                }

                // Runs after the duplicate check, so this message wins on a row that is both blank
                // and duplicated.
                if (string.IsNullOrWhiteSpace(dr[ID].ToString()))
                {
                    dr.RowError = "入力必須項目が未入力です。";
                }
            }

            // Redraws the grid so the new row errors show at once.
            dataGridViewEx1.Refresh();
        }

        private void DataTable_RowDeleted(object sender, DataRowChangeEventArgs e)
        {
            // Error_Chk skips deleted rows, so an error set earlier would otherwise stay on the
            // row. It would keep dataTable.HasErrors true and block saving the remaining rows.
            e.Row.ClearErrors();
        }

        /// <summary>
        /// DataGridView初期設定
        /// </summary>
        private void Dgv_Ini()
        {
            // DataGridViewのフォント設定
            dataGridViewEx1.DefaultCellStyle.Font = new System.Drawing.Font("MS UI Gothic", 12);
            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("MS UI Gothic", 12);

            // フィールド名（和名）
            string[] Field = ClsDB.Field_JpName(dBName);

            // The grid's columns were generated from the table, so a grid index matches a table
            // column position.
            foreach (DataGridViewColumn v in dataGridViewEx1.Columns)
            {
                // rowid列は非表示
                if (v.Name == "rowid")
                {
                    // rowid stays bound but hidden, and takes no entry from Field.
                    v.Visible = false;
                    continue;
                }

                // ヘッダテキストセンタリング
                v.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;

                // Field has no entry for rowid, so with rowid at index 0 every other index shifts
                // down by one. For example, the column at index 2 takes Field[1].
                if (dataTable.Columns.Contains("rowid"))
                {
                    // 和名が登録されていない列は数えない
                    v.HeaderText = Field[v.Index - 1];
                }
                else
                {
                    v.HeaderText = Field[v.Index];
                }

                // 並び替え禁止
                v.SortMode = DataGridViewColumnSortMode.NotSortable;

                // 列の並び位置
                switch (v.ValueType.Name)
                {
                    // Alignment follows the name of the column's value type: integers right,
                    // booleans centred, and text or anything else left.
                    case "Int32":
                    case "Int64":
                        v.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;

                    case "String":
                        v.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;

                    case "Boolean":
                        v.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;

                    default:
                        v.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }

                // 特定の列のみ設定

                switch (v.Index)
                {
                    // Widths go by grid index, which counts the hidden rowid column when it is
                    // present. Index 2 stretches to fill the remaining width.
                    case 0:     // No
                        v.Width = 80;
                        break;

                    case 1:     // 名前
                        v.Width = 100;
                        break;

                    case 2:     // 備考
                        v.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                        break;

                    default:
                        v.Width = 100;
                        break;
                }
            }
            // Mono leaves the current cell, already being edited, on the hidden rowid, where a key typed at once would
            // change the row's key; the first shown cell is made current, as on Windows.
            dataGridViewEx1.CurrentCell = dataGridViewEx1[1, 0];   // cell 0 is the hidden rowid
        }

        /// <summary>
        /// 行番号を描画する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // 行ヘッダセルに行番号を表示する
            // e.Graphicsを使い、RowHeaders列に描画する
            Rectangle rect = e.RowBounds;
            // With the designer's RowHeadersWidth of 65, the number is drawn right-aligned in a
            // 47-pixel strip from the row's left edge. RowIndex is zero-based, so the first row
            // shows 1.
            rect.Width = ((DataGridView)sender).RowHeadersWidth - 18;

            TextRenderer.DrawText(e.Graphics,
                (e.RowIndex + 1).ToString(),
                e.InheritedRowStyle.Font ?? ((DataGridView)sender).Font,   // Mono leaves the inherited font unset
                rect,
                e.InheritedRowStyle.ForeColor,
                TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }

        /// <summary>
        /// CellValueChangedイベントハンドラ。
        /// CurrentCellのValueをコピーする。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridViewEx1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            //ドラッグしているとき、ドラッグ開始セル以外は飛ばす
            if (dataGridViewEx1.SelectedCells.Count <= 1)
            {
                // This is a multi-cell fill. With more than one cell selected, the value just
                // committed in the current cell is copied to the other selected cells of the same
                // kind. With a single cell selected, nothing more happens.
                return;
            }
            //rowid列は飛ばす
            if (e.ColumnIndex <= 0)
            {
                return;
            }

            //文字列の場合
            if (dataGridViewEx1.CurrentCell is DataGridViewTextBoxCell)
            {
                // Detached while it writes, so the copies it makes do not each re-run this fill,
                // then attached again afterwards. Example: select three cells in a text column and
                // type "abc" into the current one, and all three hold "abc".
                dataGridViewEx1.CellValueChanged -= new System.Windows.Forms.DataGridViewCellEventHandler(dataGridViewEx1_CellValueChanged);

                foreach (DataGridViewCell c in dataGridViewEx1.SelectedCells)
                {
                    if (c is DataGridViewTextBoxCell &&
                        c.ColumnIndex > 0 &&
                        dataGridViewEx1.CurrentCell != c)
                    {
                        // A blank current value clears the other selected text cells to DBNull.
                        if (dataGridViewEx1.CurrentCell.Value == DBNull.Value)
                        {
                            if (c.Value != DBNull.Value)
                            {
                                c.Value = DBNull.Value;
                            }
                        }
                        else if (c.Value != dataGridViewEx1.CurrentCell.Value)
                        {
                            c.Value = dataGridViewEx1.CurrentCell.Value;
                        }
                    }
                }
                dataGridViewEx1.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(dataGridViewEx1_CellValueChanged);
            }
            //ブリアンの場合
            else if (dataGridViewEx1.CurrentCell is DataGridViewCheckBoxCell)
            {
                dataGridViewEx1.CellValueChanged -= new System.Windows.Forms.DataGridViewCellEventHandler(dataGridViewEx1_CellValueChanged);

                foreach (DataGridViewCell c in dataGridViewEx1.SelectedCells)
                {
                    if (c is DataGridViewCheckBoxCell &&
                        c.ColumnIndex > 0 &&
                        dataGridViewEx1.CurrentCell != c)
                    {
                        // For check boxes, a DBNull current value is spread as false rather than
                        // DBNull.
                        if (dataGridViewEx1.CurrentCell.Value == DBNull.Value)
                        {
                            if (c.Value.ToString() != "False")
                            {
                                c.Value = false;
                            }
                        }
                        else if (c.Value != dataGridViewEx1.CurrentCell.Value)
                        {
                            c.Value = dataGridViewEx1.CurrentCell.Value;
                        }
                    }
                }
                dataGridViewEx1.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(dataGridViewEx1_CellValueChanged);
            }
        }

        /// <summary>
        /// 確定ボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void Cmd_Enter_Click(object sender, EventArgs e)
        {
            // dataGridViewにフォーカスを戻す
            Validate();
            dataGridViewEx1.EndEditRow();

            // Re-run so the save decision uses errors for the rows as they stand now, after
            // Validate and EndEditRow.
            Error_Chk();

            if (dataTable.HasErrors)
            {
                // Saving is refused while any row has an error. The grid moves to the first such
                // row before the message appears.
                Select_Error_Column();

                MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                return;
            }

            await DB_Update();
        }

        /// <summary>
        /// 変更をDBに記録する
        /// </summary>
        /// <returns></returns>
        private async Task DB_Update()
        {
            // GetChanges returns null when no row is Added, Modified or Deleted, as right after
            // loading or after a successful save.
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // Only the changed rows are passed. On success, AcceptChanges makes them Unchanged and
            // drops deleted rows. On failure the changes stay pending, so a later save can try
            // again.
            if (await ClsDataMasterDB.DB_Proc(dBName, dataTable.GetChanges()) == true)
            {
                // 行状態を全てクリア
                dataTable.AcceptChanges();

                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// 閉じるボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void Cmd_Close_Click(object sender, EventArgs e)
        {
            // dataGridViewにフォーカスを戻す
            Validate();

            // Closes without asking when nothing has changed and no row has an error.
            if (dataTable.HasErrors == false && dataTable.GetChanges() == null)
            {
                this.Close();
                return;
            }

            // With errors the changes cannot be saved, so the only choices are to discard them or
            // stay. No is the default button.
            if (dataTable.HasErrors == true)
            {
                Select_Error_Column();

                if (MessageBox.Show("データの変更がありますが、データエラーのため登録できません。\n\nデータを破棄して終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    // エラーのためRejectChanges
                    dataTable.RejectChanges();
                    // Changes were rejected just before, so FormMaster_FormClosing finds none and
                    // closes without a second prompt.
                    this.Close();
                }
                return;
            }

            var v = MessageBox.Show("データの変更がありますが、登録されていません。\n\n登録して終了しますか？"
                                    , "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);

            // Cancel is the default button, and choosing it leaves the form open with its changes.
            if (v == DialogResult.Cancel)
            {
                return;
            }
            else if (v == DialogResult.Yes)
            {
                // The form closes even if DB_Update reports failure. The changes are then still
                // pending, so FormMaster_FormClosing asks once more.
                await DB_Update();

                this.Close();
                return;
            }

            // Noの場合
            dataTable.RejectChanges();
            // Changes were rejected just before, so FormMaster_FormClosing finds none and closes
            // without a second prompt.
            this.Close();
            return;
        }

        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (dataTable.GetChanges() == null)
            {
                return;
            }

            // The count is the number of rows in the change copy, so a row edited in several
            // columns counts once. For example, two edited rows and one new row give 3.
            // RejectChanges removes added rows and restores edited and deleted ones.
            if (MessageBox.Show(dataTable.GetChanges().Rows.Count + "件の変更があります。\n\nすべての変更を、登録前の状態に戻します。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // 行状態を全てクリア
                dataTable.RejectChanges();
            }
        }

        /// <summary>
        /// セルが編集状態になりそうなタイミングでキャンセル可能なイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridViewEx1_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            // 文字列なので編集可能に
            e.Cancel = false;
        }

        /// <summary>
        /// 行削除
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            if (bindingSource?.Current == null)
            {
                return;
            }

            var rowst = ((DataRowView)bindingSource.Current).Row.RowState;

            // Rows never saved (Detached or Added) are dropped without asking, since removing them
            // leaves nothing to send to the database.
            if (rowst == DataRowState.Detached || rowst == DataRowState.Added)
            {
                bindingSource.RemoveCurrent();
                // Called directly to set the delete button for whichever row is current after the
                // removal.
                BindingSource_CurrentChanged(bindingSource, null);

                return;
            }

            // 本カラムで行削除
            if (MessageBox.Show("削除します。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // A saved row is only marked Deleted here. The deletion reaches the database
                // through DB_Update on the next save, and the cancel button can still restore it.
                bindingSource.RemoveCurrent();
                BindingSource_CurrentChanged(bindingSource, null);
            }
            else
            {
                return;
            }
        }

        /// <summary>
        /// エラー列を選択状態にする
        /// </summary>
        private void Select_Error_Column()
        {
            DataGridView dataGridView = dataGridViewEx1;

            if (dataGridView.Rows.Count == 0)
            {
                return;
            }

            // Only the first row with non-blank error text is selected. Later errors are reached
            // on the next save or close attempt, once this one is fixed.
            foreach (DataGridViewRow dataGridViewRow in dataGridView.Rows)
            {
                if (!string.IsNullOrWhiteSpace(dataGridViewRow.ErrorText))
                {
                    //CurrentCell設定
                    dataGridViewEx1.CurrentCell = dataGridViewRow.Cells[1];   // cell 0 is the hidden rowid

                    //●表示位置を、CurrentCellの位置に合わせている
                    dataGridViewEx1.FirstDisplayedScrollingRowIndex = dataGridViewEx1.CurrentCell.RowIndex;

                    //●CurrentCellをSelectする
                    dataGridViewEx1.Select();

                    break;
                }
            }
        }

        /// <summary>
        /// テキストボックスの書式設定を行う
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridViewEx1_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            // Only text cells are adjusted: column 1 gets the IME turned off, and every other
            // column starts in hiragana input.
            if (e.Control is DataGridViewTextBoxEditingControl)
            {
                DataGridView dgv = (DataGridView)sender;
                DataGridViewTextBoxEditingControl control = (DataGridViewTextBoxEditingControl)e.Control;

                //使用されているCellEditの種類に応じてキャスト
                if (dgv.CurrentCell.ColumnIndex == 1) //編集中の列が1列目の場合
                {
                    // 半角キーを押上げても確定しない
                    control.ImeMode = ImeMode.Disable;
                }
                else
                {
                    // 半角キーを押上げたら確定するかどうか様子見
                    control.ImeMode = ImeMode.Hiragana;
                }
            }
        }

        private void dataGridViewEx1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Errors not tied to a column are let through with e.Cancel cleared.
            if (e.ColumnIndex < 0)
            {
                e.Cancel = false;
                return;
            }

            // What happens to a value the column cannot hold depends on the focused control. With
            // the delete button focused, e.Cancel is cleared. With the close button focused, every
            // pending change is discarded first. Otherwise e.Cancel is set and the user is told
            // the format is invalid.
            if (ActiveControl.Equals(Cmd_Delete))
            {
                e.Cancel = false;
            }
            else if (ActiveControl.Equals(Cmd_Close))
            {
                dataTable.RejectChanges();
                e.Cancel = false;
            }
            else
            {
                e.Cancel = true;
                Cmd_Delete.Enabled = true;
                MessageBox.Show("入力できないデータ形式です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void dataGridViewEx1_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // データビューの内容確定
            if (dataGridViewEx1.IsCurrentCellDirty == true)
            {
                // When the current cell holds an uncommitted edit, the binding source's current
                // item edit is ended as the cell is validated.
                bindingSource.EndEdit();
            }
        }

        private void FormMaster_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Runs for every close, including the window's close box and the Close calls in
            // Cmd_Close_Click. Setting Cancel keeps the form open.
            Validate();

            if (dataTable.GetChanges() != null)
            {
                if (MessageBox.Show("データの変更がありますが、登録されていません。\n\n終了しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
            }
        }

        private void FormMaster_Shown(object sender, EventArgs e)
        {
            // Puts focus on the grid when the window first appears. The async load may still be
            // awaiting the data at this point.
            dataGridViewEx1.Select();
        }
    }
}
