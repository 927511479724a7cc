/*
 * A base form for tables that hold one row. Subclasses pass the table and a list of fields, and
 * the form builds one label and text box per field in that order. On load it reads the row, or
 * adds a blank one, and fills the boxes. On 登録 each box is parsed back into the row; only if
 * something changed is the table passed to ClsKinmuseirisyaDB.DB_Proc and then read again. F5 and
 * F10 stand for the two buttons, and Enter moves focus like Tab.
 */
using System;
using System.Data;
using System.Drawing;
using System.Security.Permissions;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    /// <summary>
    /// 1行だけのマスタの登録画面（登録はClsKinmuseirisyaDB.DB_Proc）。項目ごとにラベルと入力欄を並べる。
    /// </summary>
    public class FormOneRowMaster : Form
    {
        /// <summary>項目: 列名、見出し、数値かどうか</summary>
        protected struct Field
        {
            public string Column;
            public string Caption;
            public bool Number;
            public Field(string column, string caption, bool number) { Column = column; Caption = caption; Number = number; }
        }

        private readonly DBName dBName;
        private readonly Field[] fields;
        private readonly TextBox[] textBoxes;
        private DataTable dataTable;

        protected FormOneRowMaster(DBName dBName, string title, params Field[] fields)
        {
            this.dBName = dBName;
            this.fields = fields;
            // The array must exist before InitializeComponent, which fills it in field order.
            textBoxes = new TextBox[fields.Length];
            InitializeComponent(title);
        }

        private void FormOneRowMaster_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            Data_Ini();
        }

        /// <summary>
        /// データ読込
        /// </summary>
        private void Data_Ini()
        {
            dataTable = ClsDB.SelectDB_RowID(dBName);
            if (dataTable.Rows.Count == 0)
            {
                // An empty table gets one new row, so the boxes always have a row to read. Because
                // that row is in the Added state, the first 登録 always counts as a change.
                dataTable.Rows.Add(dataTable.NewRow());
            }
            DataRow row = dataTable.Rows[0];
            for (int i = 0; i < fields.Length; i++)
            {
                // DBNull shows as an empty box.
                textBoxes[i].Text = row[fields[i].Column].ToString();
            }
        }

        /// <summary>
        /// 入力値を行に入れる。数値でなければfalse
        /// </summary>
        private bool Set_Value(DataRow row, string column, TextBox textBox, bool number)
        {
            string text = textBox.Text.Trim();
            // A blank box stores DBNull, not zero or an empty string.
            object value = DBNull.Value;
            if (text != "")
            {
                // Numeric fields take only whole numbers in long range. Input such as 1.5 or abc
                // stops the save at that box; fields before it have already been written to the
                // row.
                if (number && !long.TryParse(text, out long n))
                {
                    MessageBox.Show("数値を入力してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    textBox.Focus();
                    return false;
                }
                value = number ? (object)long.Parse(text) : text;
            }
            // Comparing as text skips assigning an equal value, so an untouched row stays
            // Unchanged. For example, a stored 8 and the input 8 both give "8".
            if (row[column].ToString() != value.ToString())
            {
                row[column] = value;
            }
            return true;
        }

        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            DataRow row = dataTable.Rows[0];
            for (int i = 0; i < fields.Length; i++)
            {
                if (!Set_Value(row, fields[i].Column, textBoxes[i], fields[i].Number)) return;
            }
            // GetChanges gives null when no row has been added, edited or deleted.
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (ClsKinmuseirisyaDB.DB_Proc(dBName, dataTable))
            {
                // After a successful save the row is read again, so the boxes show what was stored
                // and the new table starts with no changes.
                Data_Ini();
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormOneRowMaster_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.F5:
                    // F5 and F10 reach this handler because the form sets KeyPreview. Both
                    // handlers ignore their arguments, so null is passed.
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
            // Enter without Ctrl or Alt moves to the next control, and Shift+Enter to the previous
            // one. The key is reported as handled, so the base handling never sees it.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        #region Designerで生成されたコード
        private Label lbl_Title;
        private Button Cmd_Enter;
        private Button Cmd_Close;

        /// <summary>
        /// Fields are placed 40 px apart from y 70, and the buttons go 20 px below the last field.
        /// For example, two fields put the buttons at y 170 and make the client 230 px high.
        /// Numeric boxes are narrower, right-aligned and have the IME off.
        /// </summary>
        private void InitializeComponent(string title)
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = title, BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(20, 12), Size = new Size(500, 36), TextAlign = ContentAlignment.MiddleCenter };
            Controls.Add(lbl_Title);
            int y = 70;
            for (int i = 0; i < fields.Length; i++, y += 40)
            {
                string column = fields[i].Column;
                Controls.Add(new Label() { Name = "lbl_" + column, Text = fields[i].Caption, Location = new Point(20, y), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight });
                textBoxes[i] = fields[i].Number
                    ? new TextBox() { Name = "tb_" + column, Location = new Point(290, y), Size = new Size(120, 28), TabIndex = i + 1, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable }
                    : new TextBox() { Name = "tb_" + column, Location = new Point(290, y), Size = new Size(220, 28), TabIndex = i + 1 };
                Controls.Add(textBoxes[i]);
            }
            y += 20;
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(180, y), Size = new Size(150, 36), TabIndex = fields.Length + 1, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(370, y), Size = new Size(150, 36), TabIndex = fields.Length + 2, UseVisualStyleBackColor = true };
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Enter });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(540, y + 60);
            Font = new Font("MS UI Gothic", 12F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = GetType().Name;
            StartPosition = FormStartPosition.CenterScreen;
            Text = title;
            Load += new EventHandler(FormOneRowMaster_Load);
            KeyDown += new KeyEventHandler(FormOneRowMaster_KeyDown);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
}
