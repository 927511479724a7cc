namespace PrjDoc.Forms
{
    partial class FormSerch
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

        #region Windows フォーム デザイナーで生成されたコード

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSerch));
            this.LblNendo = new System.Windows.Forms.Label();
            this.CmbNendo = new System.Windows.Forms.ComboBox();
            this.dataGridView1 = new Converter.Ctl.DataGridViewEx();
            this.LblCount = new System.Windows.Forms.Label();
            this.Cmd_Delete = new System.Windows.Forms.Button();
            this.Cmd_Enter = new System.Windows.Forms.Button();
            this.CmdClose = new System.Windows.Forms.Button();
            this.Jyouken = new System.Windows.Forms.GroupBox();
            this.RdOr = new System.Windows.Forms.RadioButton();
            this.RdAnd = new System.Windows.Forms.RadioButton();
            this.lbl_Title = new System.Windows.Forms.Label();
            this.GbFilter = new System.Windows.Forms.GroupBox();
            this.Rd出張 = new System.Windows.Forms.RadioButton();
            this.Rd回答期限 = new System.Windows.Forms.RadioButton();
            this.RdNon = new System.Windows.Forms.RadioButton();
            this.TxtMax = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.TxtMin = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.TxtSerch = new PrjDoc.Ctr.TextBoxEx();
            this.lblSerchText2 = new PrjDoc.Ctr.ColorLabel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.ファイルFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.閉じるQToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.表示VToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.すべての項目を表示するToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ハイライト表示を行うToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.題名で固定するToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.レコードToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.元に戻すUToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.すべての編集を元に戻すToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cSVToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cSVファイル取込ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cSVファイル作成ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.Jyouken.SuspendLayout();
            this.GbFilter.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // LblNendo
            // 
            this.LblNendo.AutoSize = true;
            this.LblNendo.BackColor = System.Drawing.Color.MidnightBlue;
            this.LblNendo.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.LblNendo.ForeColor = System.Drawing.Color.White;
            this.LblNendo.Location = new System.Drawing.Point(13, 36);
            this.LblNendo.Name = "LblNendo";
            this.LblNendo.Padding = new System.Windows.Forms.Padding(3);
            this.LblNendo.Size = new System.Drawing.Size(80, 25);
            this.LblNendo.TabIndex = 2;
            this.LblNendo.Text = "年度　：";
            // 
            // CmbNendo
            // 
            this.CmbNendo.BackColor = System.Drawing.SystemColors.Window;
            this.CmbNendo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbNendo.Enabled = false;
            this.CmbNendo.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.CmbNendo.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmbNendo.ForeColor = System.Drawing.Color.Black;
            this.CmbNendo.FormattingEnabled = true;
            this.CmbNendo.Location = new System.Drawing.Point(94, 35);
            this.CmbNendo.Name = "CmbNendo";
            this.CmbNendo.Size = new System.Drawing.Size(199, 27);
            this.CmbNendo.TabIndex = 3;
            this.CmbNendo.TabStop = false;
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView1.BackgroundColor = System.Drawing.Color.Gainsboro;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(12, 149);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.RowHeadersWidth = 62;
            this.dataGridView1.RowTemplate.Height = 50;
            this.dataGridView1.Size = new System.Drawing.Size(1260, 468);
            this.dataGridView1.TabIndex = 9;
            this.dataGridView1.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dataGridView1_CellFormatting);
            this.dataGridView1.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridView1_DataError);
            this.dataGridView1.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridView1_RowPostPaint);
            this.dataGridView1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView1_KeyDown);
            // 
            // LblCount
            // 
            this.LblCount.BackColor = System.Drawing.Color.MidnightBlue;
            this.LblCount.Font = new System.Drawing.Font("游ゴシック", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.LblCount.ForeColor = System.Drawing.Color.White;
            this.LblCount.Location = new System.Drawing.Point(299, 30);
            this.LblCount.Name = "LblCount";
            this.LblCount.Size = new System.Drawing.Size(282, 35);
            this.LblCount.TabIndex = 4;
            this.LblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Delete
            // 
            this.Cmd_Delete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Cmd_Delete.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Delete.Location = new System.Drawing.Point(962, 627);
            this.Cmd_Delete.Name = "Cmd_Delete";
            this.Cmd_Delete.Size = new System.Drawing.Size(99, 31);
            this.Cmd_Delete.TabIndex = 10;
            this.Cmd_Delete.TabStop = false;
            this.Cmd_Delete.Text = "削除";
            this.Cmd_Delete.UseVisualStyleBackColor = true;
            this.Cmd_Delete.Click += new System.EventHandler(this.Cmd_Delete_Click);
            // 
            // Cmd_Enter
            // 
            this.Cmd_Enter.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.Cmd_Enter.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Enter.Location = new System.Drawing.Point(1067, 627);
            this.Cmd_Enter.Name = "Cmd_Enter";
            this.Cmd_Enter.Size = new System.Drawing.Size(99, 31);
            this.Cmd_Enter.TabIndex = 11;
            this.Cmd_Enter.TabStop = false;
            this.Cmd_Enter.Text = "登録 (F5)";
            this.Cmd_Enter.UseVisualStyleBackColor = true;
            this.Cmd_Enter.Click += new System.EventHandler(this.Cmd_Enter_Click);
            // 
            // CmdClose
            // 
            this.CmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.CmdClose.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdClose.Location = new System.Drawing.Point(1172, 627);
            this.CmdClose.Name = "CmdClose";
            this.CmdClose.Size = new System.Drawing.Size(99, 31);
            this.CmdClose.TabIndex = 12;
            this.CmdClose.TabStop = false;
            this.CmdClose.Text = "閉じる (F10)";
            this.CmdClose.UseVisualStyleBackColor = true;
            this.CmdClose.Click += new System.EventHandler(this.CmdClose_Click);
            // 
            // Jyouken
            // 
            this.Jyouken.Controls.Add(this.RdOr);
            this.Jyouken.Controls.Add(this.RdAnd);
            this.Jyouken.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Jyouken.Location = new System.Drawing.Point(1104, 74);
            this.Jyouken.Name = "Jyouken";
            this.Jyouken.Size = new System.Drawing.Size(164, 59);
            this.Jyouken.TabIndex = 8;
            this.Jyouken.TabStop = false;
            this.Jyouken.Text = "検索区分";
            // 
            // RdOr
            // 
            this.RdOr.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RdOr.Location = new System.Drawing.Point(89, 29);
            this.RdOr.Name = "RdOr";
            this.RdOr.Size = new System.Drawing.Size(63, 23);
            this.RdOr.TabIndex = 1;
            this.RdOr.Text = "OR";
            this.RdOr.UseVisualStyleBackColor = true;
            this.RdOr.CheckedChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            // 
            // RdAnd
            // 
            this.RdAnd.Checked = true;
            this.RdAnd.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RdAnd.Location = new System.Drawing.Point(12, 29);
            this.RdAnd.Name = "RdAnd";
            this.RdAnd.Size = new System.Drawing.Size(63, 23);
            this.RdAnd.TabIndex = 0;
            this.RdAnd.TabStop = true;
            this.RdAnd.Text = "AND";
            this.RdAnd.UseVisualStyleBackColor = true;
            this.RdAnd.CheckedChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            // 
            // lbl_Title
            // 
            this.lbl_Title.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lbl_Title.BackColor = System.Drawing.Color.MidnightBlue;
            this.lbl_Title.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Title.ForeColor = System.Drawing.SystemColors.Window;
            this.lbl_Title.Location = new System.Drawing.Point(8, 30);
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new System.Drawing.Size(1264, 36);
            this.lbl_Title.TabIndex = 1;
            this.lbl_Title.Text = "文書検索";
            this.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // GbFilter
            // 
            this.GbFilter.Controls.Add(this.Rd出張);
            this.GbFilter.Controls.Add(this.Rd回答期限);
            this.GbFilter.Controls.Add(this.RdNon);
            this.GbFilter.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.GbFilter.Location = new System.Drawing.Point(12, 74);
            this.GbFilter.Name = "GbFilter";
            this.GbFilter.Size = new System.Drawing.Size(333, 59);
            this.GbFilter.TabIndex = 5;
            this.GbFilter.TabStop = false;
            this.GbFilter.Text = "文書の抽出";
            // 
            // Rd出張
            // 
            this.Rd出張.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rd出張.Location = new System.Drawing.Point(224, 22);
            this.Rd出張.Name = "Rd出張";
            this.Rd出張.Size = new System.Drawing.Size(96, 24);
            this.Rd出張.TabIndex = 2;
            this.Rd出張.TabStop = true;
            this.Rd出張.Text = "出　張";
            this.Rd出張.UseVisualStyleBackColor = true;
            this.Rd出張.CheckedChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            // 
            // Rd回答期限
            // 
            this.Rd回答期限.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rd回答期限.Location = new System.Drawing.Point(113, 22);
            this.Rd回答期限.Name = "Rd回答期限";
            this.Rd回答期限.Size = new System.Drawing.Size(96, 24);
            this.Rd回答期限.TabIndex = 1;
            this.Rd回答期限.TabStop = true;
            this.Rd回答期限.Text = "回答期限";
            this.Rd回答期限.UseVisualStyleBackColor = true;
            this.Rd回答期限.CheckedChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            // 
            // RdNon
            // 
            this.RdNon.Checked = true;
            this.RdNon.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RdNon.Location = new System.Drawing.Point(13, 22);
            this.RdNon.Name = "RdNon";
            this.RdNon.Size = new System.Drawing.Size(96, 24);
            this.RdNon.TabIndex = 0;
            this.RdNon.TabStop = true;
            this.RdNon.Text = "指定なし";
            this.RdNon.UseVisualStyleBackColor = true;
            this.RdNon.CheckedChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            // 
            // TxtMax
            // 
            this.TxtMax.Dock = System.Windows.Forms.DockStyle.Right;
            this.TxtMax.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.TxtMax.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.TxtMax.Location = new System.Drawing.Point(95, 27);
            this.TxtMax.Name = "TxtMax";
            this.TxtMax.Size = new System.Drawing.Size(97, 22);
            this.TxtMax.TabIndex = 2;
            this.TxtMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtMax.TextChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            this.TxtMax.Enter += new System.EventHandler(this.Common_Enter);
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label3.Dock = System.Windows.Forms.DockStyle.Top;
            this.label3.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.Location = new System.Drawing.Point(0, 0);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(192, 27);
            this.label3.TabIndex = 0;
            this.label3.Text = "文書番号";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // TxtMin
            // 
            this.TxtMin.Dock = System.Windows.Forms.DockStyle.Left;
            this.TxtMin.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.TxtMin.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.TxtMin.Location = new System.Drawing.Point(0, 27);
            this.TxtMin.Name = "TxtMin";
            this.TxtMin.Size = new System.Drawing.Size(97, 22);
            this.TxtMin.TabIndex = 1;
            this.TxtMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.TxtMin.TextChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            this.TxtMin.Enter += new System.EventHandler(this.Common_Enter);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.TxtSerch);
            this.panel1.Controls.Add(this.lblSerchText2);
            this.panel1.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.panel1.Location = new System.Drawing.Point(552, 79);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(546, 51);
            this.panel1.TabIndex = 7;
            // 
            // TxtSerch
            // 
            this.TxtSerch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.TxtSerch.DisplayClearButton = true;
            this.TxtSerch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TxtSerch.Enabled = false;
            this.TxtSerch.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.TxtSerch.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.TxtSerch.Location = new System.Drawing.Point(0, 27);
            this.TxtSerch.Name = "TxtSerch";
            this.TxtSerch.Size = new System.Drawing.Size(546, 22);
            this.TxtSerch.TabIndex = 1;
            this.TxtSerch.WaterMarkText = "検索文字列を入力して下さい。";
            this.TxtSerch.ClearButton_Click += new System.EventHandler(this.BtnClear_Click);
            this.TxtSerch.TextChanged += new System.EventHandler(this.Common_SelectedIndexChanged);
            this.TxtSerch.Enter += new System.EventHandler(this.Common_Enter);
            this.TxtSerch.Leave += new System.EventHandler(this.TxtSerch_Leave);
            // 
            // lblSerchText2
            // 
            this.lblSerchText2.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.lblSerchText2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSerchText2.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblSerchText2.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblSerchText2.IsAutoFontSize = false;
            this.lblSerchText2.Location = new System.Drawing.Point(0, 0);
            this.lblSerchText2.Name = "lblSerchText2";
            this.lblSerchText2.Size = new System.Drawing.Size(546, 27);
            this.lblSerchText2.TabIndex = 0;
            this.lblSerchText2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblSerchText2.TextList.Add(((PrjDoc.Ctr.TextColor)(resources.GetObject("lblSerchText2.TextList"))));
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.TxtMax);
            this.panel2.Controls.Add(this.TxtMin);
            this.panel2.Controls.Add(this.label3);
            this.panel2.Location = new System.Drawing.Point(351, 79);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(192, 54);
            this.panel2.TabIndex = 6;
            // 
            // menuStrip1
            // 
            this.menuStrip1.Font = new System.Drawing.Font("Yu Gothic UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ファイルFToolStripMenuItem,
            this.表示VToolStripMenuItem,
            this.レコードToolStripMenuItem,
            this.cSVToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(1284, 29);
            this.menuStrip1.TabIndex = 0;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // ファイルFToolStripMenuItem
            // 
            this.ファイルFToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.閉じるQToolStripMenuItem});
            this.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem";
            this.ファイルFToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.ファイルFToolStripMenuItem.Size = new System.Drawing.Size(77, 25);
            this.ファイルFToolStripMenuItem.Text = "ファイル(&F)";
            // 
            // 閉じるQToolStripMenuItem
            // 
            this.閉じるQToolStripMenuItem.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.閉じるQToolStripMenuItem.Name = "閉じるQToolStripMenuItem";
            this.閉じるQToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0, 1, 0, 5);
            this.閉じるQToolStripMenuItem.Size = new System.Drawing.Size(141, 30);
            this.閉じるQToolStripMenuItem.Text = "閉じる(&Q)";
            this.閉じるQToolStripMenuItem.Click += new System.EventHandler(this.閉じるQToolStripMenuItem_Click);
            // 
            // 表示VToolStripMenuItem
            // 
            this.表示VToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.すべての項目を表示するToolStripMenuItem,
            this.ハイライト表示を行うToolStripMenuItem,
            this.題名で固定するToolStripMenuItem});
            this.表示VToolStripMenuItem.Name = "表示VToolStripMenuItem";
            this.表示VToolStripMenuItem.Size = new System.Drawing.Size(74, 25);
            this.表示VToolStripMenuItem.Text = "表示(&V)";
            // 
            // すべての項目を表示するToolStripMenuItem
            // 
            this.すべての項目を表示するToolStripMenuItem.CheckOnClick = true;
            this.すべての項目を表示するToolStripMenuItem.Name = "すべての項目を表示するToolStripMenuItem";
            this.すべての項目を表示するToolStripMenuItem.Size = new System.Drawing.Size(232, 26);
            this.すべての項目を表示するToolStripMenuItem.Text = "すべての項目を表示する";
            this.すべての項目を表示するToolStripMenuItem.CheckedChanged += new System.EventHandler(this.すべての項目を表示するToolStripMenuItem_CheckedChanged);
            // 
            // ハイライト表示を行うToolStripMenuItem
            // 
            this.ハイライト表示を行うToolStripMenuItem.Checked = true;
            this.ハイライト表示を行うToolStripMenuItem.CheckOnClick = true;
            this.ハイライト表示を行うToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.ハイライト表示を行うToolStripMenuItem.Name = "ハイライト表示を行うToolStripMenuItem";
            this.ハイライト表示を行うToolStripMenuItem.Size = new System.Drawing.Size(232, 26);
            this.ハイライト表示を行うToolStripMenuItem.Text = "ハイライト表示を行う";
            this.ハイライト表示を行うToolStripMenuItem.CheckedChanged += new System.EventHandler(this.ハイライト表示を行うToolStripMenuItem_CheckedChanged);
            // 
            // 題名で固定するToolStripMenuItem
            // 
            this.題名で固定するToolStripMenuItem.Checked = true;
            this.題名で固定するToolStripMenuItem.CheckOnClick = true;
            this.題名で固定するToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.題名で固定するToolStripMenuItem.Name = "題名で固定するToolStripMenuItem";
            this.題名で固定するToolStripMenuItem.Size = new System.Drawing.Size(232, 26);
            this.題名で固定するToolStripMenuItem.Text = "題名で固定する";
            this.題名で固定するToolStripMenuItem.CheckedChanged += new System.EventHandler(this.題名で固定するToolStripMenuItem_CheckedChanged);
            // 
            // レコードToolStripMenuItem
            // 
            this.レコードToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.元に戻すUToolStripMenuItem,
            this.すべての編集を元に戻すToolStripMenuItem});
            this.レコードToolStripMenuItem.Name = "レコードToolStripMenuItem";
            this.レコードToolStripMenuItem.Size = new System.Drawing.Size(65, 25);
            this.レコードToolStripMenuItem.Text = "レコード";
            // 
            // 元に戻すUToolStripMenuItem
            // 
            this.元に戻すUToolStripMenuItem.Name = "元に戻すUToolStripMenuItem";
            this.元に戻すUToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0, 1, 0, 5);
            this.元に戻すUToolStripMenuItem.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Z)));
            this.元に戻すUToolStripMenuItem.Size = new System.Drawing.Size(232, 30);
            this.元に戻すUToolStripMenuItem.Text = "元に戻す(&U)";
            this.元に戻すUToolStripMenuItem.Click += new System.EventHandler(this.元に戻すUToolStripMenuItem_Click);
            // 
            // すべての編集を元に戻すToolStripMenuItem
            // 
            this.すべての編集を元に戻すToolStripMenuItem.Name = "すべての編集を元に戻すToolStripMenuItem";
            this.すべての編集を元に戻すToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0, 1, 0, 5);
            this.すべての編集を元に戻すToolStripMenuItem.Size = new System.Drawing.Size(232, 30);
            this.すべての編集を元に戻すToolStripMenuItem.Text = "すべての編集を元に戻す";
            this.すべての編集を元に戻すToolStripMenuItem.ToolTipText = "編集・追加・削除を行った文書を一括でもとに戻します。";
            this.すべての編集を元に戻すToolStripMenuItem.Click += new System.EventHandler(this.すべての編集を元に戻すToolStripMenuItem_Click);
            // 
            // cSVToolStripMenuItem
            // 
            this.cSVToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cSVファイル取込ToolStripMenuItem,
            this.cSVファイル作成ToolStripMenuItem});
            this.cSVToolStripMenuItem.Name = "cSVToolStripMenuItem";
            this.cSVToolStripMenuItem.Size = new System.Drawing.Size(51, 25);
            this.cSVToolStripMenuItem.Text = "CSV";
            // 
            // cSVファイル取込ToolStripMenuItem
            // 
            this.cSVファイル取込ToolStripMenuItem.Name = "cSVファイル取込ToolStripMenuItem";
            this.cSVファイル取込ToolStripMenuItem.Size = new System.Drawing.Size(186, 26);
            this.cSVファイル取込ToolStripMenuItem.Text = "CSVファイル取込";
            this.cSVファイル取込ToolStripMenuItem.Click += new System.EventHandler(this.cSVファイル取込ToolStripMenuItem_Click);
            // 
            // cSVファイル作成ToolStripMenuItem
            // 
            this.cSVファイル作成ToolStripMenuItem.Name = "cSVファイル作成ToolStripMenuItem";
            this.cSVファイル作成ToolStripMenuItem.Size = new System.Drawing.Size(186, 26);
            this.cSVファイル作成ToolStripMenuItem.Text = "CSVファイル作成";
            this.cSVファイル作成ToolStripMenuItem.Click += new System.EventHandler(this.cSVファイル作成ToolStripMenuItem_Click);
            // 
            // FormSerch
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(1284, 670);
            this.Controls.Add(this.menuStrip1);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.GbFilter);
            this.Controls.Add(this.Jyouken);
            this.Controls.Add(this.Cmd_Delete);
            this.Controls.Add(this.Cmd_Enter);
            this.Controls.Add(this.CmdClose);
            this.Controls.Add(this.LblCount);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.LblNendo);
            this.Controls.Add(this.CmbNendo);
            this.Controls.Add(this.lbl_Title);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(1278, 600);
            this.Name = "FormSerch";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "文書検索";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormSerch_FormClosing);
            this.Load += new System.EventHandler(this.FormSerch_Load);
            this.Click += new System.EventHandler(this.FormSerch_Click);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormSerch_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.Jyouken.ResumeLayout(false);
            this.GbFilter.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label LblNendo;
        private System.Windows.Forms.ComboBox CmbNendo;
        private Converter.Ctl.DataGridViewEx dataGridView1;
        private PrjDoc.Ctr.TextBoxEx TxtSerch;
        private System.Windows.Forms.Label LblCount;
        private System.Windows.Forms.Button Cmd_Delete;
        private System.Windows.Forms.Button Cmd_Enter;
        private System.Windows.Forms.Button CmdClose;
        private System.Windows.Forms.GroupBox Jyouken;
        private System.Windows.Forms.RadioButton RdOr;
        private System.Windows.Forms.RadioButton RdAnd;
        private System.Windows.Forms.Label lbl_Title;
        private System.Windows.Forms.GroupBox GbFilter;
        private System.Windows.Forms.RadioButton Rd出張;
        private System.Windows.Forms.RadioButton Rd回答期限;
        private System.Windows.Forms.RadioButton RdNon;
        private System.Windows.Forms.TextBox TxtMax;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox TxtMin;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem ファイルFToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 閉じるQToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem レコードToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 元に戻すUToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem すべての編集を元に戻すToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 表示VToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem すべての項目を表示するToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ハイライト表示を行うToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cSVToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cSVファイル作成ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 題名で固定するToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cSVファイル取込ToolStripMenuItem;
        private PrjDoc.Ctr.ColorLabel lblSerchText2;
    }
}
