namespace PrjStudent.Print
{
    partial class FormM030MiDaicyoPrint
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormM030MiDaicyoPrint));
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.RbtMcodeGakuseki = new System.Windows.Forms.RadioButton();
            this.RbtMcodeSeito = new System.Windows.Forms.RadioButton();
            this.lblMibunNo = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.msk00HakkoDate = new System.Windows.Forms.MaskedTextBox();
            this.lblHakkoDate = new System.Windows.Forms.Label();
            this.txt01Class = new System.Windows.Forms.TextBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblComment2 = new System.Windows.Forms.Label();
            this.lblComment1 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txt00Gakunen = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.txt02HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.Cmb_Gakunen = new System.Windows.Forms.ComboBox();
            this.Cmb_Class = new System.Windows.Forms.ComboBox();
            this.CbGakuKanri = new System.Windows.Forms.CheckBox();
            this.GrpBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GrpBox1
            // 
            this.GrpBox1.Controls.Add(this.RbtMcodeGakuseki);
            this.GrpBox1.Controls.Add(this.RbtMcodeSeito);
            this.GrpBox1.Location = new System.Drawing.Point(221, 358);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(399, 50);
            this.GrpBox1.TabIndex = 18;
            this.GrpBox1.TabStop = false;
            // 
            // RbtMcodeGakuseki
            // 
            this.RbtMcodeGakuseki.AutoSize = true;
            this.RbtMcodeGakuseki.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtMcodeGakuseki.Location = new System.Drawing.Point(207, 18);
            this.RbtMcodeGakuseki.Name = "RbtMcodeGakuseki";
            this.RbtMcodeGakuseki.Size = new System.Drawing.Size(144, 19);
            this.RbtMcodeGakuseki.TabIndex = 1;
            this.RbtMcodeGakuseki.TabStop = true;
            this.RbtMcodeGakuseki.Text = "学籍番号を使う";
            this.RbtMcodeGakuseki.UseVisualStyleBackColor = true;
            // 
            // RbtMcodeSeito
            // 
            this.RbtMcodeSeito.AutoSize = true;
            this.RbtMcodeSeito.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtMcodeSeito.Location = new System.Drawing.Point(23, 19);
            this.RbtMcodeSeito.Name = "RbtMcodeSeito";
            this.RbtMcodeSeito.Size = new System.Drawing.Size(161, 19);
            this.RbtMcodeSeito.TabIndex = 0;
            this.RbtMcodeSeito.TabStop = true;
            this.RbtMcodeSeito.Text = "生徒コードを使う";
            this.RbtMcodeSeito.UseVisualStyleBackColor = true;
            // 
            // lblMibunNo
            // 
            this.lblMibunNo.BackColor = System.Drawing.Color.Navy;
            this.lblMibunNo.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblMibunNo.ForeColor = System.Drawing.Color.White;
            this.lblMibunNo.Location = new System.Drawing.Point(114, 371);
            this.lblMibunNo.Name = "lblMibunNo";
            this.lblMibunNo.Size = new System.Drawing.Size(100, 23);
            this.lblMibunNo.TabIndex = 17;
            this.lblMibunNo.Text = "身分証明番号";
            this.lblMibunNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 21;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 19;
            this.btnKensaku.Text = "検　索";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 20;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 22;
            // 
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new System.Drawing.Point(244, 252);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk00HakkoDate.TabIndex = 15;
            this.msk00HakkoDate.Enter += new System.EventHandler(this.msk00HakkoDate_Enter);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = System.Drawing.Color.White;
            this.lblHakkoDate.Location = new System.Drawing.Point(114, 252);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoDate.TabIndex = 13;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt01Class
            // 
            this.txt01Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Class.Location = new System.Drawing.Point(498, 91);
            this.txt01Class.Name = "txt01Class";
            this.txt01Class.Size = new System.Drawing.Size(40, 22);
            this.txt01Class.TabIndex = 11;
            this.txt01Class.Visible = false;
            // 
            // lblClass
            // 
            this.lblClass.BackColor = System.Drawing.Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = System.Drawing.Color.White;
            this.lblClass.Location = new System.Drawing.Point(114, 151);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new System.Drawing.Size(100, 23);
            this.lblClass.TabIndex = 5;
            this.lblClass.Text = "学年 ・ クラス";
            this.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 317);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(262, 15);
            this.lblComment4.TabIndex = 16;
            this.lblComment4.Text = "３．印刷オプションを指定してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new System.Drawing.Point(99, 211);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(324, 15);
            this.lblComment2.TabIndex = 12;
            this.lblComment2.Text = "２．身分証明書の発行日付を入力してください。";
            // 
            // lblComment1
            // 
            this.lblComment1.AutoSize = true;
            this.lblComment1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment1.Location = new System.Drawing.Point(99, 94);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new System.Drawing.Size(245, 30);
            this.lblComment1.TabIndex = 4;
            this.lblComment1.Text = "１．学年・クラスを入力してください。\r\n　　学年だけでも構いません。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(387, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(220, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "条件入力";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(390, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(220, 30);
            this.label2.TabIndex = 1;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(393, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(220, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 65);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 408);
            this.label4.TabIndex = 3;
            // 
            // txt00Gakunen
            // 
            this.txt00Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Gakunen.Location = new System.Drawing.Point(415, 91);
            this.txt00Gakunen.Name = "txt00Gakunen";
            this.txt00Gakunen.Size = new System.Drawing.Size(40, 22);
            this.txt00Gakunen.TabIndex = 10;
            this.txt00Gakunen.Visible = false;
            this.txt00Gakunen.Validating += new System.ComponentModel.CancelEventHandler(this.txt00Gakunen_Validating);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label6.Location = new System.Drawing.Point(328, 154);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(23, 15);
            this.label6.TabIndex = 7;
            this.label6.Text = "年";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label7.Location = new System.Drawing.Point(461, 154);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(23, 15);
            this.label7.TabIndex = 9;
            this.label7.Text = "組";
            // 
            // txt02HakkoWareki
            // 
            this.txt02HakkoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt02HakkoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02HakkoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt02HakkoWareki.Location = new System.Drawing.Point(221, 251);
            this.txt02HakkoWareki.MaxLength = 1;
            this.txt02HakkoWareki.Name = "txt02HakkoWareki";
            this.txt02HakkoWareki.Size = new System.Drawing.Size(18, 23);
            this.txt02HakkoWareki.TabIndex = 14;
            this.txt02HakkoWareki.Text = "H";
            this.txt02HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // Cmb_Gakunen
            // 
            this.Cmb_Gakunen.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Gakunen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Gakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Gakunen.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Gakunen.FormattingEnabled = true;
            this.Cmb_Gakunen.Location = new System.Drawing.Point(221, 151);
            this.Cmb_Gakunen.Name = "Cmb_Gakunen";
            this.Cmb_Gakunen.Size = new System.Drawing.Size(101, 23);
            this.Cmb_Gakunen.TabIndex = 6;
            this.Cmb_Gakunen.SelectedValueChanged += new System.EventHandler(this.Cmb_Gakunen_SelectedValueChanged);
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new System.Drawing.Point(354, 151);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new System.Drawing.Size(101, 23);
            this.Cmb_Class.TabIndex = 8;
            // 
            // CbGakuKanri
            // 
            this.CbGakuKanri.AutoSize = true;
            this.CbGakuKanri.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CbGakuKanri.ForeColor = System.Drawing.Color.Red;
            this.CbGakuKanri.Location = new System.Drawing.Point(167, 180);
            this.CbGakuKanri.Name = "CbGakuKanri";
            this.CbGakuKanri.Size = new System.Drawing.Size(336, 17);
            this.CbGakuKanri.TabIndex = 366;
            this.CbGakuKanri.Text = "(通信制学校向け) 同一クラスで、複数学年を管理する";
            this.CbGakuKanri.UseVisualStyleBackColor = true;
            this.CbGakuKanri.CheckedChanged += new System.EventHandler(this.CbGakuKanri_CheckedChanged);
            // 
            // FormM030MiDaicyoPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CbGakuKanri);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.Cmb_Gakunen);
            this.Controls.Add(this.txt02HakkoWareki);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.lblMibunNo);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.msk00HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.txt01Class);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblComment2);
            this.Controls.Add(this.lblComment1);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txt00Gakunen);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormM030MiDaicyoPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力画面（身分証明書発行台帳）";
            this.Load += new System.EventHandler(this.FormMiDaicyoPrint_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormM030MiDaicyoPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormM030MiDaicyoPrint_KeyPress);
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
