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
    /// 児童手当支給額（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormJidouteategaku : Form
    {
        private DataTable dataTable;

        public FormJidouteategaku()
        {
            InitializeComponent();
        }

        private void FormJidouteategaku_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            Data_Ini();
        }

        /// <summary>
        /// データ読込
        /// </summary>
        private void Data_Ini()
        {
            dataTable = ClsDB.SelectDB_RowID(DBName.児童手当額);
            if (dataTable.Rows.Count == 0)
            {
                dataTable.Rows.Add(dataTable.NewRow());
            }
            DataRow row = dataTable.Rows[0];
            tb_Gaku1.Text = row["Gaku1"].ToString();
            tb_Gaku2.Text = row["Gaku2"].ToString();
            tb_Gaku3.Text = row["Gaku3"].ToString();
            tb_Gaku4.Text = row["Gaku4"].ToString();
            tb_Gaku5.Text = row["Gaku5"].ToString();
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
            if (!Set_Value(row, "Gaku1", tb_Gaku1, true)) return;
            if (!Set_Value(row, "Gaku2", tb_Gaku2, true)) return;
            if (!Set_Value(row, "Gaku3", tb_Gaku3, true)) return;
            if (!Set_Value(row, "Gaku4", tb_Gaku4, true)) return;
            if (!Set_Value(row, "Gaku5", tb_Gaku5, true)) return;
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (ClsKinmuseirisyaDB.DB_Proc(DBName.児童手当額, dataTable))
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

        private void FormJidouteategaku_KeyDown(object sender, KeyEventArgs e)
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
        private Label lbl_Gaku1;
        private TextBox tb_Gaku1;
        private Label lbl_Gaku2;
        private TextBox tb_Gaku2;
        private Label lbl_Gaku3;
        private TextBox tb_Gaku3;
        private Label lbl_Gaku4;
        private TextBox tb_Gaku4;
        private Label lbl_Gaku5;
        private TextBox tb_Gaku5;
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
            lbl_Title = new Label() { Name = "lbl_Title", Text = "児童手当支給額", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(20, 12), Size = new Size(500, 36), TextAlign = ContentAlignment.MiddleCenter };
            lbl_Gaku1 = new Label() { Name = "lbl_Gaku1", Text = "３歳未満", Location = new Point(20, 70), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gaku1 = new TextBox() { Name = "tb_Gaku1", Location = new Point(290, 70), Size = new Size(120, 28), TabIndex = 1, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            lbl_Gaku2 = new Label() { Name = "lbl_Gaku2", Text = "３歳以上小学校修了前", Location = new Point(20, 110), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gaku2 = new TextBox() { Name = "tb_Gaku2", Location = new Point(290, 110), Size = new Size(120, 28), TabIndex = 2, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            lbl_Gaku3 = new Label() { Name = "lbl_Gaku3", Text = "同上 第３子以降", Location = new Point(20, 150), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gaku3 = new TextBox() { Name = "tb_Gaku3", Location = new Point(290, 150), Size = new Size(120, 28), TabIndex = 3, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            lbl_Gaku4 = new Label() { Name = "lbl_Gaku4", Text = "中学生", Location = new Point(20, 190), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gaku4 = new TextBox() { Name = "tb_Gaku4", Location = new Point(290, 190), Size = new Size(120, 28), TabIndex = 4, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            lbl_Gaku5 = new Label() { Name = "lbl_Gaku5", Text = "所得制限額以上（特例給付）", Location = new Point(20, 230), Size = new Size(260, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gaku5 = new TextBox() { Name = "tb_Gaku5", Location = new Point(290, 230), Size = new Size(120, 28), TabIndex = 5, TextAlign = HorizontalAlignment.Right, ImeMode = ImeMode.Disable };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(180, 290), Size = new Size(150, 36), TabIndex = 6, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(370, 290), Size = new Size(150, 36), TabIndex = 7, UseVisualStyleBackColor = true };
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Enter, lbl_Gaku1, tb_Gaku1, lbl_Gaku2, tb_Gaku2, lbl_Gaku3, tb_Gaku3, lbl_Gaku4, tb_Gaku4, lbl_Gaku5, tb_Gaku5, lbl_Title });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(540, 350);
            Font = new Font("MS UI Gothic", 12F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormJidouteategaku";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "児童手当支給額";
            Load += new EventHandler(FormJidouteategaku_Load);
            KeyDown += new KeyEventHandler(FormJidouteategaku_KeyDown);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
}
