namespace PrjStudent.Print.Sotugyo
{
    partial class FormS02SyosyoSetKobetu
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormS02SyosyoSetKobetu));
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.BtnClassSelect = new System.Windows.Forms.Button();
            this.BtnDOWN = new System.Windows.Forms.Button();
            this.BtnUP = new System.Windows.Forms.Button();
            this.Lbl01Gakka = new System.Windows.Forms.Label();
            this.Dgv1 = new PrjStudent.Ctl.DataGridViewEx();
            this.CmdLastRow = new System.Windows.Forms.Button();
            this.CmdNext = new System.Windows.Forms.Button();
            this.CmdFirstRow = new System.Windows.Forms.Button();
            this.CmdPre = new System.Windows.Forms.Button();
            this.lblCnt = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(799, 566);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 2;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(614, 566);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 1;
            this.btnKensaku.Text = "実\u3000行";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Visible = false;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(617, 563);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 23;
            this.label21.Visible = false;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(802, 563);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 25;
            // 
            // BtnClassSelect
            // 
            this.BtnClassSelect.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnClassSelect.Location = new System.Drawing.Point(387, 33);
            this.BtnClassSelect.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnClassSelect.Name = "BtnClassSelect";
            this.BtnClassSelect.Size = new System.Drawing.Size(111, 24);
            this.BtnClassSelect.TabIndex = 29;
            this.BtnClassSelect.Text = "クラス指定";
            this.BtnClassSelect.UseVisualStyleBackColor = true;
            this.BtnClassSelect.Click += new System.EventHandler(this.BtnClassSelect_Click);
            // 
            // BtnDOWN
            // 
            this.BtnDOWN.Location = new System.Drawing.Point(355, 33);
            this.BtnDOWN.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnDOWN.Name = "BtnDOWN";
            this.BtnDOWN.Size = new System.Drawing.Size(24, 24);
            this.BtnDOWN.TabIndex = 28;
            this.BtnDOWN.Text = "▼";
            this.BtnDOWN.UseVisualStyleBackColor = true;
            this.BtnDOWN.Click += new System.EventHandler(this.BtnDOWN_Click);
            // 
            // BtnUP
            // 
            this.BtnUP.Location = new System.Drawing.Point(330, 33);
            this.BtnUP.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnUP.Name = "BtnUP";
            this.BtnUP.Size = new System.Drawing.Size(24, 24);
            this.BtnUP.TabIndex = 27;
            this.BtnUP.Text = "▲";
            this.BtnUP.UseVisualStyleBackColor = true;
            this.BtnUP.Click += new System.EventHandler(this.BtnUP_Click);
            // 
            // Lbl01Gakka
            // 
            this.Lbl01Gakka.BackColor = System.Drawing.Color.White;
            this.Lbl01Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl01Gakka.Location = new System.Drawing.Point(42, 33);
            this.Lbl01Gakka.Name = "Lbl01Gakka";
            this.Lbl01Gakka.Size = new System.Drawing.Size(283, 20);
            this.Lbl01Gakka.TabIndex = 26;
            this.Lbl01Gakka.Text = "普通";
            this.Lbl01Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Dgv1
            // 
            this.Dgv1.AllowUserToAddRows = false;
            this.Dgv1.AllowUserToDeleteRows = false;
            this.Dgv1.AllowUserToResizeColumns = false;
            this.Dgv1.AllowUserToResizeRows = false;
            this.Dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Dgv1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.Dgv1.Location = new System.Drawing.Point(45, 83);
            this.Dgv1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Dgv1.MultiSelect = false;
            this.Dgv1.Name = "Dgv1";
            this.Dgv1.RowTemplate.Height = 21;
            this.Dgv1.Size = new System.Drawing.Size(904, 459);
            this.Dgv1.TabIndex = 0;
            // 
            // CmdLastRow
            // 
            this.CmdLastRow.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdLastRow.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdLastRow.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdLastRow.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.CmdLastRow.Location = new System.Drawing.Point(269, 558);
            this.CmdLastRow.Name = "CmdLastRow";
            this.CmdLastRow.Size = new System.Drawing.Size(34, 40);
            this.CmdLastRow.TabIndex = 395;
            this.CmdLastRow.Text = ">>";
            this.CmdLastRow.UseVisualStyleBackColor = false;
            this.CmdLastRow.Click += new System.EventHandler(this.CmdLastRow_Click);
            // 
            // CmdNext
            // 
            this.CmdNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdNext.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdNext.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.CmdNext.Location = new System.Drawing.Point(236, 558);
            this.CmdNext.Name = "CmdNext";
            this.CmdNext.Size = new System.Drawing.Size(34, 40);
            this.CmdNext.TabIndex = 394;
            this.CmdNext.Text = ">";
            this.CmdNext.UseVisualStyleBackColor = false;
            this.CmdNext.Click += new System.EventHandler(this.CmdNext_Click);
            // 
            // CmdFirstRow
            // 
            this.CmdFirstRow.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdFirstRow.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdFirstRow.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdFirstRow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdFirstRow.Location = new System.Drawing.Point(41, 558);
            this.CmdFirstRow.Name = "CmdFirstRow";
            this.CmdFirstRow.Size = new System.Drawing.Size(34, 40);
            this.CmdFirstRow.TabIndex = 393;
            this.CmdFirstRow.Text = "<<";
            this.CmdFirstRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdFirstRow.UseVisualStyleBackColor = false;
            this.CmdFirstRow.Click += new System.EventHandler(this.CmdFirstRow_Click);
            // 
            // CmdPre
            // 
            this.CmdPre.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmdPre.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CmdPre.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdPre.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.CmdPre.Location = new System.Drawing.Point(73, 558);
            this.CmdPre.Name = "CmdPre";
            this.CmdPre.Size = new System.Drawing.Size(34, 40);
            this.CmdPre.TabIndex = 392;
            this.CmdPre.Text = "<";
            this.CmdPre.UseVisualStyleBackColor = false;
            this.CmdPre.Click += new System.EventHandler(this.CmdPre_Click);
            // 
            // lblCnt
            // 
            this.lblCnt.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblCnt.BackColor = System.Drawing.Color.White;
            this.lblCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblCnt.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCnt.ForeColor = System.Drawing.Color.Black;
            this.lblCnt.Location = new System.Drawing.Point(107, 558);
            this.lblCnt.Name = "lblCnt";
            this.lblCnt.Size = new System.Drawing.Size(129, 40);
            this.lblCnt.TabIndex = 391;
            this.lblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // FormS02SyosyoSetKobetu
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CmdLastRow);
            this.Controls.Add(this.CmdNext);
            this.Controls.Add(this.CmdFirstRow);
            this.Controls.Add(this.CmdPre);
            this.Controls.Add(this.lblCnt);
            this.Controls.Add(this.Dgv1);
            this.Controls.Add(this.BtnClassSelect);
            this.Controls.Add(this.BtnDOWN);
            this.Controls.Add(this.BtnUP);
            this.Controls.Add(this.Lbl01Gakka);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormS02SyosyoSetKobetu";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "証書番号個別";
            this.Load += new System.EventHandler(this.FormS01SyosyoSetAuto_Load);
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).EndInit();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Button BtnClassSelect;
        private System.Windows.Forms.Button BtnDOWN;
        private System.Windows.Forms.Button BtnUP;
        private System.Windows.Forms.Label Lbl01Gakka;
        private PrjStudent.Ctl.DataGridViewEx Dgv1;
        private System.Windows.Forms.Button CmdLastRow;
        private System.Windows.Forms.Button CmdNext;
        private System.Windows.Forms.Button CmdFirstRow;
        private System.Windows.Forms.Button CmdPre;
        private System.Windows.Forms.Label lblCnt;
    }
}
