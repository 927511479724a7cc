namespace PrjStudent
{
    partial class FormPrintSotugyoMenu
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
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPrintSotugyoMenu));
            this.label2 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.btnC03_Jyousyo = new System.Windows.Forms.Button();
            this.btnC02_Jizen = new System.Windows.Forms.Button();
            this.btnC01_Syousyo = new System.Windows.Forms.Button();
            this.label23 = new System.Windows.Forms.Label();
            this.btnC06_Meibo = new System.Windows.Forms.Button();
            this.btnC05_Yomiage = new System.Windows.Forms.Button();
            this.btnC04_Daicyo = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.label17 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblBack = new System.Windows.Forms.Label();
            this.Lbl00Kakushi = new System.Windows.Forms.Label();
            this.TbFunc = new System.Windows.Forms.TextBox();
            this.btnC01_Sotugyoukubun = new System.Windows.Forms.Button();
            this.btnC03_Jizen = new System.Windows.Forms.Button();
            this.btnC03_Syousyo = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Navy;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(395, 50);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(188, 39);
            this.label2.TabIndex = 115;
            this.label2.Text = "卒業関係";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label34
            // 
            this.label34.BackColor = System.Drawing.Color.White;
            this.label34.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label34.ForeColor = System.Drawing.Color.White;
            this.label34.Location = new System.Drawing.Point(397, 48);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(188, 39);
            this.label34.TabIndex = 116;
            this.label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label36
            // 
            this.label36.BackColor = System.Drawing.Color.RoyalBlue;
            this.label36.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label36.ForeColor = System.Drawing.Color.White;
            this.label36.Location = new System.Drawing.Point(400, 45);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(188, 39);
            this.label36.TabIndex = 117;
            this.label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnC03_Jyousyo
            // 
            this.btnC03_Jyousyo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC03_Jyousyo.Location = new System.Drawing.Point(353, 341);
            this.btnC03_Jyousyo.Name = "btnC03_Jyousyo";
            this.btnC03_Jyousyo.Size = new System.Drawing.Size(272, 35);
            this.btnC03_Jyousyo.TabIndex = 120;
            this.btnC03_Jyousyo.Text = "3：卒業証書浄書用原稿\u3000\u3000\u3000";
            this.btnC03_Jyousyo.UseVisualStyleBackColor = true;
            this.btnC03_Jyousyo.Click += new System.EventHandler(this.btnC03_Jyousyo_Click);
            // 
            // btnC02_Jizen
            // 
            this.btnC02_Jizen.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC02_Jizen.Location = new System.Drawing.Point(43, 46);
            this.btnC02_Jizen.Name = "btnC02_Jizen";
            this.btnC02_Jizen.Size = new System.Drawing.Size(272, 35);
            this.btnC02_Jizen.TabIndex = 119;
            this.btnC02_Jizen.Text = "2：卒業予定生徒の事前調査";
            this.btnC02_Jizen.UseVisualStyleBackColor = true;
            this.btnC02_Jizen.Click += new System.EventHandler(this.btnC02_Jizen_Click);
            // 
            // btnC01_Syousyo
            // 
            this.btnC01_Syousyo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC01_Syousyo.Location = new System.Drawing.Point(43, 2);
            this.btnC01_Syousyo.Name = "btnC01_Syousyo";
            this.btnC01_Syousyo.Size = new System.Drawing.Size(272, 35);
            this.btnC01_Syousyo.TabIndex = 118;
            this.btnC01_Syousyo.Text = "1：証書番号入力 \u3000\u3000\u3000\u3000\u3000\u3000\u3000";
            this.btnC01_Syousyo.UseVisualStyleBackColor = true;
            this.btnC01_Syousyo.Click += new System.EventHandler(this.btnC01_Syousyo_Click);
            // 
            // label23
            // 
            this.label23.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label23.Location = new System.Drawing.Point(356, 338);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(272, 35);
            this.label23.TabIndex = 123;
            // 
            // btnC06_Meibo
            // 
            this.btnC06_Meibo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC06_Meibo.Location = new System.Drawing.Point(353, 473);
            this.btnC06_Meibo.Name = "btnC06_Meibo";
            this.btnC06_Meibo.Size = new System.Drawing.Size(272, 35);
            this.btnC06_Meibo.TabIndex = 126;
            this.btnC06_Meibo.Text = "6：今年度卒業生名簿\u3000\u3000\u3000\u3000";
            this.btnC06_Meibo.UseVisualStyleBackColor = true;
            this.btnC06_Meibo.Click += new System.EventHandler(this.btnC06_Meibo_Click);
            // 
            // btnC05_Yomiage
            // 
            this.btnC05_Yomiage.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC05_Yomiage.Location = new System.Drawing.Point(353, 429);
            this.btnC05_Yomiage.Name = "btnC05_Yomiage";
            this.btnC05_Yomiage.Size = new System.Drawing.Size(272, 35);
            this.btnC05_Yomiage.TabIndex = 125;
            this.btnC05_Yomiage.Text = "5：卒業証書読み上げ名簿\u3000";
            this.btnC05_Yomiage.UseVisualStyleBackColor = true;
            this.btnC05_Yomiage.Click += new System.EventHandler(this.btnC05_Yomiage_Click);
            // 
            // btnC04_Daicyo
            // 
            this.btnC04_Daicyo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC04_Daicyo.Location = new System.Drawing.Point(353, 385);
            this.btnC04_Daicyo.Name = "btnC04_Daicyo";
            this.btnC04_Daicyo.Size = new System.Drawing.Size(272, 35);
            this.btnC04_Daicyo.TabIndex = 124;
            this.btnC04_Daicyo.Text = "4：卒業証書授与台帳\u3000\u3000\u3000\u3000";
            this.btnC04_Daicyo.UseVisualStyleBackColor = true;
            this.btnC04_Daicyo.Click += new System.EventHandler(this.btnC04_Daicyo_Click);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label1.Location = new System.Drawing.Point(356, 470);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(272, 35);
            this.label1.TabIndex = 129;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label3.Location = new System.Drawing.Point(356, 426);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(272, 35);
            this.label3.TabIndex = 128;
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label4.Location = new System.Drawing.Point(356, 382);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(272, 35);
            this.label4.TabIndex = 127;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(687, 547);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(196, 35);
            this.btnEnd.TabIndex = 130;
            this.btnEnd.Text = "9：\u3000戻\u3000\u3000\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // label17
            // 
            this.label17.BackColor = System.Drawing.Color.Salmon;
            this.label17.Location = new System.Drawing.Point(690, 544);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(196, 35);
            this.label17.TabIndex = 131;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = System.Drawing.Color.Red;
            this.label5.Location = new System.Drawing.Point(269, 291);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(449, 30);
            this.label5.TabIndex = 132;
            this.label5.Text = "以下の処理は、必ず事前に「証書番号入力」を行ってから\r\n実行して下さい。";
            // 
            // lblBack
            // 
            this.lblBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblBack.Location = new System.Drawing.Point(129, 118);
            this.lblBack.Name = "lblBack";
            this.lblBack.Size = new System.Drawing.Size(700, 407);
            this.lblBack.TabIndex = 133;
            // 
            // Lbl00Kakushi
            // 
            this.Lbl00Kakushi.Location = new System.Drawing.Point(3, 20);
            this.Lbl00Kakushi.Name = "Lbl00Kakushi";
            this.Lbl00Kakushi.Size = new System.Drawing.Size(979, 5);
            this.Lbl00Kakushi.TabIndex = 134;
            this.Lbl00Kakushi.Text = "T";
            // 
            // TbFunc
            // 
            this.TbFunc.BackColor = System.Drawing.Color.White;
            this.TbFunc.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.TbFunc.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.TbFunc.Location = new System.Drawing.Point(893, 567);
            this.TbFunc.Name = "TbFunc";
            this.TbFunc.Size = new System.Drawing.Size(45, 15);
            this.TbFunc.TabIndex = 0;
            this.TbFunc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TbFunc.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TbFunc_KeyPress);
            // 
            // btnC01_Sotugyoukubun
            // 
            this.btnC01_Sotugyoukubun.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC01_Sotugyoukubun.Location = new System.Drawing.Point(3, 3);
            this.btnC01_Sotugyoukubun.Name = "btnC01_Sotugyoukubun";
            this.btnC01_Sotugyoukubun.Size = new System.Drawing.Size(272, 35);
            this.btnC01_Sotugyoukubun.TabIndex = 135;
            this.btnC01_Sotugyoukubun.Text = "1：卒業区分（前期・後期）入力";
            this.btnC01_Sotugyoukubun.UseVisualStyleBackColor = true;
            this.btnC01_Sotugyoukubun.Click += new System.EventHandler(this.btnC01_Sotugyoukubun_Click);
            // 
            // btnC03_Jizen
            // 
            this.btnC03_Jizen.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC03_Jizen.Location = new System.Drawing.Point(3, 47);
            this.btnC03_Jizen.Name = "btnC03_Jizen";
            this.btnC03_Jizen.Size = new System.Drawing.Size(272, 35);
            this.btnC03_Jizen.TabIndex = 137;
            this.btnC03_Jizen.Text = "2：卒業予定生徒の事前調査  ";
            this.btnC03_Jizen.UseVisualStyleBackColor = true;
            this.btnC03_Jizen.Click += new System.EventHandler(this.btnC02_Jizen_Click);
            // 
            // btnC03_Syousyo
            // 
            this.btnC03_Syousyo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnC03_Syousyo.Location = new System.Drawing.Point(3, 91);
            this.btnC03_Syousyo.Name = "btnC03_Syousyo";
            this.btnC03_Syousyo.Size = new System.Drawing.Size(272, 35);
            this.btnC03_Syousyo.TabIndex = 139;
            this.btnC03_Syousyo.Text = "3：証書番号入力 \u3000\u3000 \u3000\u3000\u3000\u3000\u3000 ";
            this.btnC03_Syousyo.UseVisualStyleBackColor = true;
            this.btnC03_Syousyo.Click += new System.EventHandler(this.btnC03_Syousyo_Click);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.btnC03_Syousyo);
            this.panel2.Controls.Add(this.btnC03_Jizen);
            this.panel2.Controls.Add(this.btnC01_Sotugyoukubun);
            this.panel2.Location = new System.Drawing.Point(353, 137);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(291, 140);
            this.panel2.TabIndex = 141;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnC02_Jizen);
            this.panel1.Controls.Add(this.btnC01_Syousyo);
            this.panel1.Location = new System.Drawing.Point(313, 161);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(331, 99);
            this.panel1.TabIndex = 142;
            this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
            // 
            // FormPrintSotugyoMenu
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.Lbl00Kakushi);
            this.Controls.Add(this.TbFunc);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.label17);
            this.Controls.Add(this.btnC06_Meibo);
            this.Controls.Add(this.btnC05_Yomiage);
            this.Controls.Add(this.btnC04_Daicyo);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.btnC03_Jyousyo);
            this.Controls.Add(this.label23);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label34);
            this.Controls.Add(this.label36);
            this.Controls.Add(this.lblBack);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormPrintSotugyoMenu";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "卒業関係";
            this.Load += new System.EventHandler(this.FormPrintSotugyoMenu_Load);
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.Button btnC03_Jyousyo;
        private System.Windows.Forms.Button btnC02_Jizen;
        private System.Windows.Forms.Button btnC01_Syousyo;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Button btnC06_Meibo;
        private System.Windows.Forms.Button btnC05_Yomiage;
        private System.Windows.Forms.Button btnC04_Daicyo;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblBack;
        private System.Windows.Forms.Label Lbl00Kakushi;
        private System.Windows.Forms.TextBox TbFunc;
        private System.Windows.Forms.Button btnC01_Sotugyoukubun;
        private System.Windows.Forms.Button btnC03_Jizen;
        private System.Windows.Forms.Button btnC03_Syousyo;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel1;
    }
}
