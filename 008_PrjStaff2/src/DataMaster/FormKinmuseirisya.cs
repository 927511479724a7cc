using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Security.Permissions;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    /// <summary>
    /// 勤務整理者の登録（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormKinmuseirisya : Form
    {
        private DataTable dataTable;

        public FormKinmuseirisya()
        {
            InitializeComponent();
        }

        private void FormKinmuseirisya_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            Data_Ini();
        }

        /// <summary>
        /// データ読込
        /// </summary>
        private void Data_Ini()
        {
            dataTable = ClsDB.SelectDB_RowID(DBName.勤務整理者);
            if (dataTable.Rows.Count == 0)
            {
                dataTable.Rows.Add(dataTable.NewRow());
            }
            DataRow row = dataTable.Rows[0];
            tb_Name.Text = row["Name"].ToString();
        }

        /// <summary>
        /// 入力値を行に入れる。数値でなければfalse
        /// </summary>
        private bool Set_Value(DataRow row, string column, TextBox textBox, bool number)
        {
            string text = textBox.Text.Trim();
            object value = DBNull.Value;
            if (text != "")
            {
                if (number && !long.TryParse(text, out long n))
                {
                    MessageBox.Show("数値を入力してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    textBox.Focus();
                    return false;
                }
                value = number ? (object)long.Parse(text) : text;
            }
            if (row[column].ToString() != value.ToString())
            {
                row[column] = value;
            }
            return true;
        }

        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            DataRow row = dataTable.Rows[0];
            Set_Value(row, "Name", tb_Name, false);
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (ClsKinmuseirisyaDB.DB_Proc(DBName.勤務整理者, dataTable))
            {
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

        private void FormKinmuseirisya_KeyDown(object sender, KeyEventArgs e)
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
        private Label lbl_Name;
        private TextBox tb_Name;
        private Button Cmd_Enter;
        private Button Cmd_Close;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "勤務整理者の登録", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(20, 12), Size = new Size(500, 36), TextAlign = ContentAlignment.MiddleCenter };
            lbl_Name = new Label() { Name = "lbl_Name", Text = "勤務整理者名", Location = new Point(20, 70), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Name = new TextBox() { Name = "tb_Name", Location = new Point(290, 70), Size = new Size(220, 28), TabIndex = 1 };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(180, 130), Size = new Size(150, 36), TabIndex = 2, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(370, 130), Size = new Size(150, 36), TabIndex = 3, UseVisualStyleBackColor = true };
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Enter, lbl_Name, tb_Name, lbl_Title });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(540, 190);
            Font = new Font("MS UI Gothic", 12F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormKinmuseirisya";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "勤務整理者の登録";
            Load += new EventHandler(FormKinmuseirisya_Load);
            KeyDown += new KeyEventHandler(FormKinmuseirisya_KeyDown);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
}
