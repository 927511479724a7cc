namespace FeeEldeniaToDotNetConvert
{
    partial class FormMain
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
            this.lblPathFolder = new System.Windows.Forms.Label();
            this.CmdRef = new System.Windows.Forms.Button();
            this.chkboxSelect = new System.Windows.Forms.CheckBox();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.CmdExe = new System.Windows.Forms.Button();
            this.CmdEnd = new System.Windows.Forms.Button();
            this.folderDialog = new System.Windows.Forms.FolderBrowserDialog();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            this.lblPathFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblPathFolder.Location = new System.Drawing.Point(12, 15);
            this.lblPathFolder.Size = new System.Drawing.Size(560, 24);
            this.CmdRef.Location = new System.Drawing.Point(582, 12);
            this.CmdRef.Size = new System.Drawing.Size(90, 30);
            this.CmdRef.Text = "参照";
            this.CmdRef.Click += new System.EventHandler(this.CmdRef_Click);
            this.chkboxSelect.AutoSize = true;
            this.chkboxSelect.Checked = true;
            this.chkboxSelect.Location = new System.Drawing.Point(12, 52);
            this.chkboxSelect.Text = "全選択/解除";
            this.chkboxSelect.CheckedChanged += new System.EventHandler(this.chkboxSelect_CheckedChanged);
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.Location = new System.Drawing.Point(12, 78);
            this.dataGridView1.RowHeadersWidth = 30;
            this.dataGridView1.Size = new System.Drawing.Size(660, 440);
            this.CmdExe.Location = new System.Drawing.Point(12, 530);
            this.CmdExe.Size = new System.Drawing.Size(110, 36);
            this.CmdExe.Text = "実　行";
            this.CmdExe.Click += new System.EventHandler(this.CmdExe_Click);
            this.CmdEnd.Location = new System.Drawing.Point(562, 530);
            this.CmdEnd.Size = new System.Drawing.Size(110, 36);
            this.CmdEnd.Text = "終　了";
            this.CmdEnd.Click += new System.EventHandler(this.CmdEnd_Click);
            this.ClientSize = new System.Drawing.Size(684, 578);
            this.Controls.Add(this.lblPathFolder);
            this.Controls.Add(this.CmdRef);
            this.Controls.Add(this.chkboxSelect);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.CmdExe);
            this.Controls.Add(this.CmdEnd);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "School PRO授業料桐コンバート";
            this.Load += new System.EventHandler(this.FormMain_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label lblPathFolder;
        private System.Windows.Forms.Button CmdRef;
        private System.Windows.Forms.CheckBox chkboxSelect;
        private System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.Button CmdExe;
        private System.Windows.Forms.Button CmdEnd;
        private System.Windows.Forms.FolderBrowserDialog folderDialog;
    }
}
