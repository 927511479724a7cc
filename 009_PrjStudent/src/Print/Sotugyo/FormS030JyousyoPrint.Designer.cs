namespace PrjStudent.Print.Sotugyo
{
    partial class FormS030JyousyoPrint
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormS030JyousyoPrint));
            this.lblHedder = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lblTeisyutuDate = new System.Windows.Forms.Label();
            this.cmb00Gakka = new System.Windows.Forms.ComboBox();
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.Rbt02Syubetu = new System.Windows.Forms.RadioButton();
            this.Rbt01Syubetu = new System.Windows.Forms.RadioButton();
            this.lblComment0 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.CbGakuKanri = new System.Windows.Forms.CheckBox();
            this.GrpBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblHedder
            // 
            this.lblHedder.BackColor = System.Drawing.Color.Navy;
            this.lblHedder.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHedder.ForeColor = System.Drawing.Color.White;
            this.lblHedder.Location = new System.Drawing.Point(402, 46);
            this.lblHedder.Name = "lblHedder";
            this.lblHedder.Size = new System.Drawing.Size(188, 39);
            this.lblHedder.TabIndex = 1;
            this.lblHedder.Text = "浄書用原稿作成";
            this.lblHedder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label34
            // 
            this.label34.BackColor = System.Drawing.Color.White;
            this.label34.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label34.ForeColor = System.Drawing.Color.White;
            this.label34.Location = new System.Drawing.Point(404, 44);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(188, 39);
            this.label34.TabIndex = 2;
            this.label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label36
            // 
            this.label36.BackColor = System.Drawing.Color.RoyalBlue;
            this.label36.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label36.ForeColor = System.Drawing.Color.White;
            this.label36.Location = new System.Drawing.Point(407, 41);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(188, 39);
            this.label36.TabIndex = 3;
            this.label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(312, 155);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(262, 15);
            this.label1.TabIndex = 5;
            this.label1.Text = "卒業証書浄書原稿を作成します。";
            // 
            // lblTeisyutuDate
            // 
            this.lblTeisyutuDate.BackColor = System.Drawing.Color.Navy;
            this.lblTeisyutuDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTeisyutuDate.ForeColor = System.Drawing.Color.White;
            this.lblTeisyutuDate.Location = new System.Drawing.Point(350, 203);
            this.lblTeisyutuDate.Name = "lblTeisyutuDate";
            this.lblTeisyutuDate.Size = new System.Drawing.Size(100, 23);
            this.lblTeisyutuDate.TabIndex = 6;
            this.lblTeisyutuDate.Text = "学\u3000科";
            this.lblTeisyutuDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cmb00Gakka
            // 
            this.cmb00Gakka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb00Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.cmb00Gakka.FormattingEnabled = true;
            this.cmb00Gakka.ItemHeight = 15;
            this.cmb00Gakka.Location = new System.Drawing.Point(456, 203);
            this.cmb00Gakka.Name = "cmb00Gakka";
            this.cmb00Gakka.Size = new System.Drawing.Size(188, 23);
            this.cmb00Gakka.TabIndex = 0;
            // 
            // GrpBox1
            // 
            this.GrpBox1.BackColor = System.Drawing.Color.LemonChiffon;
            this.GrpBox1.Controls.Add(this.Rbt02Syubetu);
            this.GrpBox1.Controls.Add(this.Rbt01Syubetu);
            this.GrpBox1.Controls.Add(this.lblComment0);
            this.GrpBox1.Location = new System.Drawing.Point(319, 265);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(354, 120);
            this.GrpBox1.TabIndex = 1;
            this.GrpBox1.TabStop = false;
            // 
            // Rbt02Syubetu
            // 
            this.Rbt02Syubetu.AutoSize = true;
            this.Rbt02Syubetu.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt02Syubetu.Location = new System.Drawing.Point(135, 70);
            this.Rbt02Syubetu.Name = "Rbt02Syubetu";
            this.Rbt02Syubetu.Size = new System.Drawing.Size(73, 19);
            this.Rbt02Syubetu.TabIndex = 2;
            this.Rbt02Syubetu.TabStop = true;
            this.Rbt02Syubetu.Text = "横書き";
            this.Rbt02Syubetu.UseVisualStyleBackColor = true;
            // 
            // Rbt01Syubetu
            // 
            this.Rbt01Syubetu.AutoSize = true;
            this.Rbt01Syubetu.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt01Syubetu.Location = new System.Drawing.Point(135, 31);
            this.Rbt01Syubetu.Name = "Rbt01Syubetu";
            this.Rbt01Syubetu.Size = new System.Drawing.Size(73, 19);
            this.Rbt01Syubetu.TabIndex = 1;
            this.Rbt01Syubetu.TabStop = true;
            this.Rbt01Syubetu.Text = "縦書き";
            this.Rbt01Syubetu.UseVisualStyleBackColor = true;
            // 
            // lblComment0
            // 
            this.lblComment0.AutoSize = true;
            this.lblComment0.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment0.Location = new System.Drawing.Point(41, 0);
            this.lblComment0.Name = "lblComment0";
            this.lblComment0.Size = new System.Drawing.Size(76, 16);
            this.lblComment0.TabIndex = 1;
            this.lblComment0.Text = "印刷種別";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(778, 547);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 4;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(593, 547);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 3;
            this.btnKensaku.Text = "印\u3000刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(596, 544);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 13;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(781, 544);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 15;
            // 
            // label2
            // 
            this.label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label2.Location = new System.Drawing.Point(194, 120);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(604, 316);
            this.label2.TabIndex = 0;
            // 
            // CbGakuKanri
            // 
            this.CbGakuKanri.AutoSize = true;
            this.CbGakuKanri.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CbGakuKanri.ForeColor = System.Drawing.Color.Red;
            this.CbGakuKanri.Location = new System.Drawing.Point(435, 401);
            this.CbGakuKanri.Name = "CbGakuKanri";
            this.CbGakuKanri.Size = new System.Drawing.Size(336, 17);
            this.CbGakuKanri.TabIndex = 367;
            this.CbGakuKanri.Text = "(通信制学校向け) 同一クラスで、複数学年を管理する";
            this.CbGakuKanri.UseVisualStyleBackColor = true;
            // 
            // FormS030JyousyoPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CbGakuKanri);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.cmb00Gakka);
            this.Controls.Add(this.lblTeisyutuDate);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblHedder);
            this.Controls.Add(this.label34);
            this.Controls.Add(this.label36);
            this.Controls.Add(this.label2);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormS030JyousyoPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力画面（卒業証書浄書用原稿）";
            this.Load += new System.EventHandler(this.FormJyousyoPrint_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormS030JyousyoPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormS030JyousyoPrint_KeyPress);
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Label lblHedder;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblTeisyutuDate;
        private System.Windows.Forms.ComboBox cmb00Gakka;
        private System.Windows.Forms.GroupBox GrpBox1;
        private System.Windows.Forms.RadioButton Rbt02Syubetu;
        private System.Windows.Forms.RadioButton Rbt01Syubetu;
        private System.Windows.Forms.Label lblComment0;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.CheckBox CbGakuKanri;
    }
}
