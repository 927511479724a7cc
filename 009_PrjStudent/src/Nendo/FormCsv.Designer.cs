namespace PrjStudent.Nendo
{
    partial class FormCsv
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

        #region Windows フォーム デザイナーで生成されたコード

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormCsv));
            this.CmbOTbl = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.LblOPath = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.CmdEXE = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // CmbOTbl
            // 
            this.CmbOTbl.BackColor = System.Drawing.Color.FromArgb(255, 255, 192);
            this.CmbOTbl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbOTbl.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.CmbOTbl.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmbOTbl.FormattingEnabled = true;
            this.CmbOTbl.Location = new System.Drawing.Point(244, 234);
            this.CmbOTbl.Name = "CmbOTbl";
            this.CmbOTbl.Size = new System.Drawing.Size(374, 23);
            this.CmbOTbl.TabIndex = 0;
            this.CmbOTbl.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Navy;
            this.label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(188, 277);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(126, 20);
            this.label1.TabIndex = 2;
            this.label1.Text = "ファイル保存先";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Navy;
            this.label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(188, 207);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(126, 20);
            this.label2.TabIndex = 3;
            this.label2.Text = "出力データ";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // LblOPath
            // 
            this.LblOPath.BackColor = System.Drawing.Color.FromArgb(255, 255, 192);
            this.LblOPath.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.LblOPath.Location = new System.Drawing.Point(241, 304);
            this.LblOPath.Name = "LblOPath";
            this.LblOPath.Size = new System.Drawing.Size(548, 23);
            this.LblOPath.TabIndex = 4;
            this.LblOPath.Text = "label3";
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(797, 304);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(23, 24);
            this.button1.TabIndex = 5;
            this.button1.Text = "...";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // CmdEXE
            // 
            this.CmdEXE.BackColor = System.Drawing.Color.FromArgb(128, 255, 128);
            this.CmdEXE.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEXE.Location = new System.Drawing.Point(609, 546);
            this.CmdEXE.Name = "CmdEXE";
            this.CmdEXE.Size = new System.Drawing.Size(160, 35);
            this.CmdEXE.TabIndex = 87;
            this.CmdEXE.Text = "実　行";
            this.CmdEXE.UseVisualStyleBackColor = true;
            this.CmdEXE.Click += new System.EventHandler(this.CmdEXE_Click);
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(255, 128, 128);
            this.CmdEND.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEND.Location = new System.Drawing.Point(792, 546);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(160, 35);
            this.CmdEND.TabIndex = 86;
            this.CmdEND.Text = "戻　る";
            this.CmdEND.UseVisualStyleBackColor = true;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(612, 543);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(160, 35);
            this.label21.TabIndex = 88;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(795, 543);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(160, 35);
            this.label22.TabIndex = 89;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.Navy;
            this.label3.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(158, 60);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(667, 30);
            this.label3.TabIndex = 90;
            this.label3.Text = "ＣＳＶ出力";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.White;
            this.label4.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.ForeColor = System.Drawing.Color.White;
            this.label4.Location = new System.Drawing.Point(161, 57);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(667, 30);
            this.label4.TabIndex = 91;
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label26
            // 
            this.label26.BackColor = System.Drawing.Color.RoyalBlue;
            this.label26.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label26.ForeColor = System.Drawing.Color.White;
            this.label26.Location = new System.Drawing.Point(164, 54);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(667, 30);
            this.label26.TabIndex = 92;
            this.label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label5
            // 
            this.label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label5.Location = new System.Drawing.Point(159, 175);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(672, 190);
            this.label5.TabIndex = 93;
            // 
            // FormCsv
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label26);
            this.Controls.Add(this.CmdEXE);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.LblOPath);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.CmbOTbl);
            this.Controls.Add(this.label5);
            this.ForeColor = System.Drawing.Color.Black;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormCsv";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "CSV出力";
            this.Load += new System.EventHandler(this.FormCsv_Load);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ComboBox CmbOTbl;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label LblOPath;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button CmdEXE;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label5;
    }
}
