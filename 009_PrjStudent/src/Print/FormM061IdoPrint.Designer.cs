namespace PrjStudent.Print
{
    partial class FormM061IdoPrint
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormM061IdoPrint));
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.txt00KyunenWareki = new PrjStudent.ctl.TextBoxEx();
            this.lblComment1 = new System.Windows.Forms.Label();
            this.lblComment2 = new System.Windows.Forms.Label();
            this.txtKyuNendo = new System.Windows.Forms.TextBox();
            this.RbtKyunendo = new System.Windows.Forms.RadioButton();
            this.RbtGennendo = new System.Windows.Forms.RadioButton();
            this.lblComment0 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.GrpBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GrpBox1
            // 
            this.GrpBox1.Controls.Add(this.txt00KyunenWareki);
            this.GrpBox1.Controls.Add(this.lblComment1);
            this.GrpBox1.Controls.Add(this.lblComment2);
            this.GrpBox1.Controls.Add(this.txtKyuNendo);
            this.GrpBox1.Controls.Add(this.RbtKyunendo);
            this.GrpBox1.Controls.Add(this.RbtGennendo);
            this.GrpBox1.Controls.Add(this.lblComment0);
            this.GrpBox1.Location = new System.Drawing.Point(190, 160);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(616, 222);
            this.GrpBox1.TabIndex = 0;
            this.GrpBox1.TabStop = false;
            // 
            // txt00KyunenWareki
            // 
            this.txt00KyunenWareki.BackColor = System.Drawing.SystemColors.Window;
            this.txt00KyunenWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt00KyunenWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00KyunenWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt00KyunenWareki.Location = new System.Drawing.Point(180, 112);
            this.txt00KyunenWareki.MaxLength = 1;
            this.txt00KyunenWareki.Name = "txt00KyunenWareki";
            this.txt00KyunenWareki.Size = new System.Drawing.Size(18, 23);
            this.txt00KyunenWareki.TabIndex = 2;
            this.txt00KyunenWareki.Text = "H";
            this.txt00KyunenWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt00KyunenWareki.Validating += new System.ComponentModel.CancelEventHandler(this.txt00KyunenWareki_Validating);
            // 
            // lblComment1
            // 
            this.lblComment1.Enabled = false;
            this.lblComment1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment1.Location = new System.Drawing.Point(286, 112);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new System.Drawing.Size(45, 23);
            this.lblComment1.TabIndex = 295;
            this.lblComment1.Text = "年度";
            this.lblComment1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.Location = new System.Drawing.Point(84, 155);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(439, 30);
            this.lblComment2.TabIndex = 294;
            this.lblComment2.Text = "年度を入力しない場合は、過去の生徒異動処理簿を年度毎に\r\n全て印刷します。";
            // 
            // txtKyuNendo
            // 
            this.txtKyuNendo.Enabled = false;
            this.txtKyuNendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtKyuNendo.Location = new System.Drawing.Point(204, 113);
            this.txtKyuNendo.Name = "txtKyuNendo";
            this.txtKyuNendo.Size = new System.Drawing.Size(76, 22);
            this.txtKyuNendo.TabIndex = 3;
            this.txtKyuNendo.Validating += new System.ComponentModel.CancelEventHandler(this.txtKyuNendo_Validating);
            // 
            // RbtKyunendo
            // 
            this.RbtKyunendo.AutoSize = true;
            this.RbtKyunendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtKyunendo.Location = new System.Drawing.Point(67, 114);
            this.RbtKyunendo.Name = "RbtKyunendo";
            this.RbtKyunendo.Size = new System.Drawing.Size(76, 19);
            this.RbtKyunendo.TabIndex = 1;
            this.RbtKyunendo.TabStop = true;
            this.RbtKyunendo.Text = "旧年度";
            this.RbtKyunendo.UseVisualStyleBackColor = true;
            // 
            // RbtGennendo
            // 
            this.RbtGennendo.AutoSize = true;
            this.RbtGennendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtGennendo.Location = new System.Drawing.Point(67, 59);
            this.RbtGennendo.Name = "RbtGennendo";
            this.RbtGennendo.Size = new System.Drawing.Size(76, 19);
            this.RbtGennendo.TabIndex = 0;
            this.RbtGennendo.TabStop = true;
            this.RbtGennendo.Text = "現年度";
            this.RbtGennendo.UseVisualStyleBackColor = true;
            this.RbtGennendo.CheckedChanged += new System.EventHandler(this.RbtGennendo_CheckedChanged);
            // 
            // lblComment0
            // 
            this.lblComment0.AutoSize = true;
            this.lblComment0.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment0.Location = new System.Drawing.Point(41, 0);
            this.lblComment0.Name = "lblComment0";
            this.lblComment0.Size = new System.Drawing.Size(239, 16);
            this.lblComment0.TabIndex = 292;
            this.lblComment0.Text = "印刷する年度を指定してください";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 5;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 4;
            this.btnKensaku.Text = "印\u3000刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 293;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 294;
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(325, 24);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(344, 30);
            this.lblTitle.TabIndex = 289;
            this.lblTitle.Text = "生徒異動処理簿（転入・転出）";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(328, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(344, 30);
            this.label2.TabIndex = 291;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(331, 18);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(344, 30);
            this.label1.TabIndex = 290;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // FormM061IdoPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormM061IdoPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "生徒移動処理簿（転入・転出）年度指定";
            this.Load += new System.EventHandler(this.FormIdoS01Print_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormM061IdoPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormM061IdoPrint_KeyPress);
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.GroupBox GrpBox1;
        private System.Windows.Forms.RadioButton RbtKyunendo;
        private System.Windows.Forms.RadioButton RbtGennendo;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label lblComment0;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblComment1;
        private System.Windows.Forms.Label lblComment2;
        private System.Windows.Forms.TextBox txtKyuNendo;
        private PrjStudent.ctl.TextBoxEx txt00KyunenWareki;
    }
}
