namespace Converter
{
    partial class Form_Converter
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_Converter));
            this.tb_Filename_Old = new System.Windows.Forms.TextBox();
            this.tb_Filename_New = new System.Windows.Forms.TextBox();
            this.Cmd_Open_Old = new System.Windows.Forms.Button();
            this.Cmd_Open_New = new System.Windows.Forms.Button();
            this.Cmd_Convert = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripProgressBar1 = new System.Windows.Forms.ToolStripProgressBar();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.lbl_Title = new System.Windows.Forms.Label();
            this.Cmd_Cancel = new System.Windows.Forms.Button();
            this.Cmd_NewDB = new System.Windows.Forms.Button();
            this.Cmd_Close = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.tb_Folder = new System.Windows.Forms.TextBox();
            this.Cmd_Open_Folder = new System.Windows.Forms.Button();
            this.statusStrip1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tb_Filename_Old
            // 
            this.tb_Filename_Old.BackColor = System.Drawing.Color.White;
            this.tb_Filename_Old.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Filename_Old.Location = new System.Drawing.Point(208, 80);
            this.tb_Filename_Old.Name = "tb_Filename_Old";
            this.tb_Filename_Old.ReadOnly = true;
            this.tb_Filename_Old.Size = new System.Drawing.Size(462, 29);
            this.tb_Filename_Old.TabIndex = 2;
            // 
            // tb_Filename_New
            // 
            this.tb_Filename_New.BackColor = System.Drawing.Color.White;
            this.tb_Filename_New.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Filename_New.Location = new System.Drawing.Point(208, 124);
            this.tb_Filename_New.Name = "tb_Filename_New";
            this.tb_Filename_New.ReadOnly = true;
            this.tb_Filename_New.Size = new System.Drawing.Size(462, 29);
            this.tb_Filename_New.TabIndex = 5;
            // 
            // Cmd_Open_Old
            // 
            this.Cmd_Open_Old.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Open_Old.Location = new System.Drawing.Point(676, 75);
            this.Cmd_Open_Old.Name = "Cmd_Open_Old";
            this.Cmd_Open_Old.Size = new System.Drawing.Size(64, 38);
            this.Cmd_Open_Old.TabIndex = 3;
            this.Cmd_Open_Old.Text = "指定";
            this.Cmd_Open_Old.UseVisualStyleBackColor = true;
            this.Cmd_Open_Old.Click += new System.EventHandler(this.Cmd_Open_A_Click);
            // 
            // Cmd_Open_New
            // 
            this.Cmd_Open_New.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Open_New.Location = new System.Drawing.Point(676, 119);
            this.Cmd_Open_New.Name = "Cmd_Open_New";
            this.Cmd_Open_New.Size = new System.Drawing.Size(64, 38);
            this.Cmd_Open_New.TabIndex = 6;
            this.Cmd_Open_New.Text = "指定";
            this.Cmd_Open_New.UseVisualStyleBackColor = true;
            this.Cmd_Open_New.Click += new System.EventHandler(this.Cmd_Open_B_Click);
            // 
            // Cmd_Convert
            // 
            this.Cmd_Convert.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Convert.Location = new System.Drawing.Point(208, 259);
            this.Cmd_Convert.Name = "Cmd_Convert";
            this.Cmd_Convert.Size = new System.Drawing.Size(323, 37);
            this.Cmd_Convert.TabIndex = 10;
            this.Cmd_Convert.Text = "データコンバートを開始します。";
            this.Cmd_Convert.UseVisualStyleBackColor = true;
            this.Cmd_Convert.Click += new System.EventHandler(this.Cmd_Convert_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(25, 83);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(167, 21);
            this.label1.TabIndex = 1;
            this.label1.Text = "職員システム2018 DB：";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.Location = new System.Drawing.Point(25, 127);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(167, 21);
            this.label2.TabIndex = 4;
            this.label2.Text = "職員システム2019 DB：";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripProgressBar1});
            this.statusStrip1.Location = new System.Drawing.Point(0, 553);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(1067, 22);
            this.statusStrip1.TabIndex = 15;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // toolStripProgressBar1
            // 
            this.toolStripProgressBar1.Name = "toolStripProgressBar1";
            this.toolStripProgressBar1.Size = new System.Drawing.Size(300, 16);
            // 
            // listBox1
            // 
            this.listBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.listBox1.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.listBox1.FormattingEnabled = true;
            this.listBox1.HorizontalScrollbar = true;
            this.listBox1.ItemHeight = 21;
            this.listBox1.Location = new System.Drawing.Point(778, 12);
            this.listBox1.Name = "listBox1";
            this.listBox1.Size = new System.Drawing.Size(282, 529);
            this.listBox1.TabIndex = 14;
            // 
            // lbl_Title
            // 
            this.lbl_Title.BackColor = System.Drawing.Color.MidnightBlue;
            this.lbl_Title.Font = new System.Drawing.Font("Yu Gothic UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Title.ForeColor = System.Drawing.SystemColors.Window;
            this.lbl_Title.Location = new System.Drawing.Point(12, 12);
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new System.Drawing.Size(747, 36);
            this.lbl_Title.TabIndex = 0;
            this.lbl_Title.Text = "職員システム2018　から　職員システム2019　へのデータコンバートを行います。";
            this.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Cancel
            // 
            this.Cmd_Cancel.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Cancel.Location = new System.Drawing.Point(537, 259);
            this.Cmd_Cancel.Name = "Cmd_Cancel";
            this.Cmd_Cancel.Size = new System.Drawing.Size(118, 37);
            this.Cmd_Cancel.TabIndex = 11;
            this.Cmd_Cancel.Text = "キャンセル";
            this.Cmd_Cancel.UseVisualStyleBackColor = true;
            this.Cmd_Cancel.Click += new System.EventHandler(this.Cmd_Cancel_Click);
            // 
            // Cmd_NewDB
            // 
            this.Cmd_NewDB.Font = new System.Drawing.Font("Yu Gothic UI", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_NewDB.Location = new System.Drawing.Point(392, 19);
            this.Cmd_NewDB.Name = "Cmd_NewDB";
            this.Cmd_NewDB.Size = new System.Drawing.Size(178, 104);
            this.Cmd_NewDB.TabIndex = 1;
            this.Cmd_NewDB.Text = "職員システム2019用の\r\nデータベースを作成します。";
            this.Cmd_NewDB.UseVisualStyleBackColor = true;
            this.Cmd_NewDB.Click += new System.EventHandler(this.Cmd_NewDB_Click);
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(641, 504);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(118, 37);
            this.Cmd_Close.TabIndex = 13;
            this.Cmd_Close.Text = "閉じる";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new System.EventHandler(this.Cmd_Close_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.Cmd_NewDB);
            this.groupBox1.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.groupBox1.Location = new System.Drawing.Point(29, 337);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(576, 142);
            this.groupBox1.TabIndex = 12;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "データベース新規作成";
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.Location = new System.Drawing.Point(6, 19);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(380, 104);
            this.label3.TabIndex = 0;
            this.label3.Text = "職員システム2019用のデータベースを、新規作成します。\r\nコンバート時にエラーが発生する場合に、試してください。\r\n\r\n注意：郵便番号のデータは復元されません。\r\n         （住所録テーブルは、作成されます。）";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.Location = new System.Drawing.Point(25, 190);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(609, 21);
            this.label4.TabIndex = 7;
            this.label4.Text = "データベースフォルダ (コンバート後の、職員システム2019用のデータベースをコピーするフォルダです。)";
            // 
            // tb_Folder
            // 
            this.tb_Folder.BackColor = System.Drawing.Color.White;
            this.tb_Folder.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Folder.Location = new System.Drawing.Point(208, 214);
            this.tb_Folder.Name = "tb_Folder";
            this.tb_Folder.ReadOnly = true;
            this.tb_Folder.Size = new System.Drawing.Size(462, 29);
            this.tb_Folder.TabIndex = 8;
            // 
            // Cmd_Open_Folder
            // 
            this.Cmd_Open_Folder.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Open_Folder.Location = new System.Drawing.Point(676, 208);
            this.Cmd_Open_Folder.Name = "Cmd_Open_Folder";
            this.Cmd_Open_Folder.Size = new System.Drawing.Size(64, 38);
            this.Cmd_Open_Folder.TabIndex = 9;
            this.Cmd_Open_Folder.Text = "指定";
            this.Cmd_Open_Folder.UseVisualStyleBackColor = true;
            this.Cmd_Open_Folder.Click += new System.EventHandler(this.Cmd_Open_Folder_Click);
            // 
            // Form_Converter
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1067, 575);
            this.Controls.Add(this.Cmd_Open_Folder);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.tb_Folder);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.Cmd_Cancel);
            this.Controls.Add(this.lbl_Title);
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.Cmd_Convert);
            this.Controls.Add(this.Cmd_Open_New);
            this.Controls.Add(this.Cmd_Open_Old);
            this.Controls.Add(this.tb_Filename_New);
            this.Controls.Add(this.tb_Filename_Old);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Form_Converter";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form_Converter_FormClosing);
            this.Load += new System.EventHandler(this.Form_Converter_Load);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.TextBox tb_Filename_Old;
        private System.Windows.Forms.TextBox tb_Filename_New;
        private System.Windows.Forms.Button Cmd_Open_Old;
        private System.Windows.Forms.Button Cmd_Open_New;
        private System.Windows.Forms.Button Cmd_Convert;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripProgressBar toolStripProgressBar1;
        private System.Windows.Forms.ListBox listBox1;
        private System.Windows.Forms.Label lbl_Title;
        private System.Windows.Forms.Button Cmd_Cancel;
        private System.Windows.Forms.Button Cmd_NewDB;
        private System.Windows.Forms.Button Cmd_Close;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox tb_Folder;
        private System.Windows.Forms.Button Cmd_Open_Folder;
    }
}
