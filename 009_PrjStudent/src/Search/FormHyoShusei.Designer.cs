namespace PrjStudent.Search
{
    partial class FormHyoShusei
    {
        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormHyoShusei));
            this.Dgv1 = new PrjStudent.Ctl.DataGridViewEx();
            this.LblDataName = new System.Windows.Forms.Label();
            this.CmdEXE = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.CmdLastRow = new System.Windows.Forms.Button();
            this.CmdNext = new System.Windows.Forms.Button();
            this.CmdFirstRow = new System.Windows.Forms.Button();
            this.CmdPre = new System.Windows.Forms.Button();
            this.lblCnt = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).BeginInit();
            this.SuspendLayout();
            // 
            // Dgv1
            // 
            this.Dgv1.AllowUserToResizeColumns = false;
            this.Dgv1.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.Dgv1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.Dgv1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.Dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Dgv1.Location = new System.Drawing.Point(12, 49);
            this.Dgv1.Name = "Dgv1";
            this.Dgv1.RowTemplate.Height = 21;
            this.Dgv1.Size = new System.Drawing.Size(960, 493);
            this.Dgv1.TabIndex = 0;
            this.Dgv1.CheckedChanged += new System.EventHandler<System.EventArgs>(this.Dgv1_CheckedChanged);
            this.Dgv1.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.Dgv1_CellEnter);
            this.Dgv1.CellValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.Dgv1_CellValidated);
            this.Dgv1.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.Dgv1_CellValueChanged);
            this.Dgv1.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.Dgv1_DataError);
            this.Dgv1.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.Dgv1_EditingControlShowing);
            this.Dgv1.RowHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.Dgv1_RowHeaderMouseClick);
            this.Dgv1.RowValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.Dgv1_RowValidated);
            // 
            // LblDataName
            // 
            this.LblDataName.AutoSize = true;
            this.LblDataName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.LblDataName.Location = new System.Drawing.Point(12, 18);
            this.LblDataName.Name = "LblDataName";
            this.LblDataName.Size = new System.Drawing.Size(43, 15);
            this.LblDataName.TabIndex = 1;
            this.LblDataName.Text = "label1";
            // 
            // CmdEXE
            // 
            this.CmdEXE.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.CmdEXE.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdEXE.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEXE.Location = new System.Drawing.Point(812, 562);
            this.CmdEXE.Name = "CmdEXE";
            this.CmdEXE.Size = new System.Drawing.Size(160, 35);
            this.CmdEXE.TabIndex = 89;
            this.CmdEXE.Text = "戻　る";
            this.CmdEXE.UseVisualStyleBackColor = true;
            this.CmdEXE.Click += new System.EventHandler(this.CmdEXE_Click);
            // 
            // label21
            // 
            this.label21.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.label21.BackColor = System.Drawing.Color.Salmon;
            this.label21.Location = new System.Drawing.Point(815, 559);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(160, 35);
            this.label21.TabIndex = 90;
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.button1.Location = new System.Drawing.Point(286, 567);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(127, 28);
            this.button1.TabIndex = 91;
            this.button1.Text = "組名一括更新";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click_1);
            // 
            // CmdLastRow
            // 
            this.CmdLastRow.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdLastRow.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdLastRow.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdLastRow.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.CmdLastRow.Location = new System.Drawing.Point(240, 557);
            this.CmdLastRow.Name = "CmdLastRow";
            this.CmdLastRow.Size = new System.Drawing.Size(34, 40);
            this.CmdLastRow.TabIndex = 385;
            this.CmdLastRow.Text = ">>";
            this.CmdLastRow.UseVisualStyleBackColor = false;
            this.CmdLastRow.Click += new System.EventHandler(this.CmdLastRow_Click);
            // 
            // CmdNext
            // 
            this.CmdNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdNext.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdNext.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.CmdNext.Location = new System.Drawing.Point(207, 557);
            this.CmdNext.Name = "CmdNext";
            this.CmdNext.Size = new System.Drawing.Size(34, 40);
            this.CmdNext.TabIndex = 384;
            this.CmdNext.Text = ">";
            this.CmdNext.UseVisualStyleBackColor = false;
            this.CmdNext.Click += new System.EventHandler(this.CmdNext_Click);
            // 
            // CmdFirstRow
            // 
            this.CmdFirstRow.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdFirstRow.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdFirstRow.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdFirstRow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdFirstRow.Location = new System.Drawing.Point(12, 557);
            this.CmdFirstRow.Name = "CmdFirstRow";
            this.CmdFirstRow.Size = new System.Drawing.Size(34, 40);
            this.CmdFirstRow.TabIndex = 383;
            this.CmdFirstRow.Text = "<<";
            this.CmdFirstRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdFirstRow.UseVisualStyleBackColor = false;
            this.CmdFirstRow.Click += new System.EventHandler(this.CmdFirstRow_Click);
            // 
            // CmdPre
            // 
            this.CmdPre.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdPre.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdPre.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdPre.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdPre.Location = new System.Drawing.Point(44, 557);
            this.CmdPre.Name = "CmdPre";
            this.CmdPre.Size = new System.Drawing.Size(34, 40);
            this.CmdPre.TabIndex = 382;
            this.CmdPre.Text = "<";
            this.CmdPre.UseVisualStyleBackColor = false;
            this.CmdPre.Click += new System.EventHandler(this.CmdPre_Click);
            // 
            // lblCnt
            // 
            this.lblCnt.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblCnt.BackColor = System.Drawing.Color.White;
            this.lblCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblCnt.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Bold,
                System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCnt.ForeColor = System.Drawing.Color.Black;
            this.lblCnt.Location = new System.Drawing.Point(78, 557);
            this.lblCnt.Name = "lblCnt";
            this.lblCnt.Size = new System.Drawing.Size(129, 40);
            this.lblCnt.TabIndex = 381;
            this.lblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,
                ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.Blue;
            this.label1.Location = new System.Drawing.Point(670, 30);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(300, 13);
            this.label1.TabIndex = 386;
            this.label1.Text = "列単位で複数セルを選択して、一括入力出来ます。";
            this.label1.Click += new System.EventHandler(this.label1_Click);
            // 
            // FormHyoShusei
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(990, 609);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.CmdLastRow);
            this.Controls.Add(this.CmdNext);
            this.Controls.Add(this.CmdFirstRow);
            this.Controls.Add(this.CmdPre);
            this.Controls.Add(this.lblCnt);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.CmdEXE);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.LblDataName);
            this.Controls.Add(this.Dgv1);
            this.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point,
                ((byte)(128)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormHyoShusei";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "表操作";
            this.Load += new System.EventHandler(this.FormHyoShusei_Load);
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private PrjStudent.Ctl.DataGridViewEx Dgv1;
        private System.Windows.Forms.Label LblDataName;
        private System.Windows.Forms.Button CmdEXE;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button CmdLastRow;
        private System.Windows.Forms.Button CmdNext;
        private System.Windows.Forms.Button CmdFirstRow;
        private System.Windows.Forms.Button CmdPre;
        private System.Windows.Forms.Label lblCnt;
        private System.Windows.Forms.Label label1;
    }
}
