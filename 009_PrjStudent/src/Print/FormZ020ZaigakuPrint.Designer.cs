namespace PrjStudent.Print
{
    partial class FormZ020ZaigakuPrint
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ020ZaigakuPrint));
            this.chk00Hakko = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.txt10HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.msk01HakkoDate = new System.Windows.Forms.MaskedTextBox();
            this.lblHakkoDate = new System.Windows.Forms.Label();
            this.txt08HakkoNo = new System.Windows.Forms.TextBox();
            this.lblHakkoNo = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lblKara1 = new System.Windows.Forms.Label();
            this.txt07Class_To = new System.Windows.Forms.TextBox();
            this.txt03Gakunen_To = new System.Windows.Forms.TextBox();
            this.txt06Class_Fr = new System.Windows.Forms.TextBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.txt05Gakka = new System.Windows.Forms.TextBox();
            this.lblGakka = new System.Windows.Forms.Label();
            this.txt04Name = new System.Windows.Forms.TextBox();
            this.lblName = new System.Windows.Forms.Label();
            this.txt02Gakunen_Fr = new System.Windows.Forms.TextBox();
            this.lblGakunen = new System.Windows.Forms.Label();
            this.txt01Kana = new System.Windows.Forms.TextBox();
            this.lblKana = new System.Windows.Forms.Label();
            this.txt00Code = new System.Windows.Forms.TextBox();
            this.lbl01Code = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblComment2 = new System.Windows.Forms.Label();
            this.lblComment1 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.chk00GakunenTsu = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // chk00Hakko
            // 
            this.chk00Hakko.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk00Hakko.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk00Hakko.Location = new System.Drawing.Point(684, 289);
            this.chk00Hakko.Name = "chk00Hakko";
            this.chk00Hakko.Size = new System.Drawing.Size(191, 24);
            this.chk00Hakko.TabIndex = 22;
            this.chk00Hakko.Text = "発行年月を印刷する";
            this.chk00Hakko.UseVisualStyleBackColor = false;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.MistyRose;
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label3.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label3.Location = new System.Drawing.Point(649, 254);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(250, 20);
            this.label3.TabIndex = 125;
            this.label3.Text = "※チェックを外すと印刷されません。";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 24;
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
            this.btnKensaku.TabIndex = 23;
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
            this.label21.TabIndex = 123;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 124;
            // 
            // txt10HakkoWareki
            // 
            this.txt10HakkoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt10HakkoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt10HakkoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt10HakkoWareki.Location = new System.Drawing.Point(224, 366);
            this.txt10HakkoWareki.MaxLength = 1;
            this.txt10HakkoWareki.Name = "txt10HakkoWareki";
            this.txt10HakkoWareki.Size = new System.Drawing.Size(18, 23);
            this.txt10HakkoWareki.TabIndex = 20;
            this.txt10HakkoWareki.Text = "H";
            this.txt10HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt10HakkoWareki.Validated += new System.EventHandler(this.txt10HakkoWareki_Validated);
            // 
            // msk01HakkoDate
            // 
            this.msk01HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk01HakkoDate.Location = new System.Drawing.Point(248, 366);
            this.msk01HakkoDate.Mask = "00/00/00";
            this.msk01HakkoDate.Name = "msk01HakkoDate";
            this.msk01HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk01HakkoDate.TabIndex = 21;
            this.msk01HakkoDate.Enter += new System.EventHandler(this.msk01HakkoDate_Enter);
            this.msk01HakkoDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk01HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = System.Drawing.Color.White;
            this.lblHakkoDate.Location = new System.Drawing.Point(114, 366);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoDate.TabIndex = 19;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt08HakkoNo
            // 
            this.txt08HakkoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt08HakkoNo.Location = new System.Drawing.Point(221, 289);
            this.txt08HakkoNo.Name = "txt08HakkoNo";
            this.txt08HakkoNo.Size = new System.Drawing.Size(132, 22);
            this.txt08HakkoNo.TabIndex = 18;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoNo.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = System.Drawing.Color.White;
            this.lblHakkoNo.Location = new System.Drawing.Point(114, 289);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoNo.TabIndex = 17;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label9
            // 
            this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label9.Location = new System.Drawing.Point(803, 190);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(25, 22);
            this.label9.TabIndex = 15;
            this.label9.Text = "～";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblKara1
            // 
            this.lblKara1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblKara1.Location = new System.Drawing.Point(803, 151);
            this.lblKara1.Name = "lblKara1";
            this.lblKara1.Size = new System.Drawing.Size(25, 22);
            this.lblKara1.TabIndex = 7;
            this.lblKara1.Text = "～";
            this.lblKara1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt07Class_To
            // 
            this.txt07Class_To.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt07Class_To.Location = new System.Drawing.Point(835, 190);
            this.txt07Class_To.Name = "txt07Class_To";
            this.txt07Class_To.Size = new System.Drawing.Size(40, 22);
            this.txt07Class_To.TabIndex = 16;
            // 
            // txt03Gakunen_To
            // 
            this.txt03Gakunen_To.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt03Gakunen_To.Location = new System.Drawing.Point(835, 151);
            this.txt03Gakunen_To.Name = "txt03Gakunen_To";
            this.txt03Gakunen_To.Size = new System.Drawing.Size(40, 22);
            this.txt03Gakunen_To.TabIndex = 8;
            // 
            // txt06Class_Fr
            // 
            this.txt06Class_Fr.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt06Class_Fr.Location = new System.Drawing.Point(756, 190);
            this.txt06Class_Fr.Name = "txt06Class_Fr";
            this.txt06Class_Fr.Size = new System.Drawing.Size(40, 22);
            this.txt06Class_Fr.TabIndex = 14;
            // 
            // lblClass
            // 
            this.lblClass.BackColor = System.Drawing.Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = System.Drawing.Color.White;
            this.lblClass.Location = new System.Drawing.Point(649, 190);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new System.Drawing.Size(100, 23);
            this.lblClass.TabIndex = 13;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt05Gakka
            // 
            this.txt05Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt05Gakka.Location = new System.Drawing.Point(488, 190);
            this.txt05Gakka.Name = "txt05Gakka";
            this.txt05Gakka.Size = new System.Drawing.Size(132, 22);
            this.txt05Gakka.TabIndex = 12;
            // 
            // lblGakka
            // 
            this.lblGakka.BackColor = System.Drawing.Color.Navy;
            this.lblGakka.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakka.ForeColor = System.Drawing.Color.White;
            this.lblGakka.Location = new System.Drawing.Point(381, 190);
            this.lblGakka.Name = "lblGakka";
            this.lblGakka.Size = new System.Drawing.Size(100, 23);
            this.lblGakka.TabIndex = 11;
            this.lblGakka.Text = "学　　科";
            this.lblGakka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt04Name
            // 
            this.txt04Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt04Name.Location = new System.Drawing.Point(221, 190);
            this.txt04Name.Name = "txt04Name";
            this.txt04Name.Size = new System.Drawing.Size(132, 22);
            this.txt04Name.TabIndex = 10;
            // 
            // lblName
            // 
            this.lblName.BackColor = System.Drawing.Color.Navy;
            this.lblName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblName.ForeColor = System.Drawing.Color.White;
            this.lblName.Location = new System.Drawing.Point(114, 190);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(100, 23);
            this.lblName.TabIndex = 9;
            this.lblName.Text = "生徒氏名";
            this.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt02Gakunen_Fr
            // 
            this.txt02Gakunen_Fr.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02Gakunen_Fr.Location = new System.Drawing.Point(756, 151);
            this.txt02Gakunen_Fr.Name = "txt02Gakunen_Fr";
            this.txt02Gakunen_Fr.Size = new System.Drawing.Size(40, 22);
            this.txt02Gakunen_Fr.TabIndex = 6;
            // 
            // lblGakunen
            // 
            this.lblGakunen.BackColor = System.Drawing.Color.Navy;
            this.lblGakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakunen.ForeColor = System.Drawing.Color.White;
            this.lblGakunen.Location = new System.Drawing.Point(649, 151);
            this.lblGakunen.Name = "lblGakunen";
            this.lblGakunen.Size = new System.Drawing.Size(100, 23);
            this.lblGakunen.TabIndex = 5;
            this.lblGakunen.Text = "学年";
            this.lblGakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt01Kana
            // 
            this.txt01Kana.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Kana.ImeMode = System.Windows.Forms.ImeMode.On;
            this.txt01Kana.Location = new System.Drawing.Point(488, 151);
            this.txt01Kana.Name = "txt01Kana";
            this.txt01Kana.Size = new System.Drawing.Size(132, 22);
            this.txt01Kana.TabIndex = 4;
            // 
            // lblKana
            // 
            this.lblKana.BackColor = System.Drawing.Color.Navy;
            this.lblKana.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblKana.ForeColor = System.Drawing.Color.White;
            this.lblKana.Location = new System.Drawing.Point(381, 151);
            this.lblKana.Name = "lblKana";
            this.lblKana.Size = new System.Drawing.Size(100, 23);
            this.lblKana.TabIndex = 3;
            this.lblKana.Text = "ふりがな";
            this.lblKana.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt00Code
            // 
            this.txt00Code.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Code.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt00Code.Location = new System.Drawing.Point(221, 151);
            this.txt00Code.Name = "txt00Code";
            this.txt00Code.Size = new System.Drawing.Size(132, 22);
            this.txt00Code.TabIndex = 2;
            // 
            // lbl01Code
            // 
            this.lbl01Code.BackColor = System.Drawing.Color.Navy;
            this.lbl01Code.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl01Code.ForeColor = System.Drawing.Color.White;
            this.lbl01Code.Location = new System.Drawing.Point(114, 151);
            this.lbl01Code.Name = "lbl01Code";
            this.lbl01Code.Size = new System.Drawing.Size(100, 23);
            this.lbl01Code.TabIndex = 1;
            this.lbl01Code.Text = "生徒コード";
            this.lbl01Code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 336);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(324, 15);
            this.lblComment4.TabIndex = 94;
            this.lblComment4.Text = "３．在学証明書の発行日付を入力してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new System.Drawing.Point(99, 254);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(384, 15);
            this.lblComment2.TabIndex = 92;
            this.lblComment2.Text = "２．在学証明書に印刷する発行番号を入力してください。";
            this.lblComment2.Click += new System.EventHandler(this.lblComment2_Click);
            // 
            // lblComment1
            // 
            this.lblComment1.AutoSize = true;
            this.lblComment1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment1.Location = new System.Drawing.Point(99, 86);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new System.Drawing.Size(497, 45);
            this.lblComment1.TabIndex = 91;
            this.lblComment1.Text = "１．下記の検索条件を入力してください。\r\n※生徒コードを入力する場合は、他の条件を入力する必要はありません。\r\n　 全てのデータを見る場合は、そのまま 【検索】 ボタンを押して下さい。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(387, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(220, 30);
            this.lblTitle.TabIndex = 88;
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
            this.label2.TabIndex = 90;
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
            this.label1.TabIndex = 89;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 65);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 477);
            this.label4.TabIndex = 126;
            // 
            // chk00GakunenTsu
            // 
            this.chk00GakunenTsu.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk00GakunenTsu.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk00GakunenTsu.Location = new System.Drawing.Point(684, 311);
            this.chk00GakunenTsu.Name = "chk00GakunenTsu";
            this.chk00GakunenTsu.Size = new System.Drawing.Size(215, 24);
            this.chk00GakunenTsu.TabIndex = 127;
            this.chk00GakunenTsu.Text = "学年を印刷する(通信制)";
            this.chk00GakunenTsu.UseVisualStyleBackColor = false;
            // 
            // FormZ020ZaigakuPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.chk00GakunenTsu);
            this.Controls.Add(this.chk00Hakko);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.txt10HakkoWareki);
            this.Controls.Add(this.msk01HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.txt08HakkoNo);
            this.Controls.Add(this.lblHakkoNo);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.lblKara1);
            this.Controls.Add(this.txt07Class_To);
            this.Controls.Add(this.txt03Gakunen_To);
            this.Controls.Add(this.txt06Class_Fr);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.txt05Gakka);
            this.Controls.Add(this.lblGakka);
            this.Controls.Add(this.txt04Name);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.txt02Gakunen_Fr);
            this.Controls.Add(this.lblGakunen);
            this.Controls.Add(this.txt01Kana);
            this.Controls.Add(this.lblKana);
            this.Controls.Add(this.txt00Code);
            this.Controls.Add(this.lbl01Code);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblComment2);
            this.Controls.Add(this.lblComment1);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormZ020ZaigakuPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力画面（在学証明）";
            this.Load += new System.EventHandler(this.FormZaigakuPrint_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ020ZaigakuPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ020ZaigakuPrint_KeyPress);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
