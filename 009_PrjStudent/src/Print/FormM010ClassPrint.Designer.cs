namespace PrjStudent.Print
{
    partial class FormM010ClassPrint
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormM010ClassPrint));
            this.txt01Gakunen = new System.Windows.Forms.TextBox();
            this.lblGakunen = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.txt02Class = new System.Windows.Forms.TextBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.Rbt02ClassCa4 = new System.Windows.Forms.RadioButton();
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.Rbt01ClassMb4 = new System.Windows.Forms.RadioButton();
            this.Rbt00ClassMa4 = new System.Windows.Forms.RadioButton();
            this.label7 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblMibunCD = new System.Windows.Forms.Label();
            this.Rbt04McdGakuseki = new System.Windows.Forms.RadioButton();
            this.Rbt03McdSeito = new System.Windows.Forms.RadioButton();
            this.GrpBox2 = new System.Windows.Forms.GroupBox();
            this.lblSyubetu = new System.Windows.Forms.Label();
            this.Cmb_Class = new System.Windows.Forms.ComboBox();
            this.CbGakuKanri = new System.Windows.Forms.CheckBox();
            this.GrpBox1.SuspendLayout();
            this.GrpBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // txt01Gakunen
            // 
            this.txt01Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Gakunen.Location = new System.Drawing.Point(369, 210);
            this.txt01Gakunen.Name = "txt01Gakunen";
            this.txt01Gakunen.Size = new System.Drawing.Size(81, 22);
            this.txt01Gakunen.TabIndex = 0;
            this.txt01Gakunen.Visible = false;
            // 
            // lblGakunen
            // 
            this.lblGakunen.BackColor = System.Drawing.Color.Navy;
            this.lblGakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakunen.ForeColor = System.Drawing.Color.White;
            this.lblGakunen.Location = new System.Drawing.Point(262, 210);
            this.lblGakunen.Name = "lblGakunen";
            this.lblGakunen.Size = new System.Drawing.Size(100, 23);
            this.lblGakunen.TabIndex = 7;
            this.lblGakunen.Text = "学年 ・ クラス";
            this.lblGakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label8.Location = new System.Drawing.Point(247, 150);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(223, 15);
            this.label8.TabIndex = 5;
            this.label8.Text = "学年・クラスを入力してください。";
            // 
            // txt02Class
            // 
            this.txt02Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02Class.Location = new System.Drawing.Point(626, 211);
            this.txt02Class.Name = "txt02Class";
            this.txt02Class.Size = new System.Drawing.Size(81, 22);
            this.txt02Class.TabIndex = 10;
            this.txt02Class.Visible = false;
            // 
            // lblClass
            // 
            this.lblClass.BackColor = System.Drawing.Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = System.Drawing.Color.White;
            this.lblClass.Location = new System.Drawing.Point(519, 211);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new System.Drawing.Size(100, 23);
            this.lblClass.TabIndex = 9;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblClass.Visible = false;
            // 
            // Rbt02ClassCa4
            // 
            this.Rbt02ClassCa4.AutoSize = true;
            this.Rbt02ClassCa4.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt02ClassCa4.Location = new System.Drawing.Point(51, 98);
            this.Rbt02ClassCa4.Name = "Rbt02ClassCa4";
            this.Rbt02ClassCa4.Size = new System.Drawing.Size(266, 20);
            this.Rbt02ClassCa4.TabIndex = 2;
            this.Rbt02ClassCa4.TabStop = true;
            this.Rbt02ClassCa4.Text = "クラス確認用名簿印刷（Ａ４横）";
            this.Rbt02ClassCa4.UseVisualStyleBackColor = true;
            // 
            // GrpBox1
            // 
            this.GrpBox1.Controls.Add(this.Rbt01ClassMb4);
            this.GrpBox1.Controls.Add(this.Rbt02ClassCa4);
            this.GrpBox1.Controls.Add(this.Rbt00ClassMa4);
            this.GrpBox1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.GrpBox1.Location = new System.Drawing.Point(369, 253);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(355, 136);
            this.GrpBox1.TabIndex = 12;
            this.GrpBox1.TabStop = false;
            // 
            // Rbt01ClassMb4
            // 
            this.Rbt01ClassMb4.AutoSize = true;
            this.Rbt01ClassMb4.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt01ClassMb4.Location = new System.Drawing.Point(51, 61);
            this.Rbt01ClassMb4.Name = "Rbt01ClassMb4";
            this.Rbt01ClassMb4.Size = new System.Drawing.Size(218, 20);
            this.Rbt01ClassMb4.TabIndex = 1;
            this.Rbt01ClassMb4.TabStop = true;
            this.Rbt01ClassMb4.Text = "クラス名簿印刷（Ｂ４横）";
            this.Rbt01ClassMb4.UseVisualStyleBackColor = true;
            this.Rbt01ClassMb4.CheckedChanged += new System.EventHandler(this.Rbt01ClassMb4_CheckedChanged);
            // 
            // Rbt00ClassMa4
            // 
            this.Rbt00ClassMa4.AutoSize = true;
            this.Rbt00ClassMa4.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt00ClassMa4.Location = new System.Drawing.Point(51, 24);
            this.Rbt00ClassMa4.Name = "Rbt00ClassMa4";
            this.Rbt00ClassMa4.Size = new System.Drawing.Size(218, 20);
            this.Rbt00ClassMa4.TabIndex = 0;
            this.Rbt00ClassMa4.TabStop = true;
            this.Rbt00ClassMa4.Text = "クラス名簿印刷（Ａ４縦）";
            this.Rbt00ClassMa4.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label7.Location = new System.Drawing.Point(247, 174);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(452, 15);
            this.label7.TabIndex = 6;
            this.label7.Text = "まとめて印刷する場合は、そのまま「検索」ボタンを押してください。";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 17;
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
            this.btnKensaku.TabIndex = 15;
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
            this.label21.TabIndex = 16;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 18;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(203, 120);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(190, 16);
            this.lblComment4.TabIndex = 4;
            this.lblComment4.Text = "クラス名簿を印刷します。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(325, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(344, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "クラス入力画面";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(328, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(344, 30);
            this.label2.TabIndex = 1;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(331, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(344, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 88);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 426);
            this.label4.TabIndex = 3;
            // 
            // lblMibunCD
            // 
            this.lblMibunCD.BackColor = System.Drawing.Color.Navy;
            this.lblMibunCD.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblMibunCD.ForeColor = System.Drawing.Color.White;
            this.lblMibunCD.Location = new System.Drawing.Point(262, 407);
            this.lblMibunCD.Name = "lblMibunCD";
            this.lblMibunCD.Size = new System.Drawing.Size(100, 23);
            this.lblMibunCD.TabIndex = 13;
            this.lblMibunCD.Text = "身分証明番号";
            this.lblMibunCD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Rbt04McdGakuseki
            // 
            this.Rbt04McdGakuseki.AutoSize = true;
            this.Rbt04McdGakuseki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt04McdGakuseki.Location = new System.Drawing.Point(51, 54);
            this.Rbt04McdGakuseki.Name = "Rbt04McdGakuseki";
            this.Rbt04McdGakuseki.Size = new System.Drawing.Size(138, 20);
            this.Rbt04McdGakuseki.TabIndex = 1;
            this.Rbt04McdGakuseki.TabStop = true;
            this.Rbt04McdGakuseki.Text = "学籍番号を使う";
            this.Rbt04McdGakuseki.UseVisualStyleBackColor = true;
            // 
            // Rbt03McdSeito
            // 
            this.Rbt03McdSeito.AutoSize = true;
            this.Rbt03McdSeito.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt03McdSeito.Location = new System.Drawing.Point(51, 17);
            this.Rbt03McdSeito.Name = "Rbt03McdSeito";
            this.Rbt03McdSeito.Size = new System.Drawing.Size(154, 20);
            this.Rbt03McdSeito.TabIndex = 0;
            this.Rbt03McdSeito.TabStop = true;
            this.Rbt03McdSeito.Text = "生徒コードを使う";
            this.Rbt03McdSeito.UseVisualStyleBackColor = true;
            // 
            // GrpBox2
            // 
            this.GrpBox2.Controls.Add(this.Rbt04McdGakuseki);
            this.GrpBox2.Controls.Add(this.Rbt03McdSeito);
            this.GrpBox2.Location = new System.Drawing.Point(369, 399);
            this.GrpBox2.Name = "GrpBox2";
            this.GrpBox2.Size = new System.Drawing.Size(355, 88);
            this.GrpBox2.TabIndex = 14;
            this.GrpBox2.TabStop = false;
            // 
            // lblSyubetu
            // 
            this.lblSyubetu.BackColor = System.Drawing.Color.Navy;
            this.lblSyubetu.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblSyubetu.ForeColor = System.Drawing.Color.White;
            this.lblSyubetu.Location = new System.Drawing.Point(262, 261);
            this.lblSyubetu.Name = "lblSyubetu";
            this.lblSyubetu.Size = new System.Drawing.Size(100, 23);
            this.lblSyubetu.TabIndex = 11;
            this.lblSyubetu.Text = "印刷種別";
            this.lblSyubetu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new System.Drawing.Point(368, 210);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new System.Drawing.Size(204, 23);
            this.Cmb_Class.TabIndex = 8;
            // 
            // CbGakuKanri
            // 
            this.CbGakuKanri.AutoSize = true;
            this.CbGakuKanri.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CbGakuKanri.ForeColor = System.Drawing.Color.Red;
            this.CbGakuKanri.Location = new System.Drawing.Point(313, 239);
            this.CbGakuKanri.Name = "CbGakuKanri";
            this.CbGakuKanri.Size = new System.Drawing.Size(336, 17);
            this.CbGakuKanri.TabIndex = 19;
            this.CbGakuKanri.Text = "(通信制学校向け) 同一クラスで、複数学年を管理する";
            this.CbGakuKanri.UseVisualStyleBackColor = true;
            // 
            // FormM010ClassPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CbGakuKanri);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.lblSyubetu);
            this.Controls.Add(this.lblMibunCD);
            this.Controls.Add(this.GrpBox2);
            this.Controls.Add(this.txt01Gakunen);
            this.Controls.Add(this.lblGakunen);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txt02Class);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormM010ClassPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "クラス名簿";
            this.Load += new System.EventHandler(this.FormClassPrint_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormM010ClassPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormM010ClassPrint_KeyPress);
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.GrpBox2.ResumeLayout(false);
            this.GrpBox2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox txt01Gakunen;
        private System.Windows.Forms.Label lblGakunen;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TextBox txt02Class;
        private System.Windows.Forms.Label lblClass;
        private System.Windows.Forms.RadioButton Rbt02ClassCa4;
        private System.Windows.Forms.GroupBox GrpBox1;
        private System.Windows.Forms.RadioButton Rbt01ClassMb4;
        private System.Windows.Forms.RadioButton Rbt00ClassMa4;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label lblComment4;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblMibunCD;
        private System.Windows.Forms.RadioButton Rbt04McdGakuseki;
        private System.Windows.Forms.RadioButton Rbt03McdSeito;
        private System.Windows.Forms.GroupBox GrpBox2;
        private System.Windows.Forms.Label lblSyubetu;
        private System.Windows.Forms.ComboBox Cmb_Class;
        private System.Windows.Forms.CheckBox CbGakuKanri;
    }
}
