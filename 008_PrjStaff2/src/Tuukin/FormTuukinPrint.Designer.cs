namespace PrjStaff2.Tuukin
{
    partial class FormTuukinPrint
    {
        /// <summary> 
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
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
        /// このメソッドの内容をコード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTuukinPrint));
            this.tableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
            this.dataGridViewEx1 = new PrjStaff2.Ctl.DataGridViewEx();
            this.label31 = new System.Windows.Forms.Label();
            this.tbSYokuinSerch = new System.Windows.Forms.TextBox();
            this.label32 = new System.Windows.Forms.Label();
            this.Cmd_Clear = new System.Windows.Forms.Button();
            this.lbl_Title = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.cmbSchoolTypeID = new System.Windows.Forms.ComboBox();
            this.Out_Check = new System.Windows.Forms.CheckBox();
            this.Cmd_Print_List = new System.Windows.Forms.Button();
            this.Cmd_Print_Kakunin = new System.Windows.Forms.Button();
            this.Cmd_Print_Kakunin_Kojin = new System.Windows.Forms.Button();
            this.label18 = new System.Windows.Forms.Label();
            this.gb_Print_Select = new System.Windows.Forms.GroupBox();
            this.rb_Select = new System.Windows.Forms.RadioButton();
            this.rb_All = new System.Windows.Forms.RadioButton();
            this.Cmd_Close = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).BeginInit();
            this.gb_Print_Select.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel3
            // 
            this.tableLayoutPanel3.ColumnCount = 2;
            this.tableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 315F));
            this.tableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 107F));
            this.tableLayoutPanel3.Controls.Add(this.dataGridViewEx1, 0, 3);
            this.tableLayoutPanel3.Controls.Add(this.label31, 0, 0);
            this.tableLayoutPanel3.Controls.Add(this.tbSYokuinSerch, 0, 1);
            this.tableLayoutPanel3.Controls.Add(this.label32, 0, 2);
            this.tableLayoutPanel3.Controls.Add(this.Cmd_Clear, 1, 0);
            this.tableLayoutPanel3.Location = new System.Drawing.Point(12, 48);
            this.tableLayoutPanel3.Name = "tableLayoutPanel3";
            this.tableLayoutPanel3.RowCount = 4;
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 448F));
            this.tableLayoutPanel3.Size = new System.Drawing.Size(422, 505);
            this.tableLayoutPanel3.TabIndex = 1;
            // 
            // dataGridViewEx1
            // 
            this.dataGridViewEx1.AllowUserToAddRows = false;
            this.dataGridViewEx1.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.dataGridViewEx1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewEx1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dataGridViewEx1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.tableLayoutPanel3.SetColumnSpan(this.dataGridViewEx1, 2);
            this.dataGridViewEx1.Location = new System.Drawing.Point(1, 79);
            this.dataGridViewEx1.Margin = new System.Windows.Forms.Padding(1);
            this.dataGridViewEx1.Name = "dataGridViewEx1";
            this.dataGridViewEx1.ReadOnly = true;
            this.dataGridViewEx1.RowHeadersWidth = 64;
            this.dataGridViewEx1.RowTemplate.Height = 26;
            this.dataGridViewEx1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewEx1.Size = new System.Drawing.Size(414, 416);
            this.dataGridViewEx1.StandardTab = true;
            this.dataGridViewEx1.TabIndex = 4;
            this.dataGridViewEx1.Visible = false;
            this.dataGridViewEx1.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dataGridViewEx1_RowPostPaint);
            this.dataGridViewEx1.SelectionChanged += new System.EventHandler(this.dataGridViewEx1_SelectionChanged);
            this.dataGridViewEx1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridViewEx1_KeyDown);
            this.dataGridViewEx1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.dataGridViewEx1_MouseDoubleClick);
            // 
            // label31
            // 
            this.label31.BackColor = System.Drawing.Color.LightSteelBlue;
            this.label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label31.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label31.ForeColor = System.Drawing.Color.Black;
            this.label31.Location = new System.Drawing.Point(0, 0);
            this.label31.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.label31.Name = "label31";
            this.label31.Size = new System.Drawing.Size(314, 26);
            this.label31.TabIndex = 0;
            this.label31.Text = "職員名　職員番号　検索";
            this.label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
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
            // label32
            // 
            this.label32.BackColor = System.Drawing.Color.Gray;
            this.label32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.tableLayoutPanel3.SetColumnSpan(this.label32, 2);
            this.label32.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label32.ForeColor = System.Drawing.Color.White;
            this.label32.Location = new System.Drawing.Point(0, 54);
            this.label32.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(414, 23);
            this.label32.TabIndex = 3;
            this.label32.Text = "職員一覧";
            this.label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Clear
            // 
            this.Cmd_Clear.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Clear.Location = new System.Drawing.Point(315, 0);
            this.Cmd_Clear.Margin = new System.Windows.Forms.Padding(0, 0, 1, 1);
            this.Cmd_Clear.Name = "Cmd_Clear";
            this.tableLayoutPanel3.SetRowSpan(this.Cmd_Clear, 2);
            this.Cmd_Clear.Size = new System.Drawing.Size(99, 52);
            this.Cmd_Clear.TabIndex = 2;
            this.Cmd_Clear.TabStop = false;
            this.Cmd_Clear.Text = "条件削除";
            this.Cmd_Clear.UseVisualStyleBackColor = true;
            this.Cmd_Clear.Click += new System.EventHandler(this.Cmd_Clear_Click);
            // 
            // lbl_Title
            // 
            this.lbl_Title.BackColor = System.Drawing.Color.MidnightBlue;
            this.lbl_Title.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Title.ForeColor = System.Drawing.SystemColors.Window;
            this.lbl_Title.Location = new System.Drawing.Point(12, 9);
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new System.Drawing.Size(776, 36);
            this.lbl_Title.TabIndex = 0;
            this.lbl_Title.Text = "通勤事実確認簿印刷メニュー";
            this.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label34.Location = new System.Drawing.Point(64, 29);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(72, 16);
            this.label34.TabIndex = 1;
            this.label34.Text = "学校種別";
            // 
            // cmbSchoolTypeID
            // 
            this.cmbSchoolTypeID.BackColor = System.Drawing.Color.White;
            this.cmbSchoolTypeID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSchoolTypeID.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbSchoolTypeID.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.cmbSchoolTypeID.FormattingEnabled = true;
            this.cmbSchoolTypeID.ImeMode = System.Windows.Forms.ImeMode.On;
            this.cmbSchoolTypeID.Location = new System.Drawing.Point(141, 26);
            this.cmbSchoolTypeID.Margin = new System.Windows.Forms.Padding(3, 4, 3, 3);
            this.cmbSchoolTypeID.Name = "cmbSchoolTypeID";
            this.cmbSchoolTypeID.Size = new System.Drawing.Size(125, 24);
            this.cmbSchoolTypeID.TabIndex = 2;
            this.cmbSchoolTypeID.SelectedValueChanged += new System.EventHandler(this.cmbSchoolTypeID_SelectedValueChanged);
            this.cmbSchoolTypeID.Enter += new System.EventHandler(this.Common_Enter);
            this.cmbSchoolTypeID.Leave += new System.EventHandler(this.Common_Leave);
            // 
            // Out_Check
            // 
            this.Out_Check.AutoSize = true;
            this.Out_Check.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Out_Check.Location = new System.Drawing.Point(35, 46);
            this.Out_Check.Name = "Out_Check";
            this.Out_Check.Size = new System.Drawing.Size(260, 20);
            this.Out_Check.TabIndex = 1;
            this.Out_Check.Text = "通勤手当の出ない職員も出力する。";
            this.Out_Check.UseVisualStyleBackColor = true;
            // 
            // Cmd_Print_List
            // 
            this.Cmd_Print_List.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Print_List.Location = new System.Drawing.Point(93, 73);
            this.Cmd_Print_List.Name = "Cmd_Print_List";
            this.Cmd_Print_List.Size = new System.Drawing.Size(145, 32);
            this.Cmd_Print_List.TabIndex = 2;
            this.Cmd_Print_List.TabStop = false;
            this.Cmd_Print_List.Text = "印　刷";
            this.Cmd_Print_List.UseVisualStyleBackColor = true;
            this.Cmd_Print_List.Click += new System.EventHandler(this.Cmd_Print_List_Click);
            // 
            // Cmd_Print_Kakunin
            // 
            this.Cmd_Print_Kakunin.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Print_Kakunin.Location = new System.Drawing.Point(93, 70);
            this.Cmd_Print_Kakunin.Name = "Cmd_Print_Kakunin";
            this.Cmd_Print_Kakunin.Size = new System.Drawing.Size(145, 32);
            this.Cmd_Print_Kakunin.TabIndex = 2;
            this.Cmd_Print_Kakunin.TabStop = false;
            this.Cmd_Print_Kakunin.Text = "一覧　印刷";
            this.Cmd_Print_Kakunin.UseVisualStyleBackColor = true;
            this.Cmd_Print_Kakunin.Click += new System.EventHandler(this.Cmd_Print_Kakunin_Click);
            // 
            // Cmd_Print_Kakunin_Kojin
            // 
            this.Cmd_Print_Kakunin_Kojin.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Print_Kakunin_Kojin.Location = new System.Drawing.Point(93, 32);
            this.Cmd_Print_Kakunin_Kojin.Name = "Cmd_Print_Kakunin_Kojin";
            this.Cmd_Print_Kakunin_Kojin.Size = new System.Drawing.Size(145, 32);
            this.Cmd_Print_Kakunin_Kojin.TabIndex = 1;
            this.Cmd_Print_Kakunin_Kojin.TabStop = false;
            this.Cmd_Print_Kakunin_Kojin.Text = "個別　印刷";
            this.Cmd_Print_Kakunin_Kojin.UseVisualStyleBackColor = true;
            this.Cmd_Print_Kakunin_Kojin.Click += new System.EventHandler(this.Cmd_Print_Kakunin_Kojin_Click);
            // 
            // label18
            // 
            this.label18.BackColor = System.Drawing.Color.DarkBlue;
            this.label18.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label18.ForeColor = System.Drawing.Color.White;
            this.label18.Location = new System.Drawing.Point(81, 0);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(169, 23);
            this.label18.TabIndex = 0;
            this.label18.Text = "印刷対象設定";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // gb_Print_Select
            // 
            this.gb_Print_Select.Controls.Add(this.label18);
            this.gb_Print_Select.Controls.Add(this.rb_Select);
            this.gb_Print_Select.Controls.Add(this.label34);
            this.gb_Print_Select.Controls.Add(this.rb_All);
            this.gb_Print_Select.Controls.Add(this.cmbSchoolTypeID);
            this.gb_Print_Select.Location = new System.Drawing.Point(457, 58);
            this.gb_Print_Select.Name = "gb_Print_Select";
            this.gb_Print_Select.Size = new System.Drawing.Size(331, 104);
            this.gb_Print_Select.TabIndex = 2;
            this.gb_Print_Select.TabStop = false;
            // 
            // rb_Select
            // 
            this.rb_Select.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rb_Select.Location = new System.Drawing.Point(163, 56);
            this.rb_Select.Name = "rb_Select";
            this.rb_Select.Size = new System.Drawing.Size(103, 23);
            this.rb_Select.TabIndex = 4;
            this.rb_Select.Text = "選択職員";
            this.rb_Select.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.rb_Select.UseVisualStyleBackColor = true;
            // 
            // rb_All
            // 
            this.rb_All.BackColor = System.Drawing.SystemColors.Control;
            this.rb_All.Checked = true;
            this.rb_All.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rb_All.Location = new System.Drawing.Point(67, 56);
            this.rb_All.Name = "rb_All";
            this.rb_All.Size = new System.Drawing.Size(96, 23);
            this.rb_All.TabIndex = 3;
            this.rb_All.TabStop = true;
            this.rb_All.Text = "全職員";
            this.rb_All.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.rb_All.UseVisualStyleBackColor = false;
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(688, 511);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(100, 32);
            this.Cmd_Close.TabIndex = 5;
            this.Cmd_Close.TabStop = false;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new System.EventHandler(this.Cmd_Close_Click);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DarkBlue;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(81, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(169, 23);
            this.label1.TabIndex = 0;
            this.label1.Text = "通勤の事実確認簿";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.label1);
            this.groupBox2.Controls.Add(this.Cmd_Print_Kakunin_Kojin);
            this.groupBox2.Controls.Add(this.Cmd_Print_Kakunin);
            this.groupBox2.Location = new System.Drawing.Point(457, 192);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(331, 134);
            this.groupBox2.TabIndex = 3;
            this.groupBox2.TabStop = false;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.DarkBlue;
            this.label2.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(81, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(169, 23);
            this.label2.TabIndex = 0;
            this.label2.Text = "通勤の事実一覧表";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.Out_Check);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Controls.Add(this.Cmd_Print_List);
            this.groupBox3.Location = new System.Drawing.Point(457, 344);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(331, 134);
            this.groupBox3.TabIndex = 4;
            this.groupBox3.TabStop = false;
            // 
            // FormTuukinPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(803, 556);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.gb_Print_Select);
            this.Controls.Add(this.tableLayoutPanel3);
            this.Controls.Add(this.lbl_Title);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormTuukinPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "通勤事実確認簿印刷メニュー";
            this.Load += new System.EventHandler(this.FormTuukinPrint_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormTuukinPrint_KeyDown);
            this.tableLayoutPanel3.ResumeLayout(false);
            this.tableLayoutPanel3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).EndInit();
            this.gb_Print_Select.ResumeLayout(false);
            this.gb_Print_Select.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel3;
        private Ctl.DataGridViewEx dataGridViewEx1;
        private System.Windows.Forms.Label label31;
        private System.Windows.Forms.TextBox tbSYokuinSerch;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Button Cmd_Clear;
        private System.Windows.Forms.Label lbl_Title;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.ComboBox cmbSchoolTypeID;
        private System.Windows.Forms.CheckBox Out_Check;
        private System.Windows.Forms.Button Cmd_Print_List;
        private System.Windows.Forms.Button Cmd_Print_Kakunin;
        private System.Windows.Forms.Button Cmd_Print_Kakunin_Kojin;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.GroupBox gb_Print_Select;
        private System.Windows.Forms.Button Cmd_Close;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.RadioButton rb_Select;
        private System.Windows.Forms.RadioButton rb_All;
    }
}
