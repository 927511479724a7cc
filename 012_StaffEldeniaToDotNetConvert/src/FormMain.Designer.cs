namespace StaffEldeniaToDotNetConvert
{
    partial class FormMain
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.CmdEnd = new System.Windows.Forms.Button();
            this.label29 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.CmdRef = new System.Windows.Forms.Button();
            this.lblPathFolder = new System.Windows.Forms.Label();
            this.CmdExe = new System.Windows.Forms.Button();
            this.folderDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.label30 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.dataGridView1 = new StaffEldeniaToDotNetConvert.DataGridViewEx();
            this.chkboxSelect = new System.Windows.Forms.CheckBox();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // CmdEnd
            // 
            this.CmdEnd.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEnd.Location = new System.Drawing.Point(566, 640);
            this.CmdEnd.Name = "CmdEnd";
            this.CmdEnd.Size = new System.Drawing.Size(97, 39);
            this.CmdEnd.TabIndex = 13;
            this.CmdEnd.Text = "終　了";
            this.CmdEnd.UseVisualStyleBackColor = true;
            this.CmdEnd.Click += new System.EventHandler(this.CmdEnd_Click);
            // 
            // label29
            // 
            this.label29.BackColor = System.Drawing.SystemColors.Info;
            this.label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label29.Location = new System.Drawing.Point(37, 627);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(640, 64);
            this.label29.TabIndex = 15;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.CmdRef);
            this.groupBox2.Controls.Add(this.lblPathFolder);
            this.groupBox2.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.groupBox2.Location = new System.Drawing.Point(38, 60);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(638, 75);
            this.groupBox2.TabIndex = 14;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "csvファイルパス選択";
            // 
            // CmdRef
            // 
            this.CmdRef.Location = new System.Drawing.Point(566, 21);
            this.CmdRef.Name = "CmdRef";
            this.CmdRef.Size = new System.Drawing.Size(60, 34);
            this.CmdRef.TabIndex = 3;
            this.CmdRef.Text = "参照";
            this.CmdRef.UseVisualStyleBackColor = true;
            this.CmdRef.Click += new System.EventHandler(this.CmdRef_Click);
            // 
            // lblPathFolder
            // 
            this.lblPathFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblPathFolder.Location = new System.Drawing.Point(14, 23);
            this.lblPathFolder.Name = "lblPathFolder";
            this.lblPathFolder.Size = new System.Drawing.Size(540, 30);
            this.lblPathFolder.TabIndex = 2;
            this.lblPathFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // CmdExe
            // 
            this.CmdExe.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdExe.Location = new System.Drawing.Point(44, 640);
            this.CmdExe.Name = "CmdExe";
            this.CmdExe.Size = new System.Drawing.Size(97, 39);
            this.CmdExe.TabIndex = 12;
            this.CmdExe.Text = "実　行";
            this.CmdExe.UseVisualStyleBackColor = true;
            this.CmdExe.Click += new System.EventHandler(this.CmdExe_Click);
            // 
            // folderDialog
            // 
            this.folderDialog.Description = "csvデータの保存フォルダを指定してください。";
            // 
            // label30
            // 
            this.label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label30.Font = new System.Drawing.Font("メイリオ", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label30.Location = new System.Drawing.Point(37, 528);
            this.label30.Name = "label30";
            this.label30.Padding = new System.Windows.Forms.Padding(3);
            this.label30.Size = new System.Drawing.Size(640, 95);
            this.label30.TabIndex = 16;
            this.label30.Text = "操作手順\r\n1.「参照」ボタンよりSchool PRO職員桐版から出力したcsvファイルを保存したフォ" +
    "ルダを選択します。\r\n2.変換したい対象データにチェックを入れます。\r\n※取り込むcsvのファ" +
    "イル名が既定のファイル名と異なる場合はファイル名入力ボックスより変更します。\r\n3.「実行」" +
    "ボタンをクリックします。\r\n";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.White;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.label1.Location = new System.Drawing.Point(28, 10);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(650, 41);
            this.label1.TabIndex = 10;
            this.label1.Text = "School PRO職員桐版から.NET版にデータ変換を行います。";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.dataGridView1);
            this.groupBox1.Controls.Add(this.chkboxSelect);
            this.groupBox1.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.groupBox1.Location = new System.Drawing.Point(36, 141);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(641, 380);
            this.groupBox1.TabIndex = 11;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "変換対象選択";
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dataGridView1.Location = new System.Drawing.Point(3, 45);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.RowTemplate.Height = 21;
            this.dataGridView1.Size = new System.Drawing.Size(635, 332);
            this.dataGridView1.TabIndex = 33;

            this.chkboxSelect.AutoSize = true;
            this.chkboxSelect.Checked = true;
            this.chkboxSelect.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkboxSelect.Location = new System.Drawing.Point(12, 20);
            this.chkboxSelect.Name = "chkboxSelect";
            this.chkboxSelect.Size = new System.Drawing.Size(109, 19);
            this.chkboxSelect.TabIndex = 32;
            this.chkboxSelect.Text = "全選択/解除";
            this.chkboxSelect.UseVisualStyleBackColor = true;
            this.chkboxSelect.CheckedChanged += new System.EventHandler(this.chkboxSelect_CheckedChanged);
            // 
            // FormMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(707, 700);
            this.Controls.Add(this.CmdEnd);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.CmdExe);

            this.Controls.Add(this.label30);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label29);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "FormMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "School PRO職員桐コンバート ";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.groupBox2.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Button CmdEnd;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button CmdRef;
        private System.Windows.Forms.Label lblPathFolder;
        private System.Windows.Forms.Button CmdExe;
        private System.Windows.Forms.FolderBrowserDialog folderDialog;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.CheckBox chkboxSelect;
        private DataGridViewEx dataGridView1;
    }
}
