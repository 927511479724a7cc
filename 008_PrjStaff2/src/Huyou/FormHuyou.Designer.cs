namespace PrjStaff2.Huyou
{
    partial class FormHuyou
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormHuyou));
            this.lbSyokuinName = new System.Windows.Forms.Label();
            this.lbSyokuinID = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.Cmd_Delete = new System.Windows.Forms.Button();
            this.Cmd_Enter = new System.Windows.Forms.Button();
            this.Cmd_Close = new System.Windows.Forms.Button();
            this.tableLayoutPanel5 = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.chk_Tokurei = new System.Windows.Forms.CheckBox();
            this.Cmd_Cancel = new System.Windows.Forms.Button();
            this.tableLayoutPanel9 = new System.Windows.Forms.TableLayoutPanel();
            this.label30 = new System.Windows.Forms.Label();
            this.tbSYokuinSerch = new System.Windows.Forms.TextBox();
            this.label35 = new System.Windows.Forms.Label();
            this.Cmd_Clear = new System.Windows.Forms.Button();
            this.lbl_Title = new System.Windows.Forms.Label();
            this.Cmd_Print = new System.Windows.Forms.Button();
            this.Cmd_Csv_Out = new System.Windows.Forms.Button();
            this.Cmd_CSV = new System.Windows.Forms.Button();
            this.customHeaderDataGridView1 = new PrjStaff2.Ctl.CustomHeaderDataGridView();
            this.dataGridViewEx1 = new PrjStaff2.Ctl.DataGridViewEx();
            this.dataGridViewEx2 = new PrjStaff2.Ctl.DataGridViewEx();
            this.tableLayoutPanel5.SuspendLayout();
            this.tableLayoutPanel9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.customHeaderDataGridView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).BeginInit();
            this.SuspendLayout();
            // 
            // lbSyokuinName
            // 
            this.lbSyokuinName.BackColor = System.Drawing.Color.White;
            this.lbSyokuinName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbSyokuinName.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbSyokuinName.Location = new System.Drawing.Point(101, 29);
            this.lbSyokuinName.Margin = new System.Windows.Forms.Padding(1, 1, 0, 0);
            this.lbSyokuinName.Name = "lbSyokuinName";
            this.lbSyokuinName.Size = new System.Drawing.Size(137, 27);
            this.lbSyokuinName.TabIndex = 3;
            this.lbSyokuinName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lbSyokuinID
            // 
            this.lbSyokuinID.BackColor = System.Drawing.Color.White;
            this.lbSyokuinID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbSyokuinID.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbSyokuinID.Location = new System.Drawing.Point(1, 29);
            this.lbSyokuinID.Margin = new System.Windows.Forms.Padding(1, 1, 0, 0);
            this.lbSyokuinID.Name = "lbSyokuinID";
            this.lbSyokuinID.Size = new System.Drawing.Size(99, 27);
            this.lbSyokuinID.TabIndex = 1;
            this.lbSyokuinID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label10
            // 
            this.label10.BackColor = System.Drawing.Color.DarkBlue;
            this.label10.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label10.ForeColor = System.Drawing.Color.White;
            this.label10.Location = new System.Drawing.Point(1, 1);
            this.label10.Margin = new System.Windows.Forms.Padding(1, 1, 0, 0);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(99, 27);
            this.label10.TabIndex = 0;
            this.label10.Text = "職員番号";
            this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label9
            // 
            this.label9.BackColor = System.Drawing.Color.DarkBlue;
            this.label9.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label9.ForeColor = System.Drawing.Color.White;
            this.label9.Location = new System.Drawing.Point(101, 1);
            this.label9.Margin = new System.Windows.Forms.Padding(1, 1, 0, 0);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(137, 27);
            this.label9.TabIndex = 2;
            this.label9.Text = "職員名";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Delete
            // 
            this.Cmd_Delete.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Delete.Location = new System.Drawing.Point(12, 582);
            this.Cmd_Delete.Name = "Cmd_Delete";
            this.Cmd_Delete.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Delete.TabIndex = 4;
            this.Cmd_Delete.TabStop = false;
            this.Cmd_Delete.Text = "削　除";
            this.Cmd_Delete.UseVisualStyleBackColor = true;
            this.Cmd_Delete.Click += new System.EventHandler(this.Cmd_Delete_Click);
            // 
            // Cmd_Enter
            // 
            this.Cmd_Enter.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Enter.Location = new System.Drawing.Point(1087, 582);
            this.Cmd_Enter.Name = "Cmd_Enter";
            this.Cmd_Enter.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Enter.TabIndex = 9;
            this.Cmd_Enter.TabStop = false;
            this.Cmd_Enter.Text = "登録 (F5)";
            this.Cmd_Enter.UseVisualStyleBackColor = true;
            this.Cmd_Enter.Click += new System.EventHandler(this.Cmd_Enter_Click);
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(1195, 582);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Close.TabIndex = 10;
            this.Cmd_Close.TabStop = false;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new System.EventHandler(this.Cmd_Close_Click);
            // 
            // tableLayoutPanel5
            // 
            this.tableLayoutPanel5.ColumnCount = 4;
            this.tableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 138F));
            this.tableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80F));
            this.tableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F));
            this.tableLayoutPanel5.Controls.Add(this.lbSyokuinName, 1, 1);
            this.tableLayoutPanel5.Controls.Add(this.lbSyokuinID, 0, 1);
            this.tableLayoutPanel5.Controls.Add(this.label9, 1, 0);
            this.tableLayoutPanel5.Controls.Add(this.label10, 0, 0);
            this.tableLayoutPanel5.Controls.Add(this.label1, 2, 0);
            this.tableLayoutPanel5.Controls.Add(this.chk_Tokurei, 2, 1);
            this.tableLayoutPanel5.Location = new System.Drawing.Point(439, 49);
            this.tableLayoutPanel5.Name = "tableLayoutPanel5";
            this.tableLayoutPanel5.RowCount = 2;
            this.tableLayoutPanel5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel5.Size = new System.Drawing.Size(400, 56);
            this.tableLayoutPanel5.TabIndex = 2;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DarkBlue;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(239, 1);
            this.label1.Margin = new System.Windows.Forms.Padding(1, 1, 0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(79, 27);
            this.label1.TabIndex = 4;
            this.label1.Text = "特例給付";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // chk_Tokurei
            // 
            this.chk_Tokurei.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.chk_Tokurei.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk_Tokurei.Location = new System.Drawing.Point(241, 31);
            this.chk_Tokurei.Name = "chk_Tokurei";
            this.chk_Tokurei.Size = new System.Drawing.Size(74, 22);
            this.chk_Tokurei.TabIndex = 5;
            this.chk_Tokurei.TabStop = false;
            this.chk_Tokurei.UseVisualStyleBackColor = true;
            this.chk_Tokurei.CheckStateChanged += new System.EventHandler(this.chk_Tokurei_CheckStateChanged);
            // 
            // Cmd_Cancel
            // 
            this.Cmd_Cancel.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Cancel.Location = new System.Drawing.Point(118, 582);
            this.Cmd_Cancel.Name = "Cmd_Cancel";
            this.Cmd_Cancel.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Cancel.TabIndex = 5;
            this.Cmd_Cancel.TabStop = false;
            this.Cmd_Cancel.Text = "キャンセル";
            this.Cmd_Cancel.UseVisualStyleBackColor = true;
            this.Cmd_Cancel.Click += new System.EventHandler(this.Cmd_Cancel_Click);
            // 
            // tableLayoutPanel9
            // 
            this.tableLayoutPanel9.ColumnCount = 2;
            this.tableLayoutPanel9.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 315F));
            this.tableLayoutPanel9.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 107F));
            this.tableLayoutPanel9.Controls.Add(this.dataGridViewEx1, 0, 3);
            this.tableLayoutPanel9.Controls.Add(this.label30, 0, 0);
            this.tableLayoutPanel9.Controls.Add(this.tbSYokuinSerch, 0, 1);
            this.tableLayoutPanel9.Controls.Add(this.label35, 0, 2);
            this.tableLayoutPanel9.Controls.Add(this.Cmd_Clear, 1, 0);
            this.tableLayoutPanel9.Location = new System.Drawing.Point(12, 54);
            this.tableLayoutPanel9.Name = "tableLayoutPanel9";
            this.tableLayoutPanel9.RowCount = 4;
            this.tableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 448F));
            this.tableLayoutPanel9.Size = new System.Drawing.Size(422, 522);
            this.tableLayoutPanel9.TabIndex = 1;
            // 
            // label30
            // 
            this.label30.BackColor = System.Drawing.Color.LightSteelBlue;
            this.label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label30.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label30.ForeColor = System.Drawing.Color.Black;
            this.label30.Location = new System.Drawing.Point(0, 0);
            this.label30.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(314, 26);
            this.label30.TabIndex = 0;
            this.label30.Text = "職員名　職員番号　検索";
            this.label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tbSYokuinSerch
            // 
            this.tbSYokuinSerch.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tbSYokuinSerch.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.tbSYokuinSerch.Location = new System.Drawing.Point(0, 29);
            this.tbSYokuinSerch.Margin = new System.Windows.Forms.Padding(0, 2, 1, 1);
            this.tbSYokuinSerch.Name = "tbSYokuinSerch";
            this.tbSYokuinSerch.Size = new System.Drawing.Size(314, 23);
            this.tbSYokuinSerch.TabIndex = 1;
            this.tbSYokuinSerch.TabStop = false;
            this.tbSYokuinSerch.TextChanged += new System.EventHandler(this.tbSYokuinSerch_TextChanged);
            // 
            // label35
            // 
            this.label35.BackColor = System.Drawing.Color.Gray;
            this.label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.tableLayoutPanel9.SetColumnSpan(this.label35, 2);
            this.label35.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label35.ForeColor = System.Drawing.Color.White;
            this.label35.Location = new System.Drawing.Point(0, 54);
            this.label35.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(414, 23);
            this.label35.TabIndex = 3;
            this.label35.Text = "職員一覧";
            this.label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Clear
            // 
            this.Cmd_Clear.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Clear.Location = new System.Drawing.Point(315, 0);
            this.Cmd_Clear.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.Cmd_Clear.Name = "Cmd_Clear";
            this.tableLayoutPanel9.SetRowSpan(this.Cmd_Clear, 2);
            this.Cmd_Clear.Size = new System.Drawing.Size(100, 52);
            this.Cmd_Clear.TabIndex = 2;
            this.Cmd_Clear.TabStop = false;
            this.Cmd_Clear.Text = "条件削除";
            this.Cmd_Clear.UseVisualStyleBackColor = true;
            this.Cmd_Clear.Click += new System.EventHandler(this.Cmd_Clear_Click);
            this.Cmd_Clear.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridViewEx1_KeyDown);
            // 
            // lbl_Title
            // 
            this.lbl_Title.BackColor = System.Drawing.Color.MidnightBlue;
            this.lbl_Title.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Title.ForeColor = System.Drawing.SystemColors.Window;
            this.lbl_Title.Location = new System.Drawing.Point(12, 9);
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new System.Drawing.Size(1283, 36);
            this.lbl_Title.TabIndex = 0;
            this.lbl_Title.Text = "扶養台帳登録編集";
            this.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Print
            // 
            this.Cmd_Print.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Print.Location = new System.Drawing.Point(981, 582);
            this.Cmd_Print.Name = "Cmd_Print";
            this.Cmd_Print.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Print.TabIndex = 8;
            this.Cmd_Print.TabStop = false;
            this.Cmd_Print.Text = "印刷";
            this.Cmd_Print.UseVisualStyleBackColor = true;
            this.Cmd_Print.Click += new System.EventHandler(this.Cmd_Print_Click);
            // 
            // Cmd_Csv_Out
            // 
            this.Cmd_Csv_Out.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Cmd_Csv_Out.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Csv_Out.Location = new System.Drawing.Point(332, 582);
            this.Cmd_Csv_Out.Name = "Cmd_Csv_Out";
            this.Cmd_Csv_Out.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Csv_Out.TabIndex = 7;
            this.Cmd_Csv_Out.TabStop = false;
            this.Cmd_Csv_Out.Text = "CSV出力";
            this.Cmd_Csv_Out.UseVisualStyleBackColor = true;
            this.Cmd_Csv_Out.Click += new System.EventHandler(this.Cmd_Csv_Out_Click);
            // 
            // Cmd_CSV
            // 
            this.Cmd_CSV.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Cmd_CSV.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_CSV.Location = new System.Drawing.Point(226, 582);
            this.Cmd_CSV.Name = "Cmd_CSV";
            this.Cmd_CSV.Size = new System.Drawing.Size(100, 32);
            this.Cmd_CSV.TabIndex = 6;
            this.Cmd_CSV.TabStop = false;
            this.Cmd_CSV.Text = "CSV取込";
            this.Cmd_CSV.UseVisualStyleBackColor = true;
            this.Cmd_CSV.Click += new System.EventHandler(this.Cmd_CSV_Click);
            // 
            // customHeaderDataGridView1
            // 
            this.customHeaderDataGridView1.AllowUserToDeleteRows = false;
            this.customHeaderDataGridView1.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.customHeaderDataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.customHeaderDataGridView1.ColumnHeaderBorderStyle = PrjStaff2.Ctl.CustomHeaderDataGridView.HeaderCellBorderStyle.SingleLine;
            this.customHeaderDataGridView1.ColumnHeaderRowCount = 2;
            this.customHeaderDataGridView1.ColumnHeaderRowHeight = 17;
            this.customHeaderDataGridView1.ColumnHeadersHeight = 36;
            this.customHeaderDataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.customHeaderDataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.customHeaderDataGridView1.GridColor = System.Drawing.SystemColors.ActiveCaption;
            this.customHeaderDataGridView1.Location = new System.Drawing.Point(440, 108);
            this.customHeaderDataGridView1.Name = "customHeaderDataGridView1";
            this.customHeaderDataGridView1.RowHeadersWidth = 65;
            this.customHeaderDataGridView1.RowTemplate.Height = 32;
            this.customHeaderDataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.customHeaderDataGridView1.Size = new System.Drawing.Size(855, 450);
            this.customHeaderDataGridView1.TabIndex = 3;
            this.customHeaderDataGridView1.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridViewEx2_CellBeginEdit);
            this.customHeaderDataGridView1.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.dataGridViewEx2_CellValidating);
            this.customHeaderDataGridView1.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridViewEx2_DataError);
            this.customHeaderDataGridView1.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dataGridViewEx2_EditingControlShowing);
            this.customHeaderDataGridView1.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridViewEx1_RowPostPaint);
            this.customHeaderDataGridView1.RowValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewEx2_RowValidated);
            // 
            // dataGridViewEx1
            // 
            this.dataGridViewEx1.AllowUserToAddRows = false;
            this.dataGridViewEx1.AllowUserToDeleteRows = false;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.dataGridViewEx1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridViewEx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dataGridViewEx1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.tableLayoutPanel9.SetColumnSpan(this.dataGridViewEx1, 2);
            this.dataGridViewEx1.Location = new System.Drawing.Point(1, 79);
            this.dataGridViewEx1.Margin = new System.Windows.Forms.Padding(1);
            this.dataGridViewEx1.MultiSelect = false;
            this.dataGridViewEx1.Name = "dataGridViewEx1";
            this.dataGridViewEx1.ReadOnly = true;
            this.dataGridViewEx1.RowHeadersWidth = 64;
            this.dataGridViewEx1.RowTemplate.Height = 26;
            this.dataGridViewEx1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewEx1.Size = new System.Drawing.Size(414, 417);
            this.dataGridViewEx1.StandardTab = true;
            this.dataGridViewEx1.TabIndex = 4;
            this.dataGridViewEx1.Visible = false;
            this.dataGridViewEx1.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridViewEx1_RowPostPaint);
            this.dataGridViewEx1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridViewEx1_KeyDown);
            // 
            // dataGridViewEx2
            // 
            this.dataGridViewEx2.AllowUserToDeleteRows = false;
            this.dataGridViewEx2.AllowUserToResizeRows = false;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black;
            this.dataGridViewEx2.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridViewEx2.ColumnHeadersHeight = 32;
            this.dataGridViewEx2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dataGridViewEx2.GridColor = System.Drawing.SystemColors.ActiveCaption;
            this.dataGridViewEx2.Location = new System.Drawing.Point(440, 108);
            this.dataGridViewEx2.Name = "dataGridViewEx2";
            this.dataGridViewEx2.RowHeadersWidth = 65;
            this.dataGridViewEx2.RowTemplate.Height = 32;
            this.dataGridViewEx2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.dataGridViewEx2.Size = new System.Drawing.Size(840, 450);
            this.dataGridViewEx2.TabIndex = 3;
            this.dataGridViewEx2.Visible = false;
            this.dataGridViewEx2.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridViewEx2_CellBeginEdit);
            this.dataGridViewEx2.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.dataGridViewEx2_CellValidating);
            this.dataGridViewEx2.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridViewEx2_DataError);
            this.dataGridViewEx2.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dataGridViewEx2_EditingControlShowing);
            this.dataGridViewEx2.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridViewEx1_RowPostPaint);
            this.dataGridViewEx2.RowValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewEx2_RowValidated);
            // 
            // FormHuyou
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(1309, 629);
            this.Controls.Add(this.Cmd_Csv_Out);
            this.Controls.Add(this.Cmd_CSV);
            this.Controls.Add(this.customHeaderDataGridView1);
            this.Controls.Add(this.Cmd_Print);
            this.Controls.Add(this.lbl_Title);
            this.Controls.Add(this.tableLayoutPanel9);
            this.Controls.Add(this.Cmd_Cancel);
            this.Controls.Add(this.dataGridViewEx2);
            this.Controls.Add(this.tableLayoutPanel5);
            this.Controls.Add(this.Cmd_Enter);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.Cmd_Delete);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormHuyou";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "扶養台帳登録修正";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormHuyou_FormClosing);
            this.Load += new System.EventHandler(this.FormHuyou_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormHuyouDaityou_KeyDown);
            this.tableLayoutPanel5.ResumeLayout(false);
            this.tableLayoutPanel9.ResumeLayout(false);
            this.tableLayoutPanel9.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.customHeaderDataGridView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).EndInit();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Button Cmd_Delete;
        private System.Windows.Forms.Label lbSyokuinName;
        private System.Windows.Forms.Label lbSyokuinID;
        private System.Windows.Forms.Button Cmd_Enter;
        private System.Windows.Forms.Button Cmd_Close;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel5;
        private PrjStaff2.Ctl.DataGridViewEx dataGridViewEx2;
        private System.Windows.Forms.Button Cmd_Cancel;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel9;
        private PrjStaff2.Ctl.DataGridViewEx dataGridViewEx1;
        private System.Windows.Forms.Label label30;
        private System.Windows.Forms.TextBox tbSYokuinSerch;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Button Cmd_Clear;
        private System.Windows.Forms.Label lbl_Title;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox chk_Tokurei;
        private System.Windows.Forms.Button Cmd_Print;
        private PrjStaff2.Ctl.CustomHeaderDataGridView customHeaderDataGridView1;
        private System.Windows.Forms.Button Cmd_Csv_Out;
        private System.Windows.Forms.Button Cmd_CSV;
    }
}
