namespace PrjStudent.InputSotugyo {
	partial class FormSotugyo {
		/// <summary>
		/// 必要なデザイナー変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		/// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows フォーム デザイナーで生成されたコード

		/// <summary>
		/// デザイナー サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディターで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSotugyo));
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label15 = new System.Windows.Forms.Label();
			this.Cmb02Gakka = new System.Windows.Forms.ComboBox();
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
			this.label7 = new System.Windows.Forms.Label();
			this.Cmb03Seibetu = new System.Windows.Forms.ComboBox();
			this.Msk00SotugyoDate = new System.Windows.Forms.MaskedTextBox();
			this.label17 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.label18 = new System.Windows.Forms.Label();
			this.label24 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.Msk01BirthDay = new System.Windows.Forms.MaskedTextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.LblSeq = new System.Windows.Forms.Label();
			this.LblStat = new System.Windows.Forms.Label();
			this.label10 = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.label14 = new System.Windows.Forms.Label();
			this.Txt11GakkoName = new PrjStudent.ctl.TextBoxEx();
			this.Txt08Tel = new PrjStudent.ctl.TextBoxEx();
			this.Txt06Yuubin = new PrjStudent.ctl.TextBoxEx();
			this.Txt05BirthWareki = new PrjStudent.ctl.TextBoxEx();
			this.Txt04Furigana = new PrjStudent.ctl.TextBoxEx();
			this.Txt10Name2 = new PrjStudent.ctl.TextBoxEx();
			this.Txt09Shushoku = new PrjStudent.ctl.TextBoxEx();
			this.Txt07Addr = new PrjStudent.ctl.TextBoxEx();
			this.Txt00SotugyoWareki = new PrjStudent.ctl.TextBoxEx();
			this.Txt03Name = new PrjStudent.ctl.TextBoxEx();
			this.Txt01SotugyoNo = new PrjStudent.ctl.TextBoxEx();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.Navy;
			this.label1.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label1.ForeColor = System.Drawing.Color.White;
			this.label1.Location = new System.Drawing.Point(103, 34);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(203, 30);
			this.label1.TabIndex = 0;
			this.label1.Text = "卒業生入力";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label2
			// 
			this.label2.BackColor = System.Drawing.Color.Navy;
			this.label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label2.ForeColor = System.Drawing.Color.White;
			this.label2.Location = new System.Drawing.Point(205, 146);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(105, 23);
			this.label2.TabIndex = 1;
			this.label2.Text = "卒業証書番号";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label4
			// 
			this.label4.BackColor = System.Drawing.Color.Navy;
			this.label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label4.ForeColor = System.Drawing.Color.White;
			this.label4.Location = new System.Drawing.Point(488, 146);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(199, 23);
			this.label4.TabIndex = 3;
			this.label4.Text = "氏　名";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label15
			// 
			this.label15.BackColor = System.Drawing.Color.Navy;
			this.label15.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label15.ForeColor = System.Drawing.Color.White;
			this.label15.Location = new System.Drawing.Point(318, 146);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(162, 23);
			this.label15.TabIndex = 8;
			this.label15.Text = "学　科";
			this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Cmb02Gakka
			// 
			this.Cmb02Gakka.BackColor = System.Drawing.SystemColors.Window;
			this.Cmb02Gakka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.Cmb02Gakka.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.Cmb02Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Cmb02Gakka.FormattingEnabled = true;
			this.Cmb02Gakka.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Cmb02Gakka.Location = new System.Drawing.Point(318, 172);
			this.Cmb02Gakka.Name = "Cmb02Gakka";
			this.Cmb02Gakka.Size = new System.Drawing.Size(162, 24);
			this.Cmb02Gakka.TabIndex = 3;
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
			this.BtnPf03.Text = "卒業生データの検索";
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
			this.BtnPf05.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.BtnPf05.Location = new System.Drawing.Point(407, 561);
			this.BtnPf05.Name = "BtnPf05";
			this.BtnPf05.Size = new System.Drawing.Size(90, 40);
			this.BtnPf05.TabIndex = 69;
			this.BtnPf05.TabStop = false;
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
			// label7
			// 
			this.label7.BackColor = System.Drawing.Color.Navy;
			this.label7.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label7.ForeColor = System.Drawing.Color.White;
			this.label7.Location = new System.Drawing.Point(86, 239);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(49, 23);
			this.label7.TabIndex = 80;
			this.label7.Text = "性別";
			this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Cmb03Seibetu
			// 
			this.Cmb03Seibetu.BackColor = System.Drawing.SystemColors.Window;
			this.Cmb03Seibetu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.Cmb03Seibetu.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.Cmb03Seibetu.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Cmb03Seibetu.FormattingEnabled = true;
			this.Cmb03Seibetu.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Cmb03Seibetu.Location = new System.Drawing.Point(86, 265);
			this.Cmb03Seibetu.Name = "Cmb03Seibetu";
			this.Cmb03Seibetu.Size = new System.Drawing.Size(49, 24);
			this.Cmb03Seibetu.TabIndex = 6;
			// 
			// Msk00SotugyoDate
			// 
			this.Msk00SotugyoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Msk00SotugyoDate.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Msk00SotugyoDate.Location = new System.Drawing.Point(107, 172);
			this.Msk00SotugyoDate.Mask = "00/00/00";
			this.Msk00SotugyoDate.Name = "Msk00SotugyoDate";
			this.Msk00SotugyoDate.Size = new System.Drawing.Size(90, 23);
			this.Msk00SotugyoDate.TabIndex = 1;
			this.Msk00SotugyoDate.ValidatingType = typeof(System.DateTime);
			this.Msk00SotugyoDate.Validating += new System.ComponentModel.CancelEventHandler(this.Msk00SotugyoDate_Validating);
			// 
			// label17
			// 
			this.label17.BackColor = System.Drawing.Color.Navy;
			this.label17.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label17.ForeColor = System.Drawing.Color.White;
			this.label17.Location = new System.Drawing.Point(86, 146);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(111, 23);
			this.label17.TabIndex = 101;
			this.label17.Text = "卒業年月日";
			this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label8
			// 
			this.label8.BackColor = System.Drawing.Color.Navy;
			this.label8.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label8.ForeColor = System.Drawing.Color.White;
			this.label8.Location = new System.Drawing.Point(342, 239);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(460, 23);
			this.label8.TabIndex = 106;
			this.label8.Text = "卒業後の連絡先";
			this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label18
			// 
			this.label18.BackColor = System.Drawing.Color.Navy;
			this.label18.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label18.ForeColor = System.Drawing.Color.White;
			this.label18.Location = new System.Drawing.Point(224, 323);
			this.label18.Name = "label18";
			this.label18.Size = new System.Drawing.Size(414, 23);
			this.label18.TabIndex = 110;
			this.label18.Text = "就職進学先";
			this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label24
			// 
			this.label24.BackColor = System.Drawing.Color.Navy;
			this.label24.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label24.ForeColor = System.Drawing.Color.White;
			this.label24.Location = new System.Drawing.Point(646, 323);
			this.label24.Name = "label24";
			this.label24.Size = new System.Drawing.Size(156, 23);
			this.label24.TabIndex = 114;
			this.label24.Text = "旧姓名";
			this.label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label5
			// 
			this.label5.BackColor = System.Drawing.Color.Navy;
			this.label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label5.ForeColor = System.Drawing.Color.White;
			this.label5.Location = new System.Drawing.Point(694, 146);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(215, 23);
			this.label5.TabIndex = 115;
			this.label5.Text = "ふりがな";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Msk01BirthDay
			// 
			this.Msk01BirthDay.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Msk01BirthDay.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Msk01BirthDay.Location = new System.Drawing.Point(163, 265);
			this.Msk01BirthDay.Mask = "00/00/00";
			this.Msk01BirthDay.Name = "Msk01BirthDay";
			this.Msk01BirthDay.Size = new System.Drawing.Size(90, 23);
			this.Msk01BirthDay.TabIndex = 8;
			this.Msk01BirthDay.ValidatingType = typeof(System.DateTime);
			this.Msk01BirthDay.Validating += new System.ComponentModel.CancelEventHandler(this.Msk01BirthDay_Validating);
			// 
			// label3
			// 
			this.label3.BackColor = System.Drawing.Color.Navy;
			this.label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label3.ForeColor = System.Drawing.Color.White;
			this.label3.Location = new System.Drawing.Point(142, 239);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(111, 23);
			this.label3.TabIndex = 119;
			this.label3.Text = "生年月日";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label6
			// 
			this.label6.BackColor = System.Drawing.Color.Navy;
			this.label6.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label6.ForeColor = System.Drawing.Color.White;
			this.label6.Location = new System.Drawing.Point(260, 239);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(76, 23);
			this.label6.TabIndex = 121;
			this.label6.Text = "〒";
			this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label9
			// 
			this.label9.BackColor = System.Drawing.Color.Navy;
			this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label9.ForeColor = System.Drawing.Color.White;
			this.label9.Location = new System.Drawing.Point(86, 323);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(132, 23);
			this.label9.TabIndex = 123;
			this.label9.Text = "電話番号";
			this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label11
			// 
			this.label11.BackColor = System.Drawing.Color.Navy;
			this.label11.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label11.ForeColor = System.Drawing.Color.White;
			this.label11.Location = new System.Drawing.Point(86, 394);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(295, 23);
			this.label11.TabIndex = 125;
			this.label11.Text = "卒業校";
			this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label12
			// 
			this.label12.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label12.Location = new System.Drawing.Point(821, 65);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(71, 15);
			this.label12.TabIndex = 126;
			this.label12.Text = "登録番号";
			// 
			// LblSeq
			// 
			this.LblSeq.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.LblSeq.Location = new System.Drawing.Point(892, 64);
			this.LblSeq.Name = "LblSeq";
			this.LblSeq.Size = new System.Drawing.Size(47, 15);
			this.LblSeq.TabIndex = 127;
			this.LblSeq.Text = "0";
			this.LblSeq.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// LblStat
			// 
			this.LblStat.AutoSize = true;
			this.LblStat.BackColor = System.Drawing.Color.FromArgb(255, 255, 128);
			this.LblStat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.LblStat.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.LblStat.Location = new System.Drawing.Point(886, 38);
			this.LblStat.Name = "LblStat";
			this.LblStat.Size = new System.Drawing.Size(53, 17);
			this.LblStat.TabIndex = 128;
			this.LblStat.Text = "LblStat";
			this.LblStat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label10
			// 
			this.label10.BackColor = System.Drawing.Color.RoyalBlue;
			this.label10.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label10.ForeColor = System.Drawing.Color.Black;
			this.label10.Location = new System.Drawing.Point(109, 28);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(203, 30);
			this.label10.TabIndex = 129;
			this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label13
			// 
			this.label13.BackColor = System.Drawing.Color.White;
			this.label13.Font = new System.Drawing.Font("ＭＳ 明朝", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.label13.ForeColor = System.Drawing.Color.Black;
			this.label13.Location = new System.Drawing.Point(106, 31);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(203, 30);
			this.label13.TabIndex = 130;
			this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label14
			// 
			this.label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.label14.Location = new System.Drawing.Point(53, 115);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(886, 365);
			this.label14.TabIndex = 131;
			// 
			// Txt11GakkoName
			// 
			this.Txt11GakkoName.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt11GakkoName.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt11GakkoName.Location = new System.Drawing.Point(86, 421);
			this.Txt11GakkoName.MaxLength = 20;
			this.Txt11GakkoName.Name = "Txt11GakkoName";
			this.Txt11GakkoName.Size = new System.Drawing.Size(295, 23);
			this.Txt11GakkoName.TabIndex = 14;
			this.Txt11GakkoName.Text = "佐土原商業高校";
			// 
			// Txt08Tel
			// 
			this.Txt08Tel.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt08Tel.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Txt08Tel.Location = new System.Drawing.Point(86, 350);
			this.Txt08Tel.MaxLength = 20;
			this.Txt08Tel.Name = "Txt08Tel";
			this.Txt08Tel.Size = new System.Drawing.Size(132, 23);
			this.Txt08Tel.TabIndex = 11;
			this.Txt08Tel.Text = "0000-00-0000";
			// 
			// Txt06Yuubin
			// 
			this.Txt06Yuubin.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt06Yuubin.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Txt06Yuubin.Location = new System.Drawing.Point(260, 266);
			this.Txt06Yuubin.MaxLength = 20;
			this.Txt06Yuubin.Name = "Txt06Yuubin";
			this.Txt06Yuubin.Size = new System.Drawing.Size(76, 23);
			this.Txt06Yuubin.TabIndex = 9;
			this.Txt06Yuubin.Text = "000-0000";
			// 
			// Txt05BirthWareki
			// 
			this.Txt05BirthWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.Txt05BirthWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt05BirthWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Txt05BirthWareki.Location = new System.Drawing.Point(142, 265);
			this.Txt05BirthWareki.MaxLength = 1;
			this.Txt05BirthWareki.Name = "Txt05BirthWareki";
			this.Txt05BirthWareki.Size = new System.Drawing.Size(18, 23);
			this.Txt05BirthWareki.TabIndex = 7;
			this.Txt05BirthWareki.Text = "H";
			this.Txt05BirthWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Txt05BirthWareki.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
			// 
			// Txt04Furigana
			// 
			this.Txt04Furigana.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt04Furigana.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt04Furigana.Location = new System.Drawing.Point(694, 173);
			this.Txt04Furigana.MaxLength = 20;
			this.Txt04Furigana.Name = "Txt04Furigana";
			this.Txt04Furigana.Size = new System.Drawing.Size(215, 23);
			this.Txt04Furigana.TabIndex = 5;
			this.Txt04Furigana.Text = "やまだ　たろう";
			// 
			// Txt10Name2
			// 
			this.Txt10Name2.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt10Name2.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt10Name2.Location = new System.Drawing.Point(646, 350);
			this.Txt10Name2.MaxLength = 20;
			this.Txt10Name2.Name = "Txt10Name2";
			this.Txt10Name2.Size = new System.Drawing.Size(156, 23);
			this.Txt10Name2.TabIndex = 13;
			this.Txt10Name2.Text = "田中";
			// 
			// Txt09Shushoku
			// 
			this.Txt09Shushoku.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt09Shushoku.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt09Shushoku.Location = new System.Drawing.Point(224, 350);
			this.Txt09Shushoku.MaxLength = 20;
			this.Txt09Shushoku.Name = "Txt09Shushoku";
			this.Txt09Shushoku.Size = new System.Drawing.Size(414, 23);
			this.Txt09Shushoku.TabIndex = 12;
			this.Txt09Shushoku.Text = "株式会社　サンプル商事";
			// 
			// Txt07Addr
			// 
			this.Txt07Addr.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt07Addr.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt07Addr.Location = new System.Drawing.Point(342, 266);
			this.Txt07Addr.MaxLength = 20;
			this.Txt07Addr.Name = "Txt07Addr";
			this.Txt07Addr.Size = new System.Drawing.Size(460, 23);
			this.Txt07Addr.TabIndex = 10;
			this.Txt07Addr.Text = "○○市○○町○○○○ビルディング５Ｆ";
			// 
			// Txt00SotugyoWareki
			// 
			this.Txt00SotugyoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.Txt00SotugyoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt00SotugyoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Txt00SotugyoWareki.Location = new System.Drawing.Point(86, 172);
			this.Txt00SotugyoWareki.MaxLength = 1;
			this.Txt00SotugyoWareki.Name = "Txt00SotugyoWareki";
			this.Txt00SotugyoWareki.Size = new System.Drawing.Size(18, 23);
			this.Txt00SotugyoWareki.TabIndex = 0;
			this.Txt00SotugyoWareki.Text = "H";
			this.Txt00SotugyoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Txt00SotugyoWareki.Validating += new System.ComponentModel.CancelEventHandler(this.Txt00UketukeWareki_Validating);
			// 
			// Txt03Name
			// 
			this.Txt03Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt03Name.ImeMode = System.Windows.Forms.ImeMode.On;
			this.Txt03Name.Location = new System.Drawing.Point(488, 173);
			this.Txt03Name.MaxLength = 20;
			this.Txt03Name.Name = "Txt03Name";
			this.Txt03Name.Size = new System.Drawing.Size(199, 23);
			this.Txt03Name.TabIndex = 4;
			this.Txt03Name.Text = "山田　太郎";
			this.Txt03Name.TextChanged += new System.EventHandler(this.Txt03Name_TextChanged);
			this.Txt03Name.Validated += new System.EventHandler(this.Txt03Name_Validated);
			// 
			// Txt01SotugyoNo
			// 
			this.Txt01SotugyoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			this.Txt01SotugyoNo.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.Txt01SotugyoNo.Location = new System.Drawing.Point(205, 173);
			this.Txt01SotugyoNo.MaxLength = 10;
			this.Txt01SotugyoNo.Name = "Txt01SotugyoNo";
			this.Txt01SotugyoNo.Size = new System.Drawing.Size(105, 23);
			this.Txt01SotugyoNo.TabIndex = 2;
			this.Txt01SotugyoNo.Text = "2900001-001";
			this.Txt01SotugyoNo.Validating += new System.ComponentModel.CancelEventHandler(this.Txt01Seito_Validating);
			// 
			// FormSotugyo
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(994, 613);
			this.Controls.Add(this.LblStat);
			this.Controls.Add(this.LblSeq);
			this.Controls.Add(this.label12);
			this.Controls.Add(this.Txt11GakkoName);
			this.Controls.Add(this.label11);
			this.Controls.Add(this.Txt08Tel);
			this.Controls.Add(this.label9);
			this.Controls.Add(this.Txt06Yuubin);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.Txt05BirthWareki);
			this.Controls.Add(this.Msk01BirthDay);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.Txt04Furigana);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.Txt10Name2);
			this.Controls.Add(this.label24);
			this.Controls.Add(this.Txt09Shushoku);
			this.Controls.Add(this.label18);
			this.Controls.Add(this.Txt07Addr);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.Txt00SotugyoWareki);
			this.Controls.Add(this.Msk00SotugyoDate);
			this.Controls.Add(this.label17);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.Cmb03Seibetu);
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
			this.Controls.Add(this.Cmb02Gakka);
			this.Controls.Add(this.Txt03Name);
			this.Controls.Add(this.Txt01SotugyoNo);
			this.Controls.Add(this.label15);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.label13);
			this.Controls.Add(this.label10);
			this.Controls.Add(this.label14);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.KeyPreview = true;
			this.Name = "FormSotugyo";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "卒業生入力";
			this.Load += new System.EventHandler(this.FormSeito_Load);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormSeito_KeyDown);
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label15;
		private PrjStudent.ctl.TextBoxEx Txt01SotugyoNo;
		private PrjStudent.ctl.TextBoxEx Txt03Name;
		private System.Windows.Forms.ComboBox Cmb02Gakka;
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
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.ComboBox Cmb03Seibetu;
		private PrjStudent.ctl.TextBoxEx Txt00SotugyoWareki;
		private System.Windows.Forms.MaskedTextBox Msk00SotugyoDate;
		private System.Windows.Forms.Label label17;
		private PrjStudent.ctl.TextBoxEx Txt07Addr;
		private System.Windows.Forms.Label label8;
		private PrjStudent.ctl.TextBoxEx Txt09Shushoku;
		private System.Windows.Forms.Label label18;
		private PrjStudent.ctl.TextBoxEx Txt10Name2;
		private System.Windows.Forms.Label label24;
		private PrjStudent.ctl.TextBoxEx Txt04Furigana;
		private System.Windows.Forms.Label label5;
		private PrjStudent.ctl.TextBoxEx Txt05BirthWareki;
		private System.Windows.Forms.MaskedTextBox Msk01BirthDay;
		private System.Windows.Forms.Label label3;
		private PrjStudent.ctl.TextBoxEx Txt06Yuubin;
		private System.Windows.Forms.Label label6;
		private PrjStudent.ctl.TextBoxEx Txt08Tel;
		private System.Windows.Forms.Label label9;
		private PrjStudent.ctl.TextBoxEx Txt11GakkoName;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.Label LblSeq;
		private System.Windows.Forms.Label LblStat;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label14;
	}
}
