namespace PrjStaff2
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.label1 = new System.Windows.Forms.Label();
            this.lbl_SchoolName = new System.Windows.Forms.Label();
            this.Cmd_Syokuin = new System.Windows.Forms.Button();
            this.Cmd_Huyou = new System.Windows.Forms.Button();
            this.Cmd_Jidouteate = new System.Windows.Forms.Button();
            this.Cmd_Tuukin = new System.Windows.Forms.Button();
            this.Cmd_KinmuInput = new System.Windows.Forms.Button();
            this.Cmd_Kinmu = new System.Windows.Forms.Button();
            this.Cmd_Kurikoshi = new System.Windows.Forms.Button();
            this.Cmd_TenkinTaisyoku = new System.Windows.Forms.Button();
            this.Cmd_PrintMenu = new System.Windows.Forms.Button();
            this.Cmd_Master = new System.Windows.Forms.Button();
            this.Cmd_Backup = new System.Windows.Forms.Button();
            this.Cmd_Restore = new System.Windows.Forms.Button();
            this.Cmd_Close = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.MidnightBlue;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.SystemColors.Window;
            this.label1.Location = new System.Drawing.Point(89, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(474, 36);
            this.label1.TabIndex = 0;
            this.label1.Text = "職員管理システム";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl_SchoolName
            // 
            this.lbl_SchoolName.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_SchoolName.Location = new System.Drawing.Point(89, 50);
            this.lbl_SchoolName.Name = "lbl_SchoolName";
            this.lbl_SchoolName.Size = new System.Drawing.Size(474, 24);
            this.lbl_SchoolName.TabIndex = 1;
            this.lbl_SchoolName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Syokuin
            // 
            this.Cmd_Syokuin.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Syokuin.Location = new System.Drawing.Point(93, 83);
            this.Cmd_Syokuin.Name = "Cmd_Syokuin";
            this.Cmd_Syokuin.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Syokuin.TabIndex = 2;
            this.Cmd_Syokuin.Text = "職員台帳";
            this.Cmd_Syokuin.UseVisualStyleBackColor = true;
            this.Cmd_Syokuin.Click += new System.EventHandler(this.Cmd_Syokuin_Click);
            // 
            // Cmd_Huyou
            // 
            this.Cmd_Huyou.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Huyou.Location = new System.Drawing.Point(344, 83);
            this.Cmd_Huyou.Name = "Cmd_Huyou";
            this.Cmd_Huyou.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Huyou.TabIndex = 3;
            this.Cmd_Huyou.Text = "扶養台帳";
            this.Cmd_Huyou.UseVisualStyleBackColor = true;
            this.Cmd_Huyou.Click += new System.EventHandler(this.Cmd_Huyou_Click);
            // 
            // Cmd_Jidouteate
            // 
            this.Cmd_Jidouteate.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Jidouteate.Location = new System.Drawing.Point(93, 133);
            this.Cmd_Jidouteate.Name = "Cmd_Jidouteate";
            this.Cmd_Jidouteate.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Jidouteate.TabIndex = 4;
            this.Cmd_Jidouteate.Text = "児童手当";
            this.Cmd_Jidouteate.UseVisualStyleBackColor = true;
            this.Cmd_Jidouteate.Click += new System.EventHandler(this.Cmd_Jidouteate_Click);
            // 
            // Cmd_Tuukin
            // 
            this.Cmd_Tuukin.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Tuukin.Location = new System.Drawing.Point(344, 133);
            this.Cmd_Tuukin.Name = "Cmd_Tuukin";
            this.Cmd_Tuukin.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Tuukin.TabIndex = 5;
            this.Cmd_Tuukin.Text = "通勤台帳";
            this.Cmd_Tuukin.UseVisualStyleBackColor = true;
            this.Cmd_Tuukin.Click += new System.EventHandler(this.Cmd_Tuukin_Click);
            // 
            // Cmd_KinmuInput
            // 
            this.Cmd_KinmuInput.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_KinmuInput.Location = new System.Drawing.Point(93, 183);
            this.Cmd_KinmuInput.Name = "Cmd_KinmuInput";
            this.Cmd_KinmuInput.Size = new System.Drawing.Size(223, 36);
            this.Cmd_KinmuInput.TabIndex = 6;
            this.Cmd_KinmuInput.Text = "勤務状況 対象者";
            this.Cmd_KinmuInput.UseVisualStyleBackColor = true;
            this.Cmd_KinmuInput.Click += new System.EventHandler(this.Cmd_KinmuInput_Click);
            // 
            // Cmd_Kinmu
            // 
            this.Cmd_Kinmu.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Kinmu.Location = new System.Drawing.Point(344, 183);
            this.Cmd_Kinmu.Name = "Cmd_Kinmu";
            this.Cmd_Kinmu.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Kinmu.TabIndex = 7;
            this.Cmd_Kinmu.Text = "勤務状況";
            this.Cmd_Kinmu.UseVisualStyleBackColor = true;
            this.Cmd_Kinmu.Click += new System.EventHandler(this.Cmd_Kinmu_Click);
            // 
            // Cmd_Kurikoshi
            // 
            this.Cmd_Kurikoshi.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Kurikoshi.Location = new System.Drawing.Point(93, 233);
            this.Cmd_Kurikoshi.Name = "Cmd_Kurikoshi";
            this.Cmd_Kurikoshi.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Kurikoshi.TabIndex = 8;
            this.Cmd_Kurikoshi.Text = "年次休暇繰越";
            this.Cmd_Kurikoshi.UseVisualStyleBackColor = true;
            this.Cmd_Kurikoshi.Click += new System.EventHandler(this.Cmd_Kurikoshi_Click);
            // 
            // Cmd_TenkinTaisyoku
            // 
            this.Cmd_TenkinTaisyoku.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_TenkinTaisyoku.Location = new System.Drawing.Point(344, 233);
            this.Cmd_TenkinTaisyoku.Name = "Cmd_TenkinTaisyoku";
            this.Cmd_TenkinTaisyoku.Size = new System.Drawing.Size(223, 36);
            this.Cmd_TenkinTaisyoku.TabIndex = 9;
            this.Cmd_TenkinTaisyoku.Text = "転勤・退職";
            this.Cmd_TenkinTaisyoku.UseVisualStyleBackColor = true;
            this.Cmd_TenkinTaisyoku.Click += new System.EventHandler(this.Cmd_TenkinTaisyoku_Click);
            // 
            // Cmd_PrintMenu
            // 
            this.Cmd_PrintMenu.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_PrintMenu.Location = new System.Drawing.Point(93, 283);
            this.Cmd_PrintMenu.Name = "Cmd_PrintMenu";
            this.Cmd_PrintMenu.Size = new System.Drawing.Size(223, 36);
            this.Cmd_PrintMenu.TabIndex = 10;
            this.Cmd_PrintMenu.Text = "職員 印刷";
            this.Cmd_PrintMenu.UseVisualStyleBackColor = true;
            this.Cmd_PrintMenu.Click += new System.EventHandler(this.Cmd_PrintMenu_Click);
            // 
            // Cmd_Master
            // 
            this.Cmd_Master.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Master.Location = new System.Drawing.Point(344, 283);
            this.Cmd_Master.Name = "Cmd_Master";
            this.Cmd_Master.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Master.TabIndex = 11;
            this.Cmd_Master.Text = "初期設定";
            this.Cmd_Master.UseVisualStyleBackColor = true;
            this.Cmd_Master.Click += new System.EventHandler(this.Cmd_Master_Click);
            // 
            // Cmd_Backup
            // 
            this.Cmd_Backup.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Backup.Location = new System.Drawing.Point(93, 333);
            this.Cmd_Backup.Name = "Cmd_Backup";
            this.Cmd_Backup.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Backup.TabIndex = 12;
            this.Cmd_Backup.Text = "バックアップ";
            this.Cmd_Backup.UseVisualStyleBackColor = true;
            this.Cmd_Backup.Click += new System.EventHandler(this.Cmd_Backup_Click);
            // 
            // Cmd_Restore
            // 
            this.Cmd_Restore.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Restore.Location = new System.Drawing.Point(344, 333);
            this.Cmd_Restore.Name = "Cmd_Restore";
            this.Cmd_Restore.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Restore.TabIndex = 13;
            this.Cmd_Restore.Text = "復　元";
            this.Cmd_Restore.UseVisualStyleBackColor = true;
            this.Cmd_Restore.Click += new System.EventHandler(this.Cmd_Restore_Click);
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new System.Drawing.Font("游ゴシック", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(93, 383);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(223, 36);
            this.Cmd_Close.TabIndex = 14;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new System.EventHandler(this.Cmd_Close_Click);
            // 
            // FormMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(652, 453);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.Cmd_Restore);
            this.Controls.Add(this.Cmd_Backup);
            this.Controls.Add(this.Cmd_Master);
            this.Controls.Add(this.Cmd_PrintMenu);
            this.Controls.Add(this.Cmd_TenkinTaisyoku);
            this.Controls.Add(this.Cmd_Kurikoshi);
            this.Controls.Add(this.Cmd_Kinmu);
            this.Controls.Add(this.Cmd_KinmuInput);
            this.Controls.Add(this.Cmd_Tuukin);
            this.Controls.Add(this.Cmd_Jidouteate);
            this.Controls.Add(this.Cmd_Huyou);
            this.Controls.Add(this.Cmd_Syokuin);
            this.Controls.Add(this.lbl_SchoolName);
            this.Controls.Add(this.label1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "職員管理システム";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.Load += new System.EventHandler(this.FormMain_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormMain_KeyDown);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lbl_SchoolName;
        private System.Windows.Forms.Button Cmd_Syokuin;
        private System.Windows.Forms.Button Cmd_Huyou;
        private System.Windows.Forms.Button Cmd_Jidouteate;
        private System.Windows.Forms.Button Cmd_Tuukin;
        private System.Windows.Forms.Button Cmd_KinmuInput;
        private System.Windows.Forms.Button Cmd_Kinmu;
        private System.Windows.Forms.Button Cmd_Kurikoshi;
        private System.Windows.Forms.Button Cmd_TenkinTaisyoku;
        private System.Windows.Forms.Button Cmd_PrintMenu;
        private System.Windows.Forms.Button Cmd_Master;
        private System.Windows.Forms.Button Cmd_Backup;
        private System.Windows.Forms.Button Cmd_Restore;
        private System.Windows.Forms.Button Cmd_Close;
    }
}
