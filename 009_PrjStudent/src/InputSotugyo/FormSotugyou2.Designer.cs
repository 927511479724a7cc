namespace PrjStudent.InputSotugyo
{
    partial class FormSotugyou2
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSotugyou2));
            this.lbl_Katei = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.label20 = new System.Windows.Forms.Label();
            this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.tb_Day = new System.Windows.Forms.TextBox();
            this.tb_Month = new System.Windows.Forms.TextBox();
            this.tb_Year = new System.Windows.Forms.TextBox();
            this.Cmb_Genkou = new System.Windows.Forms.ComboBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.tbSyosyoNo = new System.Windows.Forms.TextBox();
            this.tbName = new System.Windows.Forms.TextBox();
            this.tbNameKana = new System.Windows.Forms.TextBox();
            this.CmbSex = new System.Windows.Forms.ComboBox();
            this.CmbGakka = new System.Windows.Forms.ComboBox();
            this.tbPostNo = new System.Windows.Forms.TextBox();
            this.tbRenrakuSaki = new System.Windows.Forms.TextBox();
            this.tbTel = new System.Windows.Forms.TextBox();
            this.tbSyusyokuSingakuSaki = new System.Windows.Forms.TextBox();
            this.tbOldName = new System.Windows.Forms.TextBox();
            this.tbSotugyoko = new System.Windows.Forms.TextBox();
            this.tableLayoutPanel6 = new System.Windows.Forms.TableLayoutPanel();
            this.tbBirthdayD = new System.Windows.Forms.TextBox();
            this.tbBirthdayM = new System.Windows.Forms.TextBox();
            this.tbBirthdayY = new System.Windows.Forms.TextBox();
            this.cmbBirthdayGengou = new System.Windows.Forms.ComboBox();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.Cmb_Katei = new System.Windows.Forms.ComboBox();
            this.Cmd_Previous = new System.Windows.Forms.Button();
            this.Cmd_Next = new System.Windows.Forms.Button();
            this.Cmd_Last = new System.Windows.Forms.Button();
            this.Cmd_First = new System.Windows.Forms.Button();
            this.Cmd_Enter = new System.Windows.Forms.Button();
            this.Cmd_Close = new System.Windows.Forms.Button();
            this.Cmd_New = new System.Windows.Forms.Button();
            this.Cmd_Delete = new System.Windows.Forms.Button();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.label_Title = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.label19 = new System.Windows.Forms.Label();
            this.Card_Panel = new System.Windows.Forms.Panel();
            this.dataGridViewEx1 = new PrjStudent.Ctl.DataGridViewEx();
            this.List_Panel = new System.Windows.Forms.Panel();
            this.dataGridViewEx2 = new PrjStudent.Ctl.DataGridViewEx();
            this.button1 = new System.Windows.Forms.Button();
            this.lblCnt = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.tableLayoutPanel1.SuspendLayout();
            this.tableLayoutPanel2.SuspendLayout();
            this.tableLayoutPanel6.SuspendLayout();
            this.Card_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).BeginInit();
            this.List_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).BeginInit();
            this.SuspendLayout();
            // 
            // lbl_Katei
            // 
            this.lbl_Katei.BackColor = System.Drawing.Color.Navy;
            this.lbl_Katei.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Katei.ForeColor = System.Drawing.Color.White;
            this.lbl_Katei.Location = new System.Drawing.Point(360, 270);
            this.lbl_Katei.Name = "lbl_Katei";
            this.lbl_Katei.Size = new System.Drawing.Size(131, 28);
            this.lbl_Katei.TabIndex = 24;
            this.lbl_Katei.Text = "課　程";
            this.lbl_Katei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label9
            // 
            this.label9.BackColor = System.Drawing.Color.Navy;
            this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label9.ForeColor = System.Drawing.Color.White;
            this.label9.Location = new System.Drawing.Point(3, 180);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(131, 27);
            this.label9.TabIndex = 18;
            this.label9.Text = "電話番号";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.Color.Navy;
            this.label6.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label6.ForeColor = System.Drawing.Color.White;
            this.label6.Location = new System.Drawing.Point(3, 120);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(131, 27);
            this.label6.TabIndex = 14;
            this.label6.Text = "〒";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.Navy;
            this.label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(360, 60);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(131, 27);
            this.label3.TabIndex = 10;
            this.label3.Text = "生年月日";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Navy;
            this.label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(360, 30);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(131, 27);
            this.label5.TabIndex = 6;
            this.label5.Text = "ふりがな";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label24
            // 
            this.label24.BackColor = System.Drawing.Color.Navy;
            this.label24.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label24.ForeColor = System.Drawing.Color.White;
            this.label24.Location = new System.Drawing.Point(3, 240);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(131, 27);
            this.label24.TabIndex = 22;
            this.label24.Text = "旧姓名";
            this.label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label18
            // 
            this.label18.BackColor = System.Drawing.Color.Navy;
            this.label18.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label18.ForeColor = System.Drawing.Color.White;
            this.label18.Location = new System.Drawing.Point(3, 210);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(131, 27);
            this.label18.TabIndex = 20;
            this.label18.Text = "就職進学先";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label8
            // 
            this.label8.BackColor = System.Drawing.Color.Navy;
            this.label8.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.ForeColor = System.Drawing.Color.White;
            this.label8.Location = new System.Drawing.Point(3, 150);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(131, 27);
            this.label8.TabIndex = 16;
            this.label8.Text = "卒業後の連絡先";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label17
            // 
            this.label17.BackColor = System.Drawing.Color.Navy;
            this.label17.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label17.ForeColor = System.Drawing.Color.White;
            this.label17.Location = new System.Drawing.Point(3, 0);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(131, 27);
            this.label17.TabIndex = 0;
            this.label17.Text = "卒業年月日";
            this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Navy;
            this.label7.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label7.ForeColor = System.Drawing.Color.White;
            this.label7.Location = new System.Drawing.Point(3, 60);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(131, 27);
            this.label7.TabIndex = 8;
            this.label7.Text = "性　別";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label15
            // 
            this.label15.BackColor = System.Drawing.Color.Navy;
            this.label15.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label15.ForeColor = System.Drawing.Color.White;
            this.label15.Location = new System.Drawing.Point(3, 90);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(131, 27);
            this.label15.TabIndex = 12;
            this.label15.Text = "学　科";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.Navy;
            this.label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.ForeColor = System.Drawing.Color.White;
            this.label4.Location = new System.Drawing.Point(3, 30);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(131, 27);
            this.label4.TabIndex = 4;
            this.label4.Text = "氏　名";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Navy;
            this.label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(360, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(131, 27);
            this.label2.TabIndex = 2;
            this.label2.Text = "卒業証書番号";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 137F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 137F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 221F));
            this.tableLayoutPanel1.Controls.Add(this.label20, 0, 9);
            this.tableLayoutPanel1.Controls.Add(this.tableLayoutPanel2, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.label17, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.label24, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.label2, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.label18, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.label4, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.label9, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.label6, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.label8, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.label7, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.label15, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.tbSyosyoNo, 3, 0);
            this.tableLayoutPanel1.Controls.Add(this.label5, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.tbName, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.tbNameKana, 3, 1);
            this.tableLayoutPanel1.Controls.Add(this.CmbSex, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.CmbGakka, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.tbPostNo, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.tbRenrakuSaki, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.tbTel, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.tbSyusyokuSingakuSaki, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.tbOldName, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.tbSotugyoko, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.tableLayoutPanel6, 3, 2);
            this.tableLayoutPanel1.Controls.Add(this.label3, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.lbl_Katei, 2, 9);
            this.tableLayoutPanel1.Controls.Add(this.Cmb_Katei, 3, 9);
            this.tableLayoutPanel1.Location = new System.Drawing.Point(410, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 10;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(715, 367);
            this.tableLayoutPanel1.TabIndex = 4;
            // 
            // label20
            // 
            this.label20.BackColor = System.Drawing.Color.Navy;
            this.label20.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label20.ForeColor = System.Drawing.Color.White;
            this.label20.Location = new System.Drawing.Point(3, 270);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(131, 28);
            this.label20.TabIndex = 26;
            this.label20.Text = "卒業校";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tableLayoutPanel2
            // 
            this.tableLayoutPanel2.ColumnCount = 7;
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            this.tableLayoutPanel2.Controls.Add(this.tb_Day, 5, 0);
            this.tableLayoutPanel2.Controls.Add(this.tb_Month, 3, 0);
            this.tableLayoutPanel2.Controls.Add(this.tb_Year, 1, 0);
            this.tableLayoutPanel2.Controls.Add(this.Cmb_Genkou, 0, 0);
            this.tableLayoutPanel2.Controls.Add(this.label10, 2, 0);
            this.tableLayoutPanel2.Controls.Add(this.label12, 4, 0);
            this.tableLayoutPanel2.Controls.Add(this.label16, 6, 0);
            this.tableLayoutPanel2.Location = new System.Drawing.Point(139, 2);
            this.tableLayoutPanel2.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            this.tableLayoutPanel2.RowCount = 1;
            this.tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel2.Size = new System.Drawing.Size(216, 26);
            this.tableLayoutPanel2.TabIndex = 1;
            // 
            // tb_Day
            // 
            this.tb_Day.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Day.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tb_Day.Location = new System.Drawing.Point(166, 0);
            this.tb_Day.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tb_Day.MaxLength = 2;
            this.tb_Day.Name = "tb_Day";
            this.tb_Day.Size = new System.Drawing.Size(24, 22);
            this.tb_Day.TabIndex = 5;
            this.tb_Day.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tb_Day.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tb_Day.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tb_Day.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tb_Day.Validating += new System.ComponentModel.CancelEventHandler(this.SotugyouDate_Validating);
            // 
            // tb_Month
            // 
            this.tb_Month.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Month.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tb_Month.Location = new System.Drawing.Point(116, 0);
            this.tb_Month.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tb_Month.MaxLength = 2;
            this.tb_Month.Name = "tb_Month";
            this.tb_Month.Size = new System.Drawing.Size(24, 22);
            this.tb_Month.TabIndex = 3;
            this.tb_Month.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tb_Month.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tb_Month.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tb_Month.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tb_Month.Validating += new System.ComponentModel.CancelEventHandler(this.SotugyouDate_Validating);
            // 
            // tb_Year
            // 
            this.tb_Year.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb_Year.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tb_Year.Location = new System.Drawing.Point(66, 0);
            this.tb_Year.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tb_Year.MaxLength = 2;
            this.tb_Year.Name = "tb_Year";
            this.tb_Year.Size = new System.Drawing.Size(24, 22);
            this.tb_Year.TabIndex = 1;
            this.tb_Year.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tb_Year.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tb_Year.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tb_Year.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tb_Year.Validating += new System.ComponentModel.CancelEventHandler(this.SotugyouDate_Validating);
            // 
            // Cmb_Genkou
            // 
            this.Cmb_Genkou.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Genkou.FormattingEnabled = true;
            this.Cmb_Genkou.ImeMode = System.Windows.Forms.ImeMode.On;
            this.Cmb_Genkou.Items.AddRange(new object[] {
            "昭和",
            "平成",
            "令和"});
            this.Cmb_Genkou.Location = new System.Drawing.Point(3, 0);
            this.Cmb_Genkou.Margin = new System.Windows.Forms.Padding(3, 0, 3, 3);
            this.Cmb_Genkou.Name = "Cmb_Genkou";
            this.Cmb_Genkou.Size = new System.Drawing.Size(57, 23);
            this.Cmb_Genkou.TabIndex = 0;
            this.Cmb_Genkou.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.Cmb_Genkou.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.Cmb_Genkou.Validating += new System.ComponentModel.CancelEventHandler(this.SotugyouDate_Validating);
            // 
            // label10
            // 
            this.label10.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label10.Location = new System.Drawing.Point(96, 0);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(14, 23);
            this.label10.TabIndex = 2;
            this.label10.Text = "年";
            this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label12
            // 
            this.label12.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label12.Location = new System.Drawing.Point(146, 0);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(14, 23);
            this.label12.TabIndex = 4;
            this.label12.Text = "月";
            this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label16
            // 
            this.label16.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label16.Location = new System.Drawing.Point(196, 0);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(17, 23);
            this.label16.TabIndex = 6;
            this.label16.Text = "日";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tbSyosyoNo
            // 
            this.tbSyosyoNo.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbSyosyoNo.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbSyosyoNo.Location = new System.Drawing.Point(497, 3);
            this.tbSyosyoNo.Name = "tbSyosyoNo";
            this.tbSyosyoNo.Size = new System.Drawing.Size(159, 23);
            this.tbSyosyoNo.TabIndex = 3;
            this.tbSyosyoNo.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbSyosyoNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tbSyosyoNo.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbSyosyoNo.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbName
            // 
            this.tbName.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbName.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbName.Location = new System.Drawing.Point(140, 33);
            this.tbName.Name = "tbName";
            this.tbName.Size = new System.Drawing.Size(214, 23);
            this.tbName.TabIndex = 5;
            this.tbName.TextChanged += new System.EventHandler(this.tbName_TextChanged);
            this.tbName.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbName.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbName.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbNameKana
            // 
            this.tbNameKana.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbNameKana.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbNameKana.Location = new System.Drawing.Point(497, 33);
            this.tbNameKana.Name = "tbNameKana";
            this.tbNameKana.Size = new System.Drawing.Size(215, 23);
            this.tbNameKana.TabIndex = 7;
            this.tbNameKana.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbNameKana.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbNameKana.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            this.tbNameKana.Validated += new System.EventHandler(this.tbNameKana_Validated);
            // 
            // CmbSex
            // 
            this.CmbSex.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmbSex.FormattingEnabled = true;
            this.CmbSex.ImeMode = System.Windows.Forms.ImeMode.On;
            this.CmbSex.Items.AddRange(new object[] {
            "男",
            "女"});
            this.CmbSex.Location = new System.Drawing.Point(140, 63);
            this.CmbSex.Name = "CmbSex";
            this.CmbSex.Size = new System.Drawing.Size(159, 24);
            this.CmbSex.TabIndex = 9;
            this.CmbSex.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.CmbSex.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.CmbSex.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // CmbGakka
            // 
            this.CmbGakka.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmbGakka.FormattingEnabled = true;
            this.CmbGakka.ImeMode = System.Windows.Forms.ImeMode.On;
            this.CmbGakka.Location = new System.Drawing.Point(140, 93);
            this.CmbGakka.Name = "CmbGakka";
            this.CmbGakka.Size = new System.Drawing.Size(159, 24);
            this.CmbGakka.TabIndex = 13;
            this.CmbGakka.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.CmbGakka.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.CmbGakka.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbPostNo
            // 
            this.tbPostNo.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbPostNo.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbPostNo.Location = new System.Drawing.Point(140, 123);
            this.tbPostNo.Name = "tbPostNo";
            this.tbPostNo.Size = new System.Drawing.Size(159, 23);
            this.tbPostNo.TabIndex = 15;
            this.tbPostNo.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbPostNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common2_KeyPress);
            this.tbPostNo.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbPostNo.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbRenrakuSaki
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.tbRenrakuSaki, 3);
            this.tbRenrakuSaki.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbRenrakuSaki.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbRenrakuSaki.Location = new System.Drawing.Point(140, 153);
            this.tbRenrakuSaki.Name = "tbRenrakuSaki";
            this.tbRenrakuSaki.Size = new System.Drawing.Size(572, 23);
            this.tbRenrakuSaki.TabIndex = 17;
            this.tbRenrakuSaki.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbRenrakuSaki.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbRenrakuSaki.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbTel
            // 
            this.tbTel.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbTel.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbTel.Location = new System.Drawing.Point(140, 183);
            this.tbTel.Name = "tbTel";
            this.tbTel.Size = new System.Drawing.Size(214, 23);
            this.tbTel.TabIndex = 19;
            this.tbTel.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbTel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common2_KeyPress);
            this.tbTel.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbTel.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbSyusyokuSingakuSaki
            // 
            this.tbSyusyokuSingakuSaki.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbSyusyokuSingakuSaki.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbSyusyokuSingakuSaki.Location = new System.Drawing.Point(140, 213);
            this.tbSyusyokuSingakuSaki.Name = "tbSyusyokuSingakuSaki";
            this.tbSyusyokuSingakuSaki.Size = new System.Drawing.Size(214, 23);
            this.tbSyusyokuSingakuSaki.TabIndex = 21;
            this.tbSyusyokuSingakuSaki.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbSyusyokuSingakuSaki.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbSyusyokuSingakuSaki.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbOldName
            // 
            this.tbOldName.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbOldName.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbOldName.Location = new System.Drawing.Point(140, 243);
            this.tbOldName.Name = "tbOldName";
            this.tbOldName.Size = new System.Drawing.Size(214, 23);
            this.tbOldName.TabIndex = 23;
            this.tbOldName.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbOldName.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbOldName.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tbSotugyoko
            // 
            this.tbSotugyoko.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbSotugyoko.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbSotugyoko.Location = new System.Drawing.Point(140, 273);
            this.tbSotugyoko.Name = "tbSotugyoko";
            this.tbSotugyoko.Size = new System.Drawing.Size(214, 23);
            this.tbSotugyoko.TabIndex = 25;
            this.tbSotugyoko.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbSotugyoko.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbSotugyoko.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // tableLayoutPanel6
            // 
            this.tableLayoutPanel6.ColumnCount = 7;
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            this.tableLayoutPanel6.Controls.Add(this.tbBirthdayD, 5, 0);
            this.tableLayoutPanel6.Controls.Add(this.tbBirthdayM, 3, 0);
            this.tableLayoutPanel6.Controls.Add(this.tbBirthdayY, 1, 0);
            this.tableLayoutPanel6.Controls.Add(this.cmbBirthdayGengou, 0, 0);
            this.tableLayoutPanel6.Controls.Add(this.label13, 2, 0);
            this.tableLayoutPanel6.Controls.Add(this.label14, 4, 0);
            this.tableLayoutPanel6.Controls.Add(this.label1, 6, 0);
            this.tableLayoutPanel6.Location = new System.Drawing.Point(496, 62);
            this.tableLayoutPanel6.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanel6.Name = "tableLayoutPanel6";
            this.tableLayoutPanel6.RowCount = 1;
            this.tableLayoutPanel6.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel6.Size = new System.Drawing.Size(216, 26);
            this.tableLayoutPanel6.TabIndex = 11;
            // 
            // tbBirthdayD
            // 
            this.tbBirthdayD.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbBirthdayD.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbBirthdayD.Location = new System.Drawing.Point(166, 0);
            this.tbBirthdayD.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tbBirthdayD.MaxLength = 2;
            this.tbBirthdayD.Name = "tbBirthdayD";
            this.tbBirthdayD.Size = new System.Drawing.Size(24, 22);
            this.tbBirthdayD.TabIndex = 5;
            this.tbBirthdayD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tbBirthdayD.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbBirthdayD.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tbBirthdayD.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbBirthdayD.Validating += new System.ComponentModel.CancelEventHandler(this.Birthday_Validating);
            // 
            // tbBirthdayM
            // 
            this.tbBirthdayM.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbBirthdayM.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbBirthdayM.Location = new System.Drawing.Point(116, 0);
            this.tbBirthdayM.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tbBirthdayM.MaxLength = 2;
            this.tbBirthdayM.Name = "tbBirthdayM";
            this.tbBirthdayM.Size = new System.Drawing.Size(24, 22);
            this.tbBirthdayM.TabIndex = 3;
            this.tbBirthdayM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tbBirthdayM.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbBirthdayM.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tbBirthdayM.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbBirthdayM.Validating += new System.ComponentModel.CancelEventHandler(this.Birthday_Validating);
            // 
            // tbBirthdayY
            // 
            this.tbBirthdayY.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbBirthdayY.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tbBirthdayY.Location = new System.Drawing.Point(66, 0);
            this.tbBirthdayY.Margin = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.tbBirthdayY.MaxLength = 2;
            this.tbBirthdayY.Name = "tbBirthdayY";
            this.tbBirthdayY.Size = new System.Drawing.Size(24, 22);
            this.tbBirthdayY.TabIndex = 1;
            this.tbBirthdayY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.tbBirthdayY.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.tbBirthdayY.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Common_KeyPress);
            this.tbBirthdayY.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.tbBirthdayY.Validating += new System.ComponentModel.CancelEventHandler(this.Birthday_Validating);
            // 
            // cmbBirthdayGengou
            // 
            this.cmbBirthdayGengou.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.cmbBirthdayGengou.FormattingEnabled = true;
            this.cmbBirthdayGengou.ImeMode = System.Windows.Forms.ImeMode.On;
            this.cmbBirthdayGengou.Items.AddRange(new object[] {
            "昭和",
            "平成",
            "令和"});
            this.cmbBirthdayGengou.Location = new System.Drawing.Point(3, 0);
            this.cmbBirthdayGengou.Margin = new System.Windows.Forms.Padding(3, 0, 3, 3);
            this.cmbBirthdayGengou.Name = "cmbBirthdayGengou";
            this.cmbBirthdayGengou.Size = new System.Drawing.Size(57, 23);
            this.cmbBirthdayGengou.TabIndex = 0;
            this.cmbBirthdayGengou.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.cmbBirthdayGengou.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.cmbBirthdayGengou.Validating += new System.ComponentModel.CancelEventHandler(this.Birthday_Validating);
            // 
            // label13
            // 
            this.label13.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label13.Location = new System.Drawing.Point(96, 0);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(14, 23);
            this.label13.TabIndex = 2;
            this.label13.Text = "年";
            this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label14
            // 
            this.label14.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label14.Location = new System.Drawing.Point(146, 0);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(14, 23);
            this.label14.TabIndex = 4;
            this.label14.Text = "月";
            this.label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(196, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(16, 23);
            this.label1.TabIndex = 6;
            this.label1.Text = "日";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmb_Katei
            // 
            this.Cmb_Katei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Katei.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Katei.FormattingEnabled = true;
            this.Cmb_Katei.ImeMode = System.Windows.Forms.ImeMode.On;
            this.Cmb_Katei.Items.AddRange(new object[] {
            "全日制",
            "通信制",
            "定時制"});
            this.Cmb_Katei.Location = new System.Drawing.Point(497, 273);
            this.Cmb_Katei.Name = "Cmb_Katei";
            this.Cmb_Katei.Size = new System.Drawing.Size(215, 24);
            this.Cmb_Katei.TabIndex = 27;
            this.Cmb_Katei.Enter += new System.EventHandler(this.Common_TextBox_Enter);
            this.Cmb_Katei.Leave += new System.EventHandler(this.Common_TextBox_Leave);
            this.Cmb_Katei.Validating += new System.ComponentModel.CancelEventHandler(this.Common_Validating);
            // 
            // Cmd_Previous
            // 
            this.Cmd_Previous.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Previous.Location = new System.Drawing.Point(150, 561);
            this.Cmd_Previous.Name = "Cmd_Previous";
            this.Cmd_Previous.Size = new System.Drawing.Size(34, 29);
            this.Cmd_Previous.TabIndex = 7;
            this.Cmd_Previous.TabStop = false;
            this.Cmd_Previous.Text = "<";
            this.Cmd_Previous.UseVisualStyleBackColor = true;
            this.Cmd_Previous.Click += new System.EventHandler(this.Cmd_Previous_Click);
            // 
            // Cmd_Next
            // 
            this.Cmd_Next.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Next.Location = new System.Drawing.Point(313, 561);
            this.Cmd_Next.Name = "Cmd_Next";
            this.Cmd_Next.Size = new System.Drawing.Size(34, 29);
            this.Cmd_Next.TabIndex = 8;
            this.Cmd_Next.TabStop = false;
            this.Cmd_Next.Text = ">";
            this.Cmd_Next.UseVisualStyleBackColor = true;
            this.Cmd_Next.Click += new System.EventHandler(this.Cmd_Next_Click);
            // 
            // Cmd_Last
            // 
            this.Cmd_Last.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Last.Location = new System.Drawing.Point(346, 561);
            this.Cmd_Last.Name = "Cmd_Last";
            this.Cmd_Last.Size = new System.Drawing.Size(34, 29);
            this.Cmd_Last.TabIndex = 9;
            this.Cmd_Last.TabStop = false;
            this.Cmd_Last.Text = ">>";
            this.Cmd_Last.UseVisualStyleBackColor = true;
            this.Cmd_Last.Click += new System.EventHandler(this.Cmd_Last_Click);
            // 
            // Cmd_First
            // 
            this.Cmd_First.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_First.Location = new System.Drawing.Point(117, 561);
            this.Cmd_First.Name = "Cmd_First";
            this.Cmd_First.Size = new System.Drawing.Size(34, 29);
            this.Cmd_First.TabIndex = 6;
            this.Cmd_First.TabStop = false;
            this.Cmd_First.Text = "<<";
            this.Cmd_First.UseVisualStyleBackColor = true;
            this.Cmd_First.Click += new System.EventHandler(this.Cmd_First_Click);
            // 
            // Cmd_Enter
            // 
            this.Cmd_Enter.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Enter.Location = new System.Drawing.Point(926, 561);
            this.Cmd_Enter.Name = "Cmd_Enter";
            this.Cmd_Enter.Size = new System.Drawing.Size(99, 29);
            this.Cmd_Enter.TabIndex = 11;
            this.Cmd_Enter.Text = "登録 (F5)";
            this.Cmd_Enter.UseVisualStyleBackColor = true;
            this.Cmd_Enter.Click += new System.EventHandler(this.Cmd_Enter_Click);
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(1031, 561);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(99, 29);
            this.Cmd_Close.TabIndex = 12;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new System.EventHandler(this.Cmd_Close_Click);
            // 
            // Cmd_New
            // 
            this.Cmd_New.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_New.Location = new System.Drawing.Point(821, 561);
            this.Cmd_New.Name = "Cmd_New";
            this.Cmd_New.Size = new System.Drawing.Size(99, 29);
            this.Cmd_New.TabIndex = 10;
            this.Cmd_New.Text = "新　規";
            this.Cmd_New.UseVisualStyleBackColor = true;
            this.Cmd_New.Click += new System.EventHandler(this.Cmd_New_Click);
            // 
            // Cmd_Delete
            // 
            this.Cmd_Delete.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Delete.Location = new System.Drawing.Point(12, 561);
            this.Cmd_Delete.Name = "Cmd_Delete";
            this.Cmd_Delete.Size = new System.Drawing.Size(99, 29);
            this.Cmd_Delete.TabIndex = 5;
            this.Cmd_Delete.TabStop = false;
            this.Cmd_Delete.Text = "削　除";
            this.Cmd_Delete.UseVisualStyleBackColor = true;
            this.Cmd_Delete.Click += new System.EventHandler(this.Cmd_Delete_Click);
            // 
            // listBox1
            // 
            this.listBox1.FormattingEnabled = true;
            this.listBox1.ItemHeight = 12;
            this.listBox1.Location = new System.Drawing.Point(1151, 50);
            this.listBox1.Name = "listBox1";
            this.listBox1.Size = new System.Drawing.Size(120, 364);
            this.listBox1.TabIndex = 13;
            this.listBox1.Visible = false;
            // 
            // label_Title
            // 
            this.label_Title.BackColor = System.Drawing.Color.Navy;
            this.label_Title.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label_Title.ForeColor = System.Drawing.Color.White;
            this.label_Title.Location = new System.Drawing.Point(12, 9);
            this.label_Title.Name = "label_Title";
            this.label_Title.Size = new System.Drawing.Size(400, 27);
            this.label_Title.TabIndex = 0;
            this.label_Title.Text = "卒業台帳";
            this.label_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // textBox1
            // 
            this.textBox1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.textBox1.ImeMode = System.Windows.Forms.ImeMode.On;
            this.textBox1.Location = new System.Drawing.Point(918, 9);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(216, 23);
            this.textBox1.TabIndex = 2;
            this.textBox1.TextChanged += new System.EventHandler(this.Common_TextChanged);
            // 
            // label19
            // 
            this.label19.BackColor = System.Drawing.Color.Navy;
            this.label19.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label19.ForeColor = System.Drawing.Color.White;
            this.label19.Location = new System.Drawing.Point(785, 7);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(128, 27);
            this.label19.TabIndex = 1;
            this.label19.Text = "氏　名 検索";
            this.label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Card_Panel
            // 
            this.Card_Panel.Controls.Add(this.dataGridViewEx1);
            this.Card_Panel.Controls.Add(this.tableLayoutPanel1);
            this.Card_Panel.Location = new System.Drawing.Point(12, 54);
            this.Card_Panel.Name = "Card_Panel";
            this.Card_Panel.Size = new System.Drawing.Size(1125, 494);
            this.Card_Panel.TabIndex = 15;
            // 
            // dataGridViewEx1
            // 
            this.dataGridViewEx1.AllowUserToAddRows = false;
            this.dataGridViewEx1.AllowUserToDeleteRows = false;
            this.dataGridViewEx1.AllowUserToResizeColumns = false;
            this.dataGridViewEx1.AllowUserToResizeRows = false;
            this.dataGridViewEx1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx1.Location = new System.Drawing.Point(0, 0);
            this.dataGridViewEx1.MultiSelect = false;
            this.dataGridViewEx1.Name = "dataGridViewEx1";
            this.dataGridViewEx1.ReadOnly = true;
            this.dataGridViewEx1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            this.dataGridViewEx1.RowTemplate.Height = 21;
            this.dataGridViewEx1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewEx1.Size = new System.Drawing.Size(400, 491);
            this.dataGridViewEx1.StandardTab = true;
            this.dataGridViewEx1.TabIndex = 3;
            this.dataGridViewEx1.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridViewEx1_RowValidating);
            this.dataGridViewEx1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridViewEx1_KeyDown);
            // 
            // List_Panel
            // 
            this.List_Panel.Controls.Add(this.dataGridViewEx2);
            this.List_Panel.Location = new System.Drawing.Point(12, 54);
            this.List_Panel.Name = "List_Panel";
            this.List_Panel.Size = new System.Drawing.Size(1125, 494);
            this.List_Panel.TabIndex = 16;
            // 
            // dataGridViewEx2
            // 
            this.dataGridViewEx2.AllowUserToAddRows = false;
            this.dataGridViewEx2.AllowUserToResizeColumns = false;
            this.dataGridViewEx2.AllowUserToResizeRows = false;
            this.dataGridViewEx2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dataGridViewEx2.Location = new System.Drawing.Point(0, 0);
            this.dataGridViewEx2.Name = "dataGridViewEx2";
            this.dataGridViewEx2.RowTemplate.Height = 21;
            this.dataGridViewEx2.Size = new System.Drawing.Size(1120, 491);
            this.dataGridViewEx2.TabIndex = 14;
            this.dataGridViewEx2.CellEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewEx2_CellEnter);
            this.dataGridViewEx2.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.dataGridViewEx2_CellParsing);
            this.dataGridViewEx2.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridViewEx2_DataError);
            this.dataGridViewEx2.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridViewEx1_RowValidating);
            // 
            // button1
            // 
            this.button1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.button1.Location = new System.Drawing.Point(546, 561);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(99, 29);
            this.button1.TabIndex = 17;
            this.button1.TabStop = false;
            this.button1.Text = "表示切替";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // lblCnt
            // 
            this.lblCnt.BackColor = System.Drawing.Color.White;
            this.lblCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblCnt.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblCnt.ForeColor = System.Drawing.Color.Black;
            this.lblCnt.Location = new System.Drawing.Point(184, 561);
            this.lblCnt.Name = "lblCnt";
            this.lblCnt.Size = new System.Drawing.Size(129, 29);
            this.lblCnt.TabIndex = 387;
            this.lblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(187, 558);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(129, 29);
            this.label21.TabIndex = 388;
            // 
            // FormSotugyou2
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1142, 602);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.label19);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.label_Title);
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.Cmd_Delete);
            this.Controls.Add(this.Cmd_New);
            this.Controls.Add(this.Cmd_Enter);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.Cmd_Previous);
            this.Controls.Add(this.Cmd_Next);
            this.Controls.Add(this.Cmd_Last);
            this.Controls.Add(this.Cmd_First);
            this.Controls.Add(this.lblCnt);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.Card_Panel);
            this.Controls.Add(this.List_Panel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormSotugyou2";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FormSotugyou2";
            this.Load += new System.EventHandler(this.FormSotugyou2_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormSotugyou2_KeyDown);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.tableLayoutPanel2.ResumeLayout(false);
            this.tableLayoutPanel2.PerformLayout();
            this.tableLayoutPanel6.ResumeLayout(false);
            this.tableLayoutPanel6.PerformLayout();
            this.Card_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).EndInit();
            this.List_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lbl_Katei;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.TextBox tbSyosyoNo;
        private System.Windows.Forms.TextBox tbName;
        private System.Windows.Forms.TextBox tbNameKana;
        private System.Windows.Forms.ComboBox CmbSex;
        private System.Windows.Forms.ComboBox CmbGakka;
        private System.Windows.Forms.TextBox tbPostNo;
        private System.Windows.Forms.TextBox tbRenrakuSaki;
        private System.Windows.Forms.TextBox tbTel;
        private System.Windows.Forms.TextBox tbSyusyokuSingakuSaki;
        private System.Windows.Forms.TextBox tbOldName;
        private System.Windows.Forms.TextBox tbSotugyoko;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
        private System.Windows.Forms.TextBox tb_Day;
        private System.Windows.Forms.TextBox tb_Month;
        private System.Windows.Forms.TextBox tb_Year;
        private System.Windows.Forms.ComboBox Cmb_Genkou;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel6;
        private System.Windows.Forms.TextBox tbBirthdayD;
        private System.Windows.Forms.TextBox tbBirthdayM;
        private System.Windows.Forms.TextBox tbBirthdayY;
        private System.Windows.Forms.ComboBox cmbBirthdayGengou;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button Cmd_Previous;
        private System.Windows.Forms.Button Cmd_Next;
        private System.Windows.Forms.Button Cmd_Last;
        private System.Windows.Forms.Button Cmd_First;
        private System.Windows.Forms.Button Cmd_Enter;
        private System.Windows.Forms.Button Cmd_Close;
        private PrjStudent.Ctl.DataGridViewEx dataGridViewEx1;
        private System.Windows.Forms.Button Cmd_New;
        private System.Windows.Forms.Button Cmd_Delete;
        private System.Windows.Forms.ListBox listBox1;
        private System.Windows.Forms.Label label_Title;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label label19;
        private PrjStudent.Ctl.DataGridViewEx dataGridViewEx2;
        private System.Windows.Forms.Panel Card_Panel;
        private System.Windows.Forms.Panel List_Panel;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.ComboBox Cmb_Katei;
        private System.Windows.Forms.Label lblCnt;
        private System.Windows.Forms.Label label21;
    }
}
