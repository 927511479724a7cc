/*
 * Loads the class master into an editable grid and adds every distinct non-empty class found in
 * the student ledger that the master does not yet have. The grid is bound to the DataTable through
 * a DataView sorted by ID and a BindingSource, so edits land in the table's change tracking.
 * Saving sends only the pending changes to the database and then calls AcceptChanges on success.
 * Closing checks the same tracking to warn about unsaved edits. F5 and F10 reach the register and
 * close handlers because the form previews keys.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using PrjStudent.DB;

namespace PrjStudent.MasterToroku
{
    public partial class FormClassMaster : Form
    {
        #region フィールド変数
        /// <summary>
        /// Shared by the load, save and close handlers; its pending changes decide whether there is
        /// anything to register or to warn about.
        /// </summary>
        private DataTable dataTable;
        private DataView dataview;
        private System.Windows.Forms.BindingSource bindingSource = new System.Windows.Forms.BindingSource();
        #endregion

        public FormClassMaster()
        {
            InitializeComponent();
        }

        private void FormClassMaster_Load(object sender, EventArgs e)
        {
            //ShadowDLL使用して、ボタンに影をつける
            ClsFormCommon.Make_Shadow(this, Cmd_Enter, Color.CornflowerBlue);
            ClsFormCommon.Make_Shadow(this, Cmd_Close, Color.Salmon);

            //テーブルのスキーマ構造、作成
            ClsClassMasterDB clsClassMasterDB = new ClsClassMasterDB("");
            clsClassMasterDB.ClassMasterChk();

            //データグリッドビューにデータを紐付け。重要：紐付けしておくと修正したデータをDataTableに格納されるため便利。
            dataTable = clsClassMasterDB.SelectDB();
            dataadd(dataTable);

            // Marks the loaded rows and the ledger rows just added as unchanged, so opening the
            // form does not by itself count as an unsaved change at close.
            dataTable.AcceptChanges();

            dataview = new DataView(dataTable);
            // Keeps the grid ordered by ID, including the rows merged in from the ledger.
            dataview.Sort = "ID";
            bindingSource.DataSource = dataview;

            dataGridViewEx1.DataSource = bindingSource;
            // Must follow the DataSource assignment, because the grid's columns are generated from
            // the bound table and the loop in dgv_Colum_Ini finds none before binding.
            dgv_Colum_Ini();

        }

        /// <summary>
        /// マスタに生徒台帳のクラスごとを追加する。
        /// </summary>
        /// <param name="dataTable">追加先のクラスマスタ</param>
        private void dataadd(System.Data.DataTable dataTable)
        {
            DataTable dt = new DataTable();
            // GROUP BY returns each class value once, and the WHERE clause drops empty and NULL
            // classes.
            string sel = "SELECT Class FROM SeitoDaicyo WHERE (Not Class = '' And Not Class Is NULL) Group By Class";
            dt = DB.ClsDB.SelectDB_SQL(DBName.生徒台帳, sel);

            //マスタに登録してあるクラスをチェック
            foreach (DataRow row in dt.Rows)
            {
                // Single quotes are doubled for the filter expression, e.g. a class A'1 is
                // searched as 'A''1'; the row is added only when no master row has that ID.
                if (dataTable.Select("ID = '" + row[0].ToString().Replace("'", "''") + "'").Count() == 0)
                {
                    // Only the first column is set; the other columns take their column defaults.
                    dataTable.Rows.Add(new object[] { row[0]});
                }

            }
        }

        /// <summary>
        /// データグリッドのレイアウト初期化
        /// </summary>
        private void dgv_Colum_Ini()
        {
            dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12F);                      //ゴシック：MS UI Gothicシッポなし;ＭＳ Ｐゴシック

            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12F);          //ゴシック：MS UI Gothicシッポなし

            foreach (DataGridViewColumn column in dataGridViewEx1.Columns)
            {
                // Columns are styled by position, 0 being the class code and 1 the class name; any
                // further column only has sorting disabled below.
                switch (column.Index)
                {
                    case 0:                      //クラス
                        column.HeaderText = "クラス";
                        column.Width = 80;
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    case 1:                      //クラス名
                        column.HeaderText = "クラス名";
                        column.Width = 200;
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                }

                // Without header sorting, the grid stays in the DataView's ID order.
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
        }

        /// <summary>
        /// 各列放ったテキストボックスから入力する時、日本語入力モード化
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridViewEx1_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is DataGridViewTextBoxEditingControl)
            {
                DataGridView dgv = (DataGridView)sender;
                DataGridViewTextBoxEditingControl edt = (DataGridViewTextBoxEditingControl)e.Control;


                // Matched by the bound column name: the ID cell turns the IME off for direct
                // entry, and the Class cell turns it on for Japanese input; other columns keep
                // their IME setting.
                switch (dgv.CurrentCell.OwningColumn.Name)
                {
                    case "ID":                   //クラス
                        edt.ImeMode = ImeMode.Disable;
                        break;
                    case "Class":                   //クラス名
                        edt.ImeMode = ImeMode.On;
                        break;
                }
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            // GetChanges returns null when no row has been added, modified or deleted since the
            // last AcceptChanges.
            if (dataTable.GetChanges() == null)
            {
                this.Close();
            }
            else
            {
                // Button3 is Cancel, so pressing Enter on the dialog keeps the form open.
                DialogResult res = MessageBox.Show("データの変更がありますが、登録されていません。\n\n登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);

                switch (res)
                {
                    case DialogResult.Yes:
                        DB_Update();
                        // DB_Update accepts the changes only when the save succeeds, so after a
                        // failure changes remain and the form stays open.
                        if (dataTable.GetChanges() == null)
                        {
                            this.Close();
                        }
                        break;
                    case DialogResult.No:
                        this.Close();
                        break;
                    case DialogResult.Cancel:
                        break;
                }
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
            }
            else
            {
                ClsClassMasterDB clsClassMasterDB = new ClsClassMasterDB("");
                // Only the copy of the changed rows is sent; the table is reset afterwards only if
                // the call reports success.
                bool updDB = clsClassMasterDB.DB_Update(dataTable.GetChanges());

                if (updDB)
                {
                    dataTable.AcceptChanges();
                    MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        private void FormSotugyouKubun_Input_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.F5:           //F5:登録
                    // The handlers ignore their arguments, so null is passed.
                    Cmd_Enter_Click(null, null);
                    break;

                case Keys.F10:           //F10:終了
                    Cmd_Close_Click(null, null);
                    break;
            }
        }

        private void dataGridViewEx1_RowValidating(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Rows the user has not edited are never blocked or removed.
            if( !dataGridViewEx1.IsCurrentRowDirty)
            {
                return;
            }

            // A row left with both cells blank, such as a started new row, is dropped rather than
            // saved.
            if (dataGridViewEx1[0, e.RowIndex].Value == DBNull.Value && dataGridViewEx1[1, e.RowIndex].Value == DBNull.Value)
            {
                bindingSource.RemoveCurrent();
            }
            else if( dataGridViewEx1[0, e.RowIndex].Value == DBNull.Value)
            {
                dataGridViewEx1.CurrentCell = dataGridViewEx1[0, e.RowIndex];
                // Cancelling keeps the user on this row, with the current cell moved to the
                // missing value.
                e.Cancel = true;
            }
            else if (dataGridViewEx1[1, e.RowIndex].Value == DBNull.Value)
            {
                dataGridViewEx1.CurrentCell = dataGridViewEx1[1, e.RowIndex];
                e.Cancel = true;
            }
        }

        private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            Rectangle bounds = e.RowBounds;
            // Narrowed by 4 pixels to leave padding at the right edge of the row header.
            bounds.Width = ((DataGridView)sender).RowHeadersWidth - 4;
            // Row numbers are 1-based, so RowIndex 0 shows "1"; the grid's font is used when the
            // row style has none.
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), e.InheritedRowStyle.Font ?? ((DataGridView)sender).Font, bounds, e.InheritedRowStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }
    }
}
