namespace KihonSettings
{
    partial class FormKihon
    {
        private System.ComponentModel.IContainer components = null;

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
            string[] captions = { "学校名", "略称", "校長名", "事務長名", "学校番号", "課程", "郵便番号", "住所", "電話番号", "FAX番号", "E-mail" };
            this.textBoxes = new System.Windows.Forms.TextBox[captions.Length];
            this.SuspendLayout();
            for (int i = 0; i < captions.Length; i++)
            {
                System.Windows.Forms.Label label = new System.Windows.Forms.Label();
                label.Location = new System.Drawing.Point(12, 15 + i * 30);
                label.Size = new System.Drawing.Size(90, 20);
                label.Text = captions[i];
                this.textBoxes[i] = new System.Windows.Forms.TextBox();
                this.textBoxes[i].Location = new System.Drawing.Point(110, 12 + i * 30);
                this.textBoxes[i].Size = new System.Drawing.Size(360, 23);
                this.Controls.Add(label);
                this.Controls.Add(this.textBoxes[i]);
            }
            this.lblMsg = new System.Windows.Forms.Label();
            this.CmdEnter = new System.Windows.Forms.Button();
            this.CmdClose = new System.Windows.Forms.Button();
            this.lblMsg.Location = new System.Drawing.Point(12, 360);
            this.lblMsg.Size = new System.Drawing.Size(240, 20);
            this.CmdEnter.Location = new System.Drawing.Point(270, 352);
            this.CmdEnter.Size = new System.Drawing.Size(95, 30);
            this.CmdEnter.Text = "登録";
            this.CmdEnter.Click += new System.EventHandler(this.CmdEnter_Click);
            this.CmdClose.Location = new System.Drawing.Point(375, 352);
            this.CmdClose.Size = new System.Drawing.Size(95, 30);
            this.CmdClose.Text = "終了";
            this.CmdClose.Click += new System.EventHandler(this.CmdClose_Click);
            this.ClientSize = new System.Drawing.Size(484, 395);
            this.Controls.Add(this.lblMsg);
            this.Controls.Add(this.CmdEnter);
            this.Controls.Add(this.CmdClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Text = "基本情報設定";
            this.Load += new System.EventHandler(this.FormKihon_Load);
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.TextBox[] textBoxes;
        internal System.Windows.Forms.Label lblMsg;
        private System.Windows.Forms.Button CmdEnter;
        private System.Windows.Forms.Button CmdClose;
    }
}
