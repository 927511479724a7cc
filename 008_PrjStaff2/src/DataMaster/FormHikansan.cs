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
    /// 時間給の日換算（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormHikansan : Form
    {
        private DataTable dataTable;

        public FormHikansan()
        {
            InitializeComponent();
        }

        private void FormHikansan_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            Data_Ini();
        }

        /// <summary>
        /// データ読込
        /// </summary>
        private void Data_Ini()
        {
            dataTable = ClsDB.SelectDB_RowID(DBName.日換算);
            if (dataTable.Rows.Count == 0)
            {
                dataTable.Rows.Add(dataTable.NewRow());
            }
            DataRow row = dataTable.Rows[0];
            tb_Hour.Text = row["Hour"].ToString();
            tb_Minute.Text = row["Minute"].ToString();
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
            if (!Set_Value(row, "Hour", tb_Hour, true)) return;
            if (!Set_Value(row, "Minute", tb_Minute, true)) return;
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (ClsKinmuseirisyaDB.DB_Proc(DBName.日換算, dataTable))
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

        private void FormHikansan_KeyDown(object sender, KeyEventArgs e)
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
        private Label lbl_Hour;
        private TextBox tb_Hour;
        private Label lbl_Minute;
        private TextBox tb_Minute;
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
            lbl_Title = new Label() { Name = "lbl_Title", Text = "時間給の日換算", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(20, 12), Size = new Size(500, 36), TextAlign = ContentAlignment.MiddleCenter };
            lbl_Hour = new Label() { Name = "lbl_Hour", Text = "１日の勤務時間（時間）", Location = new Point(20, 70), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Hour = new TextBox() { Name = "tb_Hour", Location = new Point(290, 70), Size = new Size(120, 28), TabIndex = 1, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            lbl_Minute = new Label() { Name = "lbl_Minute", Text = "１日の勤務時間（分）", Location = new Point(20, 110), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Minute = new TextBox() { Name = "tb_Minute", Location = new Point(290, 110), Size = new Size(120, 28), TabIndex = 2, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(180, 170), Size = new Size(150, 36), TabIndex = 3, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(370, 170), Size = new Size(150, 36), TabIndex = 4, UseVisualStyleBackColor = true };
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Enter, lbl_Hour, tb_Hour, lbl_Minute, tb_Minute, lbl_Title });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(540, 230);
            Font = new Font("MS UI Gothic", 12F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormHikansan";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "時間給の日換算";
            Load += new EventHandler(FormHikansan_Load);
            KeyDown += new KeyEventHandler(FormHikansan_KeyDown);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
}
