/*
 * Edits each staff member's commute register of five sections, each with route, distance, commute
 * method, pass and amount. The grid lists staff from 職員台帳, and picking one makes Syokuin_Changed
 * filter the register binding to that member's row, adding a blank row if there is none. All edits
 * pile up in one shared table until 登録 hands it to ClsTuukinDB.DB_Proc with the untouched new rows
 * left out. Load must bind the controls before it hooks the staff selection and shows the first
 * member, and closing asks before dropping unsaved edits.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Windows.Forms;
using PrjStaff2.Ctl;
using PrjStaff2.DB;

namespace PrjStaff2.Tuukin
{
    /// <summary>
    /// 通勤台帳の登録（区間1～5）
    /// </summary>
    public class FormTuukin : Form
    {
        /// <summary>
        /// Staff list read once on Load; only the grid shows it, in the order set by the sort
        /// below.
        /// </summary>
        private DataTable dataTable_Syokuin;
        /// <summary>
        /// The whole commute register. Changing staff only changes the filter, so edits to several
        /// staff members stay here together until they are registered or dropped.
        /// </summary>
        private DataTable dataTable;
        private BindingSource bindingSource_Syokuin = new BindingSource();
        /// <summary>
        /// All twenty-five section controls bind to this source, and its Filter leaves one staff
        /// row current.
        /// </summary>
        private BindingSource bindingSource = new BindingSource();

        public FormTuukin()
        {
            InitializeComponent();
        }

        private void FormTuukin_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            dataTable_Syokuin = ClsDB.SelectDB(DBName.職員台帳);
            bindingSource_Syokuin.DataSource = dataTable_Syokuin;
            bindingSource_Syokuin.Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC";
            dataGridViewEx1.DataSource = bindingSource_Syokuin;
            // Only the number, title and name columns stay visible, and header clicks cannot
            // re-sort, so the list keeps the sort set above.
            foreach (DataGridViewColumn col in dataGridViewEx1.Columns)
            {
                col.Visible = col.Name == "SyokuinID" || col.Name == "SyokuMei" || col.Name == "SyokuinName";
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            dataGridViewEx1.Columns["SyokuinID"].HeaderText = "職員番号";
            dataGridViewEx1.Columns["SyokuMei"].HeaderText = "職　名";
            dataGridViewEx1.Columns["SyokuinName"].HeaderText = "職員名";
            dataGridViewEx1.Columns["SyokuinName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            dataTable = ClsDB.SelectDB(DBName.通勤台帳);
            bindingSource.DataSource = dataTable;
            // Method names sorted by ID fill every method combo and pass names fill every pass
            // combo. The binding is on Text, so a value typed outside these lists is kept too.
            string[] tuukin = ClsDB.SelectDB(DBName.通勤, "ID").AsEnumerable().Select(r => r["Tuukin"].ToString()).ToArray();
            string[] teiki = ClsDB.SelectDB(DBName.定期券).AsEnumerable().Select(r => r["Name"].ToString()).ToArray();
            // Controls are found by name, so the designer names and the Kukan1 to Kingaku5 column
            // names must match for i from 1 to 5; a missing control gives null and Bind throws.
            for (int i = 1; i <= 5; i++)
            {
                Bind(Controls["tb_Kukan" + i], "Kukan" + i);
                Bind(Controls["tb_Kyori" + i], "Kyori" + i);
                Bind(Controls["cmb_Tuukin" + i], "Tuukin" + i);
                Bind(Controls["cmb_Teiki" + i], "Teiki" + i);
                Bind(Controls["tb_Kingaku" + i], "Kingaku" + i);
                ((ComboBox)Controls["cmb_Tuukin" + i]).Items.AddRange(tuukin);
                ((ComboBox)Controls["cmb_Teiki" + i]).Items.AddRange(teiki);
            }
            // The staff source already had a current row before this handler was attached, so the
            // explicit call shows the first member.
            bindingSource_Syokuin.CurrentChanged += (s, ev) => Syokuin_Changed();
            Syokuin_Changed();
        }

        /// <summary>
        /// formattingEnabled with DBNull.Value as the null value writes DBNull when a box is
        /// emptied, and NullValue shows DBNull as empty text; OnPropertyChanged writes every
        /// keystroke to the row.
        /// </summary>
        private void Bind(Control control, string column)
        {
            // Monoはコンストラクターの書式設定の指定を捨てる（数値でない文字や空欄で例外、空欄なら後の欄に前の職員の値が残る）
            control.DataBindings.Add(new Binding("Text", bindingSource, column, true, DataSourceUpdateMode.OnPropertyChanged, DBNull.Value) { NullValue = "", FormattingEnabled = true });
        }

        /// <summary>
        /// 選んだ職員の通勤台帳を表示する。まだ無ければ行を作る（値が無いまま登録すると作らない）
        /// </summary>
        private void Syokuin_Changed()
        {
            // Commits the edit of the member being left before the filter moves off that row.
            bindingSource.EndEdit();
            if (bindingSource_Syokuin.Current == null)
            {
                // With no staff selected, the filter is on an empty ID.
                bindingSource.Filter = "SyokuinID = ''";
                return;
            }
            string id = ((DataRowView)bindingSource_Syokuin.Current)["SyokuinID"].ToString();
            // Deleted rows are skipped because their values cannot be read, so a member whose row
            // was deleted gets a new blank row. Example: picking A01 with no row adds an Added row
            // holding only SyokuinID A01.
            if (!dataTable.AsEnumerable().Any(r => r.RowState != DataRowState.Deleted && r["SyokuinID"].ToString() == id))
            {
                DataRow row = dataTable.NewRow();
                row["SyokuinID"] = id;
                dataTable.Rows.Add(row);
            }
            // Single quotes are doubled for the filter expression, so O'N becomes 'O''N'.
            bindingSource.Filter = "SyokuinID = '" + id.Replace("'", "''") + "'";
        }

        /// <summary>
        /// 値の無い新しい行（登録しない行）
        /// </summary>
        public static DataRow[] Get_EmptyRows(DataTable dataTable)
        {
            // Only Added rows are checked. A row is empty when every column but SyokuinID gives ""
            // as text; DBNull does too, so a row typed into and then cleared also counts.
            return dataTable.Select("", "", DataViewRowState.Added)
                .Where(row => dataTable.Columns.Cast<DataColumn>().All(c => c.ColumnName == "SyokuinID" || row[c].ToString() == "")).ToArray();
        }

        /// <summary>
        /// 登録する変更があるか
        /// </summary>
        private bool Has_Changes()
        {
            SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(dataTable);
            DataTable changes = dataTable.GetChanges();
            // Counts the empty new rows among the changes. Example: three changed rows, two of
            // them blank new rows, gives 3 > 2 and true; two blank rows alone give 2 > 2 and
            // false.
            return changes != null && changes.Rows.Count > Get_EmptyRows(dataTable).Length;
        }

        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            // Commits the value being typed so the change check sees it.
            bindingSource.EndEdit();
            if (!Has_Changes())
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (ClsTuukinDB.DB_Proc(Without_EmptyRows()))
            {
                // After a save the blank rows are removed from the live table and AcceptChanges
                // marks every row Unchanged, so the next change check is false until a new edit.
                foreach (DataRow row in Get_EmptyRows(dataTable)) dataTable.Rows.Remove(row);
                dataTable.AcceptChanges();
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            // Runs whatever the outcome; after a save it adds a blank row again for the selected
            // member so the controls stay bound to a row.
            Syokuin_Changed();
        }

        /// <summary>
        /// 登録する行（値の無い新しい行を除いた写し）
        /// </summary>
        private DataTable Without_EmptyRows()
        {
            // Copy keeps row states and original values, so the copy carries the same Added,
            // Modified and Deleted rows minus the blank ones, and a failed save leaves the live
            // table as it was.
            DataTable copy = dataTable.Copy();
            foreach (DataRow row in Get_EmptyRows(copy)) copy.Rows.Remove(row);
            return copy;
        }

        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            if (bindingSource.Current == null) return;
            if (MessageBox.Show("この職員の通勤台帳を削除しますか。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // A row read from the database is marked Deleted and goes out with the next 登録; a
                // row added here is dropped at once.
                bindingSource.RemoveCurrent();
            }
        }

        private void Cmd_Print_Click(object sender, EventArgs e)
        {
            DataSet dataSet = new DataSet();
            // The print table comes from ClsTuukinDB.SelectDB, not from dataTable.
            dataSet.Tables.Add(ClsTuukinDB.SelectDB());
            using (FormTuukinPrint f = new FormTuukinPrint() { DataSet = dataSet })
            {
                f.ShowDialog();
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormTuukin_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Commits the value being typed so it counts as an unsaved change.
            bindingSource.EndEdit();
            if (Has_Changes() &&
                MessageBox.Show("登録されていないデータがあります。閉じますか。", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// KeyPreview is on, so F5 and F10 reach the form before the focused control; the handlers
        /// get null arguments, which they do not read.
        /// </summary>
        private void FormTuukin_KeyDown(object sender, KeyEventArgs e)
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

        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter without Ctrl or Alt moves focus like Tab, Shift+Enter moves back, and
            // returning true consumes the key.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private DataGridViewEx dataGridViewEx1;
        private Label lbl_Head1;
        private Label lbl_Head2;
        private Label lbl_Head3;
        private Label lbl_Head4;
        private Label lbl_Head5;
        private Label lbl_No1;
        private TextBox tb_Kukan1;
        private TextBox tb_Kyori1;
        private ComboBox cmb_Tuukin1;
        private ComboBox cmb_Teiki1;
        private TextBox tb_Kingaku1;
        private Label lbl_No2;
        private TextBox tb_Kukan2;
        private TextBox tb_Kyori2;
        private ComboBox cmb_Tuukin2;
        private ComboBox cmb_Teiki2;
        private TextBox tb_Kingaku2;
        private Label lbl_No3;
        private TextBox tb_Kukan3;
        private TextBox tb_Kyori3;
        private ComboBox cmb_Tuukin3;
        private ComboBox cmb_Teiki3;
        private TextBox tb_Kingaku3;
        private Label lbl_No4;
        private TextBox tb_Kukan4;
        private TextBox tb_Kyori4;
        private ComboBox cmb_Tuukin4;
        private ComboBox cmb_Teiki4;
        private TextBox tb_Kingaku4;
        private Label lbl_No5;
        private TextBox tb_Kukan5;
        private TextBox tb_Kyori5;
        private ComboBox cmb_Tuukin5;
        private ComboBox cmb_Teiki5;
        private TextBox tb_Kingaku5;
        private Button Cmd_Enter;
        private Button Cmd_Delete;
        private Button Cmd_Print;
        private Button Cmd_Close;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// TabIndex runs 2 to 26 across each section row from the top and then 30 to 33 over the
        /// buttons, so Enter moves through a section's fields in order.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "通勤台帳", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(1200, 36), TextAlign = ContentAlignment.MiddleCenter };
            dataGridViewEx1 = new DataGridViewEx() { Name = "dataGridViewEx1", Location = new Point(12, 60), Size = new Size(390, 470), TabIndex = 1, AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true, MultiSelect = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect };
            lbl_Head1 = new Label() { Name = "lbl_Head1", Text = "区　間", Location = new Point(420, 60), Size = new Size(300, 28), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lbl_Head2 = new Label() { Name = "lbl_Head2", Text = "距離(km)", Location = new Point(730, 60), Size = new Size(80, 28), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lbl_Head3 = new Label() { Name = "lbl_Head3", Text = "通勤方法", Location = new Point(820, 60), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lbl_Head4 = new Label() { Name = "lbl_Head4", Text = "定期券", Location = new Point(960, 60), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lbl_Head5 = new Label() { Name = "lbl_Head5", Text = "金　額", Location = new Point(1100, 60), Size = new Size(100, 28), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lbl_No1 = new Label() { Name = "lbl_No1", Text = "1", Location = new Point(370, 98), Size = new Size(40, 28), TextAlign = ContentAlignment.MiddleCenter };
            tb_Kukan1 = new TextBox() { Name = "tb_Kukan1", Location = new Point(420, 98), Size = new Size(300, 28), TabIndex = 2 };
            tb_Kyori1 = new TextBox() { Name = "tb_Kyori1", Location = new Point(730, 98), Size = new Size(80, 28), TabIndex = 3, TextAlign = HorizontalAlignment.Right };
            cmb_Tuukin1 = new ComboBox() { Name = "cmb_Tuukin1", Location = new Point(820, 98), Size = new Size(130, 28), TabIndex = 4 };
            cmb_Teiki1 = new ComboBox() { Name = "cmb_Teiki1", Location = new Point(960, 98), Size = new Size(130, 28), TabIndex = 5 };
            tb_Kingaku1 = new TextBox() { Name = "tb_Kingaku1", Location = new Point(1100, 98), Size = new Size(100, 28), TabIndex = 6, TextAlign = HorizontalAlignment.Right };
            lbl_No2 = new Label() { Name = "lbl_No2", Text = "2", Location = new Point(370, 136), Size = new Size(40, 28), TextAlign = ContentAlignment.MiddleCenter };
            tb_Kukan2 = new TextBox() { Name = "tb_Kukan2", Location = new Point(420, 136), Size = new Size(300, 28), TabIndex = 7 };
            tb_Kyori2 = new TextBox() { Name = "tb_Kyori2", Location = new Point(730, 136), Size = new Size(80, 28), TabIndex = 8, TextAlign = HorizontalAlignment.Right };
            cmb_Tuukin2 = new ComboBox() { Name = "cmb_Tuukin2", Location = new Point(820, 136), Size = new Size(130, 28), TabIndex = 9 };
            cmb_Teiki2 = new ComboBox() { Name = "cmb_Teiki2", Location = new Point(960, 136), Size = new Size(130, 28), TabIndex = 10 };
            tb_Kingaku2 = new TextBox() { Name = "tb_Kingaku2", Location = new Point(1100, 136), Size = new Size(100, 28), TabIndex = 11, TextAlign = HorizontalAlignment.Right };
            lbl_No3 = new Label() { Name = "lbl_No3", Text = "3", Location = new Point(370, 174), Size = new Size(40, 28), TextAlign = ContentAlignment.MiddleCenter };
            tb_Kukan3 = new TextBox() { Name = "tb_Kukan3", Location = new Point(420, 174), Size = new Size(300, 28), TabIndex = 12 };
            tb_Kyori3 = new TextBox() { Name = "tb_Kyori3", Location = new Point(730, 174), Size = new Size(80, 28), TabIndex = 13, TextAlign = HorizontalAlignment.Right };
            cmb_Tuukin3 = new ComboBox() { Name = "cmb_Tuukin3", Location = new Point(820, 174), Size = new Size(130, 28), TabIndex = 14 };
            cmb_Teiki3 = new ComboBox() { Name = "cmb_Teiki3", Location = new Point(960, 174), Size = new Size(130, 28), TabIndex = 15 };
            tb_Kingaku3 = new TextBox() { Name = "tb_Kingaku3", Location = new Point(1100, 174), Size = new Size(100, 28), TabIndex = 16, TextAlign = HorizontalAlignment.Right };
            lbl_No4 = new Label() { Name = "lbl_No4", Text = "4", Location = new Point(370, 212), Size = new Size(40, 28), TextAlign = ContentAlignment.MiddleCenter };
            tb_Kukan4 = new TextBox() { Name = "tb_Kukan4", Location = new Point(420, 212), Size = new Size(300, 28), TabIndex = 17 };
            tb_Kyori4 = new TextBox() { Name = "tb_Kyori4", Location = new Point(730, 212), Size = new Size(80, 28), TabIndex = 18, TextAlign = HorizontalAlignment.Right };
            cmb_Tuukin4 = new ComboBox() { Name = "cmb_Tuukin4", Location = new Point(820, 212), Size = new Size(130, 28), TabIndex = 19 };
            cmb_Teiki4 = new ComboBox() { Name = "cmb_Teiki4", Location = new Point(960, 212), Size = new Size(130, 28), TabIndex = 20 };
            tb_Kingaku4 = new TextBox() { Name = "tb_Kingaku4", Location = new Point(1100, 212), Size = new Size(100, 28), TabIndex = 21, TextAlign = HorizontalAlignment.Right };
            lbl_No5 = new Label() { Name = "lbl_No5", Text = "5", Location = new Point(370, 250), Size = new Size(40, 28), TextAlign = ContentAlignment.MiddleCenter };
            tb_Kukan5 = new TextBox() { Name = "tb_Kukan5", Location = new Point(420, 250), Size = new Size(300, 28), TabIndex = 22 };
            tb_Kyori5 = new TextBox() { Name = "tb_Kyori5", Location = new Point(730, 250), Size = new Size(80, 28), TabIndex = 23, TextAlign = HorizontalAlignment.Right };
            cmb_Tuukin5 = new ComboBox() { Name = "cmb_Tuukin5", Location = new Point(820, 250), Size = new Size(130, 28), TabIndex = 24 };
            cmb_Teiki5 = new ComboBox() { Name = "cmb_Teiki5", Location = new Point(960, 250), Size = new Size(130, 28), TabIndex = 25 };
            tb_Kingaku5 = new TextBox() { Name = "tb_Kingaku5", Location = new Point(1100, 250), Size = new Size(100, 28), TabIndex = 26, TextAlign = HorizontalAlignment.Right };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(580, 545), Size = new Size(150, 36), TabIndex = 30, UseVisualStyleBackColor = true };
            Cmd_Delete = new Button() { Name = "Cmd_Delete", Text = "削除", Location = new Point(740, 545), Size = new Size(150, 36), TabIndex = 31, UseVisualStyleBackColor = true };
            Cmd_Print = new Button() { Name = "Cmd_Print", Text = "印刷", Location = new Point(900, 545), Size = new Size(150, 36), TabIndex = 32, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(1060, 545), Size = new Size(150, 36), TabIndex = 33, UseVisualStyleBackColor = true };
            ((ISupportInitialize)dataGridViewEx1).BeginInit();
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Delete.Click += new EventHandler(Cmd_Delete_Click);
            Cmd_Print.Click += new EventHandler(Cmd_Print_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Print, Cmd_Delete, Cmd_Enter, lbl_Head1, lbl_Head2, lbl_Head3, lbl_Head4, lbl_Head5, lbl_No1, tb_Kukan1, tb_Kyori1, cmb_Tuukin1, cmb_Teiki1, tb_Kingaku1, lbl_No2, tb_Kukan2, tb_Kyori2, cmb_Tuukin2, cmb_Teiki2, tb_Kingaku2, lbl_No3, tb_Kukan3, tb_Kyori3, cmb_Tuukin3, cmb_Teiki3, tb_Kingaku3, lbl_No4, tb_Kukan4, tb_Kyori4, cmb_Tuukin4, cmb_Teiki4, tb_Kingaku4, lbl_No5, tb_Kukan5, tb_Kyori5, cmb_Tuukin5, cmb_Teiki5, tb_Kingaku5, dataGridViewEx1, lbl_Title });
            ((ISupportInitialize)dataGridViewEx1).EndInit();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(1224, 593);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormTuukin";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "通勤台帳";
            Load += new EventHandler(FormTuukin_Load);
            FormClosing += new FormClosingEventHandler(FormTuukin_FormClosing);
            KeyDown += new KeyEventHandler(FormTuukin_KeyDown);
            ResumeLayout(false);
        }
        #endregion
    }
}
