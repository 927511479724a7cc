namespace TalvaTia.BackUp
{
    partial class FormBackUp
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.tbDataFolder = new System.Windows.Forms.TextBox();
            this.tbBkUpFolder = new System.Windows.Forms.TextBox();
            this.CmdRefA = new System.Windows.Forms.Button();
            this.CmdRefB = new System.Windows.Forms.Button();
            this.CmdOK = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.folderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
            this.folderBrowserDialog2 = new System.Windows.Forms.FolderBrowserDialog();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 21);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(78, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "データフォルダー";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 84);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(100, 12);
            this.label2.TabIndex = 3;
            this.label2.Text = "バックアップフォルダー";
            // 
            // tbDataFolder
            // 
            this.tbDataFolder.Location = new System.Drawing.Point(14, 36);
            this.tbDataFolder.Name = "tbDataFolder";
            this.tbDataFolder.Size = new System.Drawing.Size(486, 19);
            this.tbDataFolder.TabIndex = 1;
            // 
            // tbBkUpFolder
            // 
            this.tbBkUpFolder.Location = new System.Drawing.Point(14, 99);
            this.tbBkUpFolder.Name = "tbBkUpFolder";
            this.tbBkUpFolder.Size = new System.Drawing.Size(486, 19);
            this.tbBkUpFolder.TabIndex = 4;
            // 
            // CmdRefA
            // 
            this.CmdRefA.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdRefA.Location = new System.Drawing.Point(425, 12);
            this.CmdRefA.Name = "CmdRefA";
            this.CmdRefA.Size = new System.Drawing.Size(75, 23);
            this.CmdRefA.TabIndex = 2;
            this.CmdRefA.Text = "参照";
            this.CmdRefA.UseVisualStyleBackColor = false;
            this.CmdRefA.Click += new System.EventHandler(this.CmdRefA_Click);
            // 
            // CmdRefB
            // 
            this.CmdRefB.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdRefB.Location = new System.Drawing.Point(425, 75);
            this.CmdRefB.Name = "CmdRefB";
            this.CmdRefB.Size = new System.Drawing.Size(75, 23);
            this.CmdRefB.TabIndex = 5;
            this.CmdRefB.Text = "参照";
            this.CmdRefB.UseVisualStyleBackColor = false;
            this.CmdRefB.Click += new System.EventHandler(this.CmdRefB_Click);
            // 
            // CmdOK
            // 
            this.CmdOK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdOK.Location = new System.Drawing.Point(333, 153);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(75, 35);
            this.CmdOK.TabIndex = 6;
            this.CmdOK.Text = "実行";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdEND.Location = new System.Drawing.Point(425, 153);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 35);
            this.CmdEND.TabIndex = 7;
            this.CmdEND.Text = "キャンセル";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(14, 124);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(486, 23);
            this.progressBar1.TabIndex = 8;
            // 
            // FormBackUp
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(512, 197);
            this.Controls.Add(this.progressBar1);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.CmdRefB);
            this.Controls.Add(this.tbBkUpFolder);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.CmdRefA);
            this.Controls.Add(this.tbDataFolder);
            this.Controls.Add(this.label1);
            this.Name = "FormBackUp";
            this.Text = "FormBackUp";
            this.Load += new System.EventHandler(this.FormBackUp_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox tbDataFolder;
        private System.Windows.Forms.Button CmdRefA;
        private System.Windows.Forms.Button CmdRefB;
        private System.Windows.Forms.TextBox tbBkUpFolder;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog1;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog2;
        private System.Windows.Forms.ProgressBar progressBar1;
    }
}
