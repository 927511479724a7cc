namespace PrjStudent.InputSeitoIdo
{
   partial class FormSeitoIdo1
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
         System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSeitoIdo1));
         this.label1 = new System.Windows.Forms.Label();
         this.label2 = new System.Windows.Forms.Label();
         this.label3 = new System.Windows.Forms.Label();
         this.label4 = new System.Windows.Forms.Label();
         this.label13 = new System.Windows.Forms.Label();
         this.label14 = new System.Windows.Forms.Label();
         this.label15 = new System.Windows.Forms.Label();
         this.label20 = new System.Windows.Forms.Label();
         this.label29 = new System.Windows.Forms.Label();
         this.Txt01Seito = new PrjStudent.ctl.TextBoxEx();
         this.Txt02Gakuseki = new PrjStudent.ctl.TextBoxEx();
         this.Txt03Name = new PrjStudent.ctl.TextBoxEx();
         this.Cmb02Gakka = new System.Windows.Forms.ComboBox();
         this.Txt04Gakunen = new PrjStudent.ctl.TextBoxEx();
         this.Txt05Kumi = new PrjStudent.ctl.TextBoxEx();
         this.Cmb03Kahi = new System.Windows.Forms.ComboBox();
         this.Txt11Biko = new PrjStudent.ctl.TextBoxEx();
         this.BtnPf01 = new System.Windows.Forms.Button();
         this.BtnPf02 = new System.Windows.Forms.Button();
         this.BtnPf03 = new System.Windows.Forms.Button();
         this.BtnPf04 = new System.Windows.Forms.Button();
         this.BtnPf05 = new System.Windows.Forms.Button();
         this.BtnPf06 = new System.Windows.Forms.Button();
         this.BtnPf07 = new System.Windows.Forms.Button();
         this.BtnPf08 = new System.Windows.Forms.Button();
         this.BtnPf09 = new System.Windows.Forms.Button();
         this.BtnPf10 = new System.Windows.Forms.Button();
         this.Txt00Seiri = new PrjStudent.ctl.TextBoxEx();
         this.label5 = new System.Windows.Forms.Label();
         this.Cmb00Kubun = new System.Windows.Forms.ComboBox();
         this.label6 = new System.Windows.Forms.Label();
         this.label7 = new System.Windows.Forms.Label();
         this.Cmb01Katei = new System.Windows.Forms.ComboBox();
         this.Txt06Riyu = new PrjStudent.ctl.TextBoxEx();
         this.label8 = new System.Windows.Forms.Label();
         this.label9 = new System.Windows.Forms.Label();
         this.Msk01KyugakuDateF = new System.Windows.Forms.MaskedTextBox();
         this.Txt07KyugakuWarekiFr = new PrjStudent.ctl.TextBoxEx();
         this.Txt08KyugakuWarekiTo = new PrjStudent.ctl.TextBoxEx();
         this.Msk02KyugakuDateT = new System.Windows.Forms.MaskedTextBox();
         this.Txt09KyokaWareki = new PrjStudent.ctl.TextBoxEx();
         this.Msk03KyokaDate = new System.Windows.Forms.MaskedTextBox();
         this.label11 = new System.Windows.Forms.Label();
         this.Txt10IdoWareki = new PrjStudent.ctl.TextBoxEx();
         this.Msk04IdoDate = new System.Windows.Forms.MaskedTextBox();
         this.label12 = new System.Windows.Forms.Label();
         this.label10 = new System.Windows.Forms.Label();
         this.LblGengo = new System.Windows.Forms.Label();
         this.LblNendo = new System.Windows.Forms.Label();
         this.label16 = new System.Windows.Forms.Label();
         this.Txt00UketukeWareki = new PrjStudent.ctl.TextBoxEx();
         this.Msk00UketukeDate = new System.Windows.Forms.MaskedTextBox();
         this.label17 = new System.Windows.Forms.Label();
         this.label19 = new System.Windows.Forms.Label();
         this.label21 = new System.Windows.Forms.Label();
         this.label22 = new System.Windows.Forms.Label();
         this.label18 = new System.Windows.Forms.Label();
         this.label23 = new System.Windows.Forms.Label();
         this.label24 = new System.Windows.Forms.Label();
         this.label25 = new System.Windows.Forms.Label();
         this.label26 = new System.Windows.Forms.Label();
         this.label27 = new System.Windows.Forms.Label();
         this.label28 = new System.Windows.Forms.Label();
         this.LblStat = new System.Windows.Forms.Label();
         this.LblSCD = new System.Windows.Forms.Label();
         this.Cmb23KumiMei = new System.Windows.Forms.ComboBox();
         this.SuspendLayout();
         // 
         // label1
         // 
         this.label1.BackColor = System.Drawing.Color.Navy;
         this.label1.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label1.ForeColor = System.Drawing.Color.White;
         this.label1.Location = new System.Drawing.Point(33, 34);
         this.label1.Name = "label1";
         this.label1.Size = new System.Drawing.Size(488, 30);
         this.label1.TabIndex = 0;
         this.label1.Text = "生徒異動（退学・休学・留学・復学）入力";
         this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label2
         // 
         this.label2.BackColor = System.Drawing.Color.Navy;
         this.label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label2.ForeColor = System.Drawing.Color.White;
         this.label2.Location = new System.Drawing.Point(472, 141);
         this.label2.Name = "label2";
         this.label2.Size = new System.Drawing.Size(94, 23);
         this.label2.TabIndex = 1;
         this.label2.Text = "生徒コード";
         this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label3
         // 
         this.label3.BackColor = System.Drawing.Color.Navy;
         this.label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label3.ForeColor = System.Drawing.Color.White;
         this.label3.Location = new System.Drawing.Point(582, 141);
         this.label3.Name = "label3";
         this.label3.Size = new System.Drawing.Size(97, 23);
         this.label3.TabIndex = 2;
         this.label3.Text = "学籍番号";
         this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label4
         // 
         this.label4.BackColor = System.Drawing.Color.Navy;
         this.label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label4.ForeColor = System.Drawing.Color.White;
         this.label4.Location = new System.Drawing.Point(694, 141);
         this.label4.Name = "label4";
         this.label4.Size = new System.Drawing.Size(179, 23);
         this.label4.TabIndex = 3;
         this.label4.Text = "氏　名";
         this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label13
         // 
         this.label13.BackColor = System.Drawing.Color.Navy;
         this.label13.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label13.ForeColor = System.Drawing.Color.White;
         this.label13.Location = new System.Drawing.Point(532, 234);
         this.label13.Name = "label13";
         this.label13.Size = new System.Drawing.Size(44, 23);
         this.label13.TabIndex = 10;
         this.label13.Text = "組";
         this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label14
         // 
         this.label14.BackColor = System.Drawing.Color.Navy;
         this.label14.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label14.ForeColor = System.Drawing.Color.White;
         this.label14.Location = new System.Drawing.Point(472, 234);
         this.label14.Name = "label14";
         this.label14.Size = new System.Drawing.Size(46, 23);
         this.label14.TabIndex = 9;
         this.label14.Text = "学年";
         this.label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label15
         // 
         this.label15.BackColor = System.Drawing.Color.Navy;
         this.label15.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label15.ForeColor = System.Drawing.Color.White;
         this.label15.Location = new System.Drawing.Point(257, 234);
         this.label15.Name = "label15";
         this.label15.Size = new System.Drawing.Size(192, 23);
         this.label15.TabIndex = 8;
         this.label15.Text = "学　科";
         this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label20
         // 
         this.label20.BackColor = System.Drawing.Color.Navy;
         this.label20.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label20.ForeColor = System.Drawing.Color.White;
         this.label20.Location = new System.Drawing.Point(136, 330);
         this.label20.Name = "label20";
         this.label20.Size = new System.Drawing.Size(49, 23);
         this.label20.TabIndex = 15;
         this.label20.Text = "可否";
         this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label29
         // 
         this.label29.BackColor = System.Drawing.Color.Navy;
         this.label29.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label29.ForeColor = System.Drawing.Color.White;
         this.label29.Location = new System.Drawing.Point(136, 422);
         this.label29.Name = "label29";
         this.label29.Size = new System.Drawing.Size(458, 23);
         this.label29.TabIndex = 26;
         this.label29.Text = "備　考";
         this.label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // Txt01Seito
         // 
         this.Txt01Seito.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt01Seito.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt01Seito.Location = new System.Drawing.Point(472, 168);
         this.Txt01Seito.MaxLength = 10;
         this.Txt01Seito.Name = "Txt01Seito";
         this.Txt01Seito.Size = new System.Drawing.Size(94, 23);
         this.Txt01Seito.TabIndex = 4;
         this.Txt01Seito.Text = "12345678";
         this.Txt01Seito.Enter += new System.EventHandler(this.Txt01Seito_Enter);
         this.Txt01Seito.Validating += new System.ComponentModel.CancelEventHandler(this.Txt01Seito_Validating);
         // 
         // Txt02Gakuseki
         // 
         this.Txt02Gakuseki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt02Gakuseki.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt02Gakuseki.Location = new System.Drawing.Point(582, 168);
         this.Txt02Gakuseki.MaxLength = 10;
         this.Txt02Gakuseki.Name = "Txt02Gakuseki";
         this.Txt02Gakuseki.Size = new System.Drawing.Size(97, 23);
         this.Txt02Gakuseki.TabIndex = 5;
         this.Txt02Gakuseki.Text = "12345678";
         // 
         // Txt03Name
         // 
         this.Txt03Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt03Name.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Txt03Name.Location = new System.Drawing.Point(694, 168);
         this.Txt03Name.MaxLength = 20;
         this.Txt03Name.Name = "Txt03Name";
         this.Txt03Name.Size = new System.Drawing.Size(179, 23);
         this.Txt03Name.TabIndex = 6;
         this.Txt03Name.Text = "山本　一郎";
         // 
         // Cmb02Gakka
         // 
         this.Cmb02Gakka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.Cmb02Gakka.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
         this.Cmb02Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Cmb02Gakka.FormattingEnabled = true;
         this.Cmb02Gakka.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Cmb02Gakka.Location = new System.Drawing.Point(257, 260);
         this.Cmb02Gakka.Name = "Cmb02Gakka";
         this.Cmb02Gakka.Size = new System.Drawing.Size(192, 24);
         this.Cmb02Gakka.TabIndex = 8;
         // 
         // Txt04Gakunen
         // 
         this.Txt04Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt04Gakunen.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt04Gakunen.Location = new System.Drawing.Point(472, 261);
         this.Txt04Gakunen.MaxLength = 2;
         this.Txt04Gakunen.Name = "Txt04Gakunen";
         this.Txt04Gakunen.Size = new System.Drawing.Size(46, 23);
         this.Txt04Gakunen.TabIndex = 9;
         this.Txt04Gakunen.Text = "12";
         this.Txt04Gakunen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         // 
         // Txt05Kumi
         // 
         this.Txt05Kumi.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt05Kumi.ImeMode = System.Windows.Forms.ImeMode.Off;
         this.Txt05Kumi.Location = new System.Drawing.Point(532, 262);
         this.Txt05Kumi.MaxLength = 2;
         this.Txt05Kumi.Name = "Txt05Kumi";
         this.Txt05Kumi.Size = new System.Drawing.Size(44, 23);
         this.Txt05Kumi.TabIndex = 10;
         this.Txt05Kumi.Text = "12";
         this.Txt05Kumi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         // 
         // Cmb03Kahi
         // 
         this.Cmb03Kahi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.Cmb03Kahi.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
         this.Cmb03Kahi.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Cmb03Kahi.FormattingEnabled = true;
         this.Cmb03Kahi.Location = new System.Drawing.Point(136, 356);
         this.Cmb03Kahi.Name = "Cmb03Kahi";
         this.Cmb03Kahi.Size = new System.Drawing.Size(49, 24);
         this.Cmb03Kahi.TabIndex = 12;
         // 
         // Txt11Biko
         // 
         this.Txt11Biko.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt11Biko.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Txt11Biko.Location = new System.Drawing.Point(136, 449);
         this.Txt11Biko.MaxLength = 40;
         this.Txt11Biko.Name = "Txt11Biko";
         this.Txt11Biko.Size = new System.Drawing.Size(458, 23);
         this.Txt11Biko.TabIndex = 21;
         this.Txt11Biko.Text = "サンプル市";
         // 
         // BtnPf01
         // 
         this.BtnPf01.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf01.Location = new System.Drawing.Point(19, 561);
         this.BtnPf01.Name = "BtnPf01";
         this.BtnPf01.Size = new System.Drawing.Size(90, 40);
         this.BtnPf01.TabIndex = 65;
         this.BtnPf01.TabStop = false;
         this.BtnPf01.Text = "前データ";
         this.BtnPf01.UseVisualStyleBackColor = true;
         this.BtnPf01.Click += new System.EventHandler(this.BtnPf01_Click);
         // 
         // BtnPf02
         // 
         this.BtnPf02.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf02.Location = new System.Drawing.Point(111, 561);
         this.BtnPf02.Name = "BtnPf02";
         this.BtnPf02.Size = new System.Drawing.Size(90, 40);
         this.BtnPf02.TabIndex = 66;
         this.BtnPf02.TabStop = false;
         this.BtnPf02.Text = "次データ";
         this.BtnPf02.UseVisualStyleBackColor = true;
         this.BtnPf02.Click += new System.EventHandler(this.BtnPf02_Click);
         // 
         // BtnPf03
         // 
         this.BtnPf03.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf03.Location = new System.Drawing.Point(203, 561);
         this.BtnPf03.Name = "BtnPf03";
         this.BtnPf03.Size = new System.Drawing.Size(90, 40);
         this.BtnPf03.TabIndex = 67;
         this.BtnPf03.TabStop = false;
         this.BtnPf03.Text = "異動データの検索";
         this.BtnPf03.UseVisualStyleBackColor = true;
         this.BtnPf03.Click += new System.EventHandler(this.BtnPf03_Click);
         // 
         // BtnPf04
         // 
         this.BtnPf04.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf04.Location = new System.Drawing.Point(295, 561);
         this.BtnPf04.Name = "BtnPf04";
         this.BtnPf04.Size = new System.Drawing.Size(90, 40);
         this.BtnPf04.TabIndex = 68;
         this.BtnPf04.TabStop = false;
         this.BtnPf04.Text = "表形式";
         this.BtnPf04.UseVisualStyleBackColor = true;
         this.BtnPf04.Click += new System.EventHandler(this.BtnPf04_Click);
         // 
         // BtnPf05
         // 
         this.BtnPf05.Enabled = false;
         this.BtnPf05.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf05.Location = new System.Drawing.Point(407, 561);
         this.BtnPf05.Name = "BtnPf05";
         this.BtnPf05.Size = new System.Drawing.Size(90, 40);
         this.BtnPf05.TabIndex = 69;
         this.BtnPf05.TabStop = false;
         this.BtnPf05.Text = "生徒CD検索";
         this.BtnPf05.UseVisualStyleBackColor = true;
         this.BtnPf05.Click += new System.EventHandler(this.BtnPf05_Click);
         // 
         // BtnPf06
         // 
         this.BtnPf06.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf06.Location = new System.Drawing.Point(498, 561);
         this.BtnPf06.Name = "BtnPf06";
         this.BtnPf06.Size = new System.Drawing.Size(90, 40);
         this.BtnPf06.TabIndex = 70;
         this.BtnPf06.TabStop = false;
         this.BtnPf06.Text = "行削除";
         this.BtnPf06.UseVisualStyleBackColor = true;
         this.BtnPf06.Click += new System.EventHandler(this.BtnPf06_Click);
         // 
         // BtnPf07
         // 
         this.BtnPf07.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf07.Location = new System.Drawing.Point(589, 561);
         this.BtnPf07.Name = "BtnPf07";
         this.BtnPf07.Size = new System.Drawing.Size(90, 40);
         this.BtnPf07.TabIndex = 71;
         this.BtnPf07.TabStop = false;
         this.BtnPf07.UseVisualStyleBackColor = true;
         this.BtnPf07.Click += new System.EventHandler(this.BtnPf07_Click);
         // 
         // BtnPf08
         // 
         this.BtnPf08.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf08.Location = new System.Drawing.Point(680, 561);
         this.BtnPf08.Name = "BtnPf08";
         this.BtnPf08.Size = new System.Drawing.Size(90, 40);
         this.BtnPf08.TabIndex = 72;
         this.BtnPf08.TabStop = false;
         this.BtnPf08.Text = "新　規";
         this.BtnPf08.UseVisualStyleBackColor = true;
         this.BtnPf08.Click += new System.EventHandler(this.BtnPf08_Click);
         // 
         // BtnPf09
         // 
         this.BtnPf09.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf09.Location = new System.Drawing.Point(797, 561);
         this.BtnPf09.Name = "BtnPf09";
         this.BtnPf09.Size = new System.Drawing.Size(90, 40);
         this.BtnPf09.TabIndex = 73;
         this.BtnPf09.TabStop = false;
         this.BtnPf09.UseVisualStyleBackColor = true;
         this.BtnPf09.Click += new System.EventHandler(this.BtnPf09_Click);
         // 
         // BtnPf10
         // 
         this.BtnPf10.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.BtnPf10.Location = new System.Drawing.Point(888, 561);
         this.BtnPf10.Name = "BtnPf10";
         this.BtnPf10.Size = new System.Drawing.Size(90, 40);
         this.BtnPf10.TabIndex = 74;
         this.BtnPf10.TabStop = false;
         this.BtnPf10.Text = "戻　る";
         this.BtnPf10.UseVisualStyleBackColor = true;
         this.BtnPf10.Click += new System.EventHandler(this.BtnPf10_Click);
         // 
         // Txt00Seiri
         // 
         this.Txt00Seiri.Enabled = false;
         this.Txt00Seiri.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt00Seiri.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt00Seiri.Location = new System.Drawing.Point(135, 168);
         this.Txt00Seiri.MaxLength = 10;
         this.Txt00Seiri.Name = "Txt00Seiri";
         this.Txt00Seiri.Size = new System.Drawing.Size(97, 23);
         this.Txt00Seiri.TabIndex = 0;
         this.Txt00Seiri.Text = "12345678";
         // 
         // label5
         // 
         this.label5.BackColor = System.Drawing.Color.Navy;
         this.label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label5.ForeColor = System.Drawing.Color.White;
         this.label5.Location = new System.Drawing.Point(135, 141);
         this.label5.Name = "label5";
         this.label5.Size = new System.Drawing.Size(97, 23);
         this.label5.TabIndex = 75;
         this.label5.Text = "整理番号";
         this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // Cmb00Kubun
         // 
         this.Cmb00Kubun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.Cmb00Kubun.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
         this.Cmb00Kubun.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Cmb00Kubun.FormattingEnabled = true;
         this.Cmb00Kubun.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Cmb00Kubun.Location = new System.Drawing.Point(258, 167);
         this.Cmb00Kubun.Name = "Cmb00Kubun";
         this.Cmb00Kubun.Size = new System.Drawing.Size(66, 24);
         this.Cmb00Kubun.TabIndex = 1;
         // 
         // label6
         // 
         this.label6.BackColor = System.Drawing.Color.Navy;
         this.label6.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label6.ForeColor = System.Drawing.Color.White;
         this.label6.Location = new System.Drawing.Point(258, 141);
         this.label6.Name = "label6";
         this.label6.Size = new System.Drawing.Size(66, 23);
         this.label6.TabIndex = 78;
         this.label6.Text = "区分";
         this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label7
         // 
         this.label7.BackColor = System.Drawing.Color.Navy;
         this.label7.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label7.ForeColor = System.Drawing.Color.White;
         this.label7.Location = new System.Drawing.Point(136, 234);
         this.label7.Name = "label7";
         this.label7.Size = new System.Drawing.Size(96, 23);
         this.label7.TabIndex = 80;
         this.label7.Text = "課程";
         this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // Cmb01Katei
         // 
         this.Cmb01Katei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.Cmb01Katei.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
         this.Cmb01Katei.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Cmb01Katei.FormattingEnabled = true;
         this.Cmb01Katei.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Cmb01Katei.Location = new System.Drawing.Point(136, 260);
         this.Cmb01Katei.Name = "Cmb01Katei";
         this.Cmb01Katei.Size = new System.Drawing.Size(96, 24);
         this.Cmb01Katei.TabIndex = 7;
         // 
         // Txt06Riyu
         // 
         this.Txt06Riyu.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt06Riyu.ImeMode = System.Windows.Forms.ImeMode.On;
         this.Txt06Riyu.Location = new System.Drawing.Point(592, 261);
         this.Txt06Riyu.MaxLength = 20;
         this.Txt06Riyu.Name = "Txt06Riyu";
         this.Txt06Riyu.Size = new System.Drawing.Size(267, 23);
         this.Txt06Riyu.TabIndex = 11;
         this.Txt06Riyu.Text = "山本　一郎";
         // 
         // label8
         // 
         this.label8.BackColor = System.Drawing.Color.Navy;
         this.label8.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label8.ForeColor = System.Drawing.Color.White;
         this.label8.Location = new System.Drawing.Point(592, 234);
         this.label8.Name = "label8";
         this.label8.Size = new System.Drawing.Size(267, 23);
         this.label8.TabIndex = 81;
         this.label8.Text = "理　由";
         this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label9
         // 
         this.label9.BackColor = System.Drawing.Color.Navy;
         this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label9.ForeColor = System.Drawing.Color.White;
         this.label9.Location = new System.Drawing.Point(222, 330);
         this.label9.Name = "label9";
         this.label9.Size = new System.Drawing.Size(255, 23);
         this.label9.TabIndex = 83;
         this.label9.Text = "休学(留学)年月日　期間";
         this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // Msk01KyugakuDateF
         // 
         this.Msk01KyugakuDateF.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Msk01KyugakuDateF.Location = new System.Drawing.Point(244, 356);
         this.Msk01KyugakuDateF.Mask = "00/00/00";
         this.Msk01KyugakuDateF.Name = "Msk01KyugakuDateF";
         this.Msk01KyugakuDateF.Size = new System.Drawing.Size(90, 23);
         this.Msk01KyugakuDateF.TabIndex = 14;
         this.Msk01KyugakuDateF.ValidatingType = typeof(System.DateTime);
         this.Msk01KyugakuDateF.Validating += new System.ComponentModel.CancelEventHandler(this.Msk01KyugakuDateF_Validating);
         // 
         // Txt07KyugakuWarekiFr
         // 
         this.Txt07KyugakuWarekiFr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
         this.Txt07KyugakuWarekiFr.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt07KyugakuWarekiFr.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt07KyugakuWarekiFr.Location = new System.Drawing.Point(222, 356);
         this.Txt07KyugakuWarekiFr.MaxLength = 1;
         this.Txt07KyugakuWarekiFr.Name = "Txt07KyugakuWarekiFr";
         this.Txt07KyugakuWarekiFr.Size = new System.Drawing.Size(18, 23);
         this.Txt07KyugakuWarekiFr.TabIndex = 13;
         this.Txt07KyugakuWarekiFr.Text = "H";
         this.Txt07KyugakuWarekiFr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         this.Txt07KyugakuWarekiFr.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
         // 
         // Txt08KyugakuWarekiTo
         // 
         this.Txt08KyugakuWarekiTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
         this.Txt08KyugakuWarekiTo.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt08KyugakuWarekiTo.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt08KyugakuWarekiTo.Location = new System.Drawing.Point(367, 357);
         this.Txt08KyugakuWarekiTo.MaxLength = 1;
         this.Txt08KyugakuWarekiTo.Name = "Txt08KyugakuWarekiTo";
         this.Txt08KyugakuWarekiTo.Size = new System.Drawing.Size(18, 23);
         this.Txt08KyugakuWarekiTo.TabIndex = 15;
         this.Txt08KyugakuWarekiTo.Text = "H";
         this.Txt08KyugakuWarekiTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         this.Txt08KyugakuWarekiTo.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
         // 
         // Msk02KyugakuDateT
         // 
         this.Msk02KyugakuDateT.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Msk02KyugakuDateT.Location = new System.Drawing.Point(388, 357);
         this.Msk02KyugakuDateT.Mask = "00/00/00";
         this.Msk02KyugakuDateT.Name = "Msk02KyugakuDateT";
         this.Msk02KyugakuDateT.Size = new System.Drawing.Size(90, 23);
         this.Msk02KyugakuDateT.TabIndex = 16;
         this.Msk02KyugakuDateT.ValidatingType = typeof(System.DateTime);
         this.Msk02KyugakuDateT.Validating += new System.ComponentModel.CancelEventHandler(this.Msk02KyugakuDateT_Validating);
         // 
         // Txt09KyokaWareki
         // 
         this.Txt09KyokaWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
         this.Txt09KyokaWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt09KyokaWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt09KyokaWareki.Location = new System.Drawing.Point(510, 356);
         this.Txt09KyokaWareki.MaxLength = 1;
         this.Txt09KyokaWareki.Name = "Txt09KyokaWareki";
         this.Txt09KyokaWareki.Size = new System.Drawing.Size(18, 23);
         this.Txt09KyokaWareki.TabIndex = 17;
         this.Txt09KyokaWareki.Text = "H";
         this.Txt09KyokaWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         this.Txt09KyokaWareki.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
         // 
         // Msk03KyokaDate
         // 
         this.Msk03KyokaDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Msk03KyokaDate.Location = new System.Drawing.Point(531, 356);
         this.Msk03KyokaDate.Mask = "00/00/00";
         this.Msk03KyokaDate.Name = "Msk03KyokaDate";
         this.Msk03KyokaDate.Size = new System.Drawing.Size(90, 23);
         this.Msk03KyokaDate.TabIndex = 18;
         this.Msk03KyokaDate.ValidatingType = typeof(System.DateTime);
         this.Msk03KyokaDate.Validating += new System.ComponentModel.CancelEventHandler(this.Msk03KyokaDate_Validating);
         // 
         // label11
         // 
         this.label11.BackColor = System.Drawing.Color.Navy;
         this.label11.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label11.ForeColor = System.Drawing.Color.White;
         this.label11.Location = new System.Drawing.Point(510, 330);
         this.label11.Name = "label11";
         this.label11.Size = new System.Drawing.Size(111, 23);
         this.label11.TabIndex = 89;
         this.label11.Text = "許可年月日";
         this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // Txt10IdoWareki
         // 
         this.Txt10IdoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
         this.Txt10IdoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt10IdoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt10IdoWareki.Location = new System.Drawing.Point(660, 356);
         this.Txt10IdoWareki.MaxLength = 1;
         this.Txt10IdoWareki.Name = "Txt10IdoWareki";
         this.Txt10IdoWareki.Size = new System.Drawing.Size(18, 23);
         this.Txt10IdoWareki.TabIndex = 19;
         this.Txt10IdoWareki.Text = "H";
         this.Txt10IdoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         this.Txt10IdoWareki.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
         // 
         // Msk04IdoDate
         // 
         this.Msk04IdoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Msk04IdoDate.Location = new System.Drawing.Point(681, 356);
         this.Msk04IdoDate.Mask = "00/00/00";
         this.Msk04IdoDate.Name = "Msk04IdoDate";
         this.Msk04IdoDate.Size = new System.Drawing.Size(90, 23);
         this.Msk04IdoDate.TabIndex = 20;
         this.Msk04IdoDate.ValidatingType = typeof(System.DateTime);
         this.Msk04IdoDate.Validating += new System.ComponentModel.CancelEventHandler(this.Msk04IdoDate_Validating);
         // 
         // label12
         // 
         this.label12.BackColor = System.Drawing.Color.Navy;
         this.label12.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label12.ForeColor = System.Drawing.Color.White;
         this.label12.Location = new System.Drawing.Point(660, 330);
         this.label12.Name = "label12";
         this.label12.Size = new System.Drawing.Size(111, 23);
         this.label12.TabIndex = 92;
         this.label12.Text = "異動年月日";
         this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label10
         // 
         this.label10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
         this.label10.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label10.Location = new System.Drawing.Point(162, 79);
         this.label10.Name = "label10";
         this.label10.Size = new System.Drawing.Size(40, 23);
         this.label10.TabIndex = 95;
         this.label10.Text = "年度";
         this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // LblGengo
         // 
         this.LblGengo.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
         this.LblGengo.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.LblGengo.Location = new System.Drawing.Point(110, 79);
         this.LblGengo.Name = "LblGengo";
         this.LblGengo.Size = new System.Drawing.Size(22, 23);
         this.LblGengo.TabIndex = 96;
         this.LblGengo.Text = "H";
         this.LblGengo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // LblNendo
         // 
         this.LblNendo.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
         this.LblNendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.LblNendo.Location = new System.Drawing.Point(132, 79);
         this.LblNendo.Name = "LblNendo";
         this.LblNendo.Size = new System.Drawing.Size(30, 23);
         this.LblNendo.TabIndex = 97;
         this.LblNendo.Text = "29";
         this.LblNendo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label16
         // 
         this.label16.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
         this.label16.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label16.Location = new System.Drawing.Point(475, 195);
         this.label16.Name = "label16";
         this.label16.Size = new System.Drawing.Size(398, 17);
         this.label16.TabIndex = 98;
         this.label16.Text = "生徒コードを確認して入力してください。";
         this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // Txt00UketukeWareki
         // 
         this.Txt00UketukeWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
         this.Txt00UketukeWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Txt00UketukeWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
         this.Txt00UketukeWareki.Location = new System.Drawing.Point(344, 167);
         this.Txt00UketukeWareki.MaxLength = 1;
         this.Txt00UketukeWareki.Name = "Txt00UketukeWareki";
         this.Txt00UketukeWareki.Size = new System.Drawing.Size(18, 23);
         this.Txt00UketukeWareki.TabIndex = 2;
         this.Txt00UketukeWareki.Text = "H";
         this.Txt00UketukeWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
         this.Txt00UketukeWareki.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
         // 
         // Msk00UketukeDate
         // 
         this.Msk00UketukeDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Msk00UketukeDate.Location = new System.Drawing.Point(365, 167);
         this.Msk00UketukeDate.Mask = "00/00/00";
         this.Msk00UketukeDate.Name = "Msk00UketukeDate";
         this.Msk00UketukeDate.Size = new System.Drawing.Size(90, 23);
         this.Msk00UketukeDate.TabIndex = 3;
         this.Msk00UketukeDate.ValidatingType = typeof(System.DateTime);
         this.Msk00UketukeDate.Validating += new System.ComponentModel.CancelEventHandler(this.Msk00UketukeDate_Validating);
         // 
         // label17
         // 
         this.label17.BackColor = System.Drawing.Color.Navy;
         this.label17.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label17.ForeColor = System.Drawing.Color.White;
         this.label17.Location = new System.Drawing.Point(344, 141);
         this.label17.Name = "label17";
         this.label17.Size = new System.Drawing.Size(111, 23);
         this.label17.TabIndex = 101;
         this.label17.Text = "受付年月日";
         this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label19
         // 
         this.label19.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
         this.label19.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label19.Location = new System.Drawing.Point(614, 422);
         this.label19.Name = "label19";
         this.label19.Size = new System.Drawing.Size(217, 17);
         this.label19.TabIndex = 103;
         this.label19.Text = "＊備考記入の例";
         this.label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // label21
         // 
         this.label21.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
         this.label21.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label21.Location = new System.Drawing.Point(614, 439);
         this.label21.Name = "label21";
         this.label21.Size = new System.Drawing.Size(217, 17);
         this.label21.TabIndex = 104;
         this.label21.Text = "「治癒による休学取消」";
         this.label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // label22
         // 
         this.label22.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
         this.label22.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label22.Location = new System.Drawing.Point(614, 456);
         this.label22.Name = "label22";
         this.label22.Size = new System.Drawing.Size(217, 17);
         this.label22.TabIndex = 105;
         this.label22.Text = "「留学先○○○ハイスクール」";
         this.label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // label18
         // 
         this.label18.BackColor = System.Drawing.Color.RoyalBlue;
         this.label18.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label18.ForeColor = System.Drawing.Color.Black;
         this.label18.Location = new System.Drawing.Point(39, 28);
         this.label18.Name = "label18";
         this.label18.Size = new System.Drawing.Size(488, 30);
         this.label18.TabIndex = 106;
         this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label23
         // 
         this.label23.BackColor = System.Drawing.Color.White;
         this.label23.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label23.ForeColor = System.Drawing.Color.Black;
         this.label23.Location = new System.Drawing.Point(36, 31);
         this.label23.Name = "label23";
         this.label23.Size = new System.Drawing.Size(488, 30);
         this.label23.TabIndex = 107;
         this.label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // label24
         // 
         this.label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
         this.label24.Location = new System.Drawing.Point(109, 78);
         this.label24.Name = "label24";
         this.label24.Size = new System.Drawing.Size(94, 25);
         this.label24.TabIndex = 108;
         // 
         // label25
         // 
         this.label25.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
         this.label25.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.label25.Location = new System.Drawing.Point(475, 212);
         this.label25.Name = "label25";
         this.label25.Size = new System.Drawing.Size(398, 17);
         this.label25.TabIndex = 109;
         this.label25.Text = "生徒コードを元に生徒情報を転記します。";
         this.label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // label26
         // 
         this.label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
         this.label26.Location = new System.Drawing.Point(473, 194);
         this.label26.Name = "label26";
         this.label26.Size = new System.Drawing.Size(402, 37);
         this.label26.TabIndex = 110;
         // 
         // label27
         // 
         this.label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
         this.label27.Location = new System.Drawing.Point(613, 420);
         this.label27.Name = "label27";
         this.label27.Size = new System.Drawing.Size(220, 54);
         this.label27.TabIndex = 111;
         // 
         // label28
         // 
         this.label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
         this.label28.Location = new System.Drawing.Point(109, 127);
         this.label28.Name = "label28";
         this.label28.Size = new System.Drawing.Size(793, 373);
         this.label28.TabIndex = 112;
         // 
         // LblStat
         // 
         this.LblStat.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
         this.LblStat.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.LblStat.Location = new System.Drawing.Point(843, 45);
         this.LblStat.Name = "LblStat";
         this.LblStat.Size = new System.Drawing.Size(59, 19);
         this.LblStat.TabIndex = 113;
         this.LblStat.Text = "label30";
         this.LblStat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
         // 
         // LblSCD
         // 
         this.LblSCD.AutoSize = true;
         this.LblSCD.Location = new System.Drawing.Point(476, 91);
         this.LblSCD.Name = "LblSCD";
         this.LblSCD.Size = new System.Drawing.Size(43, 12);
         this.LblSCD.TabIndex = 114;
         this.LblSCD.Text = "LblSCD";
         this.LblSCD.Visible = false;
         // 
         // Cmb23KumiMei
         // 
         this.Cmb23KumiMei.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
         this.Cmb23KumiMei.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
         this.Cmb23KumiMei.FormattingEnabled = true;
         this.Cmb23KumiMei.Location = new System.Drawing.Point(531, 288);
         this.Cmb23KumiMei.Name = "Cmb23KumiMei";
         this.Cmb23KumiMei.Size = new System.Drawing.Size(127, 24);
         this.Cmb23KumiMei.TabIndex = 115;
         // 
         // FormSeitoIdo1
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.ClientSize = new System.Drawing.Size(994, 613);
         this.Controls.Add(this.Cmb23KumiMei);
         this.Controls.Add(this.LblSCD);
         this.Controls.Add(this.LblStat);
         this.Controls.Add(this.label25);
         this.Controls.Add(this.label22);
         this.Controls.Add(this.label21);
         this.Controls.Add(this.label19);
         this.Controls.Add(this.Txt00UketukeWareki);
         this.Controls.Add(this.Msk00UketukeDate);
         this.Controls.Add(this.label17);
         this.Controls.Add(this.label16);
         this.Controls.Add(this.LblNendo);
         this.Controls.Add(this.LblGengo);
         this.Controls.Add(this.label10);
         this.Controls.Add(this.Txt10IdoWareki);
         this.Controls.Add(this.Msk04IdoDate);
         this.Controls.Add(this.label12);
         this.Controls.Add(this.Txt09KyokaWareki);
         this.Controls.Add(this.Msk03KyokaDate);
         this.Controls.Add(this.label11);
         this.Controls.Add(this.Txt08KyugakuWarekiTo);
         this.Controls.Add(this.Msk02KyugakuDateT);
         this.Controls.Add(this.Txt07KyugakuWarekiFr);
         this.Controls.Add(this.Msk01KyugakuDateF);
         this.Controls.Add(this.label9);
         this.Controls.Add(this.Txt06Riyu);
         this.Controls.Add(this.label8);
         this.Controls.Add(this.label7);
         this.Controls.Add(this.Cmb01Katei);
         this.Controls.Add(this.label6);
         this.Controls.Add(this.Cmb00Kubun);
         this.Controls.Add(this.Txt00Seiri);
         this.Controls.Add(this.label5);
         this.Controls.Add(this.BtnPf10);
         this.Controls.Add(this.BtnPf09);
         this.Controls.Add(this.BtnPf08);
         this.Controls.Add(this.BtnPf07);
         this.Controls.Add(this.BtnPf06);
         this.Controls.Add(this.BtnPf05);
         this.Controls.Add(this.BtnPf04);
         this.Controls.Add(this.BtnPf03);
         this.Controls.Add(this.BtnPf02);
         this.Controls.Add(this.BtnPf01);
         this.Controls.Add(this.Txt11Biko);
         this.Controls.Add(this.Cmb03Kahi);
         this.Controls.Add(this.Txt05Kumi);
         this.Controls.Add(this.Txt04Gakunen);
         this.Controls.Add(this.Cmb02Gakka);
         this.Controls.Add(this.Txt03Name);
         this.Controls.Add(this.Txt02Gakuseki);
         this.Controls.Add(this.Txt01Seito);
         this.Controls.Add(this.label29);
         this.Controls.Add(this.label20);
         this.Controls.Add(this.label13);
         this.Controls.Add(this.label14);
         this.Controls.Add(this.label15);
         this.Controls.Add(this.label4);
         this.Controls.Add(this.label3);
         this.Controls.Add(this.label2);
         this.Controls.Add(this.label1);
         this.Controls.Add(this.label23);
         this.Controls.Add(this.label18);
         this.Controls.Add(this.label24);
         this.Controls.Add(this.label26);
         this.Controls.Add(this.label27);
         this.Controls.Add(this.label28);
         this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
         this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
         this.KeyPreview = true;
         this.Name = "FormSeitoIdo1";
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
         this.Text = "生徒異動（退学・休学・留学・復学）入力";
         this.Load += new System.EventHandler(this.FormSeito_Load);
         this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormSeito_KeyDown);
         this.ResumeLayout(false);
         this.PerformLayout();

      }

      private System.Windows.Forms.Label label1;
      private System.Windows.Forms.Label label2;
      private System.Windows.Forms.Label label3;
      private System.Windows.Forms.Label label4;
      private System.Windows.Forms.Label label13;
      private System.Windows.Forms.Label label14;
      private System.Windows.Forms.Label label15;
      private System.Windows.Forms.Label label20;
      private System.Windows.Forms.Label label29;
      private PrjStudent.ctl.TextBoxEx Txt01Seito;
      private PrjStudent.ctl.TextBoxEx Txt02Gakuseki;
      private PrjStudent.ctl.TextBoxEx Txt03Name;
      private System.Windows.Forms.ComboBox Cmb02Gakka;
      private PrjStudent.ctl.TextBoxEx Txt04Gakunen;
      private PrjStudent.ctl.TextBoxEx Txt05Kumi;
      private System.Windows.Forms.ComboBox Cmb03Kahi;
      private PrjStudent.ctl.TextBoxEx Txt11Biko;
      private System.Windows.Forms.Button BtnPf01;
      private System.Windows.Forms.Button BtnPf02;
      private System.Windows.Forms.Button BtnPf03;
      private System.Windows.Forms.Button BtnPf04;
      private System.Windows.Forms.Button BtnPf05;
      private System.Windows.Forms.Button BtnPf06;
      private System.Windows.Forms.Button BtnPf07;
      private System.Windows.Forms.Button BtnPf08;
      private System.Windows.Forms.Button BtnPf09;
      private System.Windows.Forms.Button BtnPf10;
      private PrjStudent.ctl.TextBoxEx Txt00Seiri;
      private System.Windows.Forms.Label label5;
      private System.Windows.Forms.ComboBox Cmb00Kubun;
      private System.Windows.Forms.Label label6;
      private System.Windows.Forms.Label label7;
      private System.Windows.Forms.ComboBox Cmb01Katei;
      private PrjStudent.ctl.TextBoxEx Txt06Riyu;
      private System.Windows.Forms.Label label8;
      private System.Windows.Forms.Label label9;
      private System.Windows.Forms.MaskedTextBox Msk01KyugakuDateF;
      private PrjStudent.ctl.TextBoxEx Txt07KyugakuWarekiFr;
      private PrjStudent.ctl.TextBoxEx Txt08KyugakuWarekiTo;
      private System.Windows.Forms.MaskedTextBox Msk02KyugakuDateT;
      private PrjStudent.ctl.TextBoxEx Txt09KyokaWareki;
      private System.Windows.Forms.MaskedTextBox Msk03KyokaDate;
      private System.Windows.Forms.Label label11;
      private PrjStudent.ctl.TextBoxEx Txt10IdoWareki;
      private System.Windows.Forms.MaskedTextBox Msk04IdoDate;
      private System.Windows.Forms.Label label12;
      private System.Windows.Forms.Label label10;
      private System.Windows.Forms.Label LblGengo;
      private System.Windows.Forms.Label LblNendo;
      private System.Windows.Forms.Label label16;
      private PrjStudent.ctl.TextBoxEx Txt00UketukeWareki;
      private System.Windows.Forms.MaskedTextBox Msk00UketukeDate;
      private System.Windows.Forms.Label label17;
      private System.Windows.Forms.Label label19;
      private System.Windows.Forms.Label label21;
      private System.Windows.Forms.Label label22;
      private System.Windows.Forms.Label label18;
      private System.Windows.Forms.Label label23;
      private System.Windows.Forms.Label label24;
      private System.Windows.Forms.Label label25;
      private System.Windows.Forms.Label label26;
      private System.Windows.Forms.Label label27;
      private System.Windows.Forms.Label label28;
      private System.Windows.Forms.Label LblStat;
      private System.Windows.Forms.Label LblSCD;
      private System.Windows.Forms.ComboBox Cmb23KumiMei;
   }
}
