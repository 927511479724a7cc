/*
 * Lays out 46 bold katakana buttons on a 186×267 control and sends every button's Click to one
 * shared handler.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl
{
    public class UcKana : UserControl
    {
        public UcKana()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The container is disposed only when disposing is true, meaning the call came from
        /// Dispose rather than from a finalizer.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        internal Button btn全て;
        internal Button btn他;
        internal Button btnワ;
        internal Button btnロ;
        internal Button btnレ;
        internal Button btnル;
        internal Button btnリ;
        internal Button btnラ;
        internal Button btnヨ;
        internal Button btnユ;
        internal Button btnヤ;
        internal Button btnモ;
        internal Button btnメ;
        internal Button btnム;
        internal Button btnミ;
        internal Button btnマ;
        internal Button btnホ;
        internal Button btnヘ;
        internal Button btnフ;
        internal Button btnヒ;
        internal Button btnハ;
        internal Button btnノ;
        internal Button btnネ;
        internal Button btnヌ;
        internal Button btnニ;
        internal Button btnナ;
        internal Button btnト;
        internal Button btnテ;
        internal Button btnツ;
        internal Button btnチ;
        internal Button btnタ;
        internal Button btnソ;
        internal Button btnセ;
        internal Button btnス;
        internal Button btnシ;
        internal Button btnサ;
        internal Button btnコ;
        internal Button btnケ;
        internal Button btnク;
        internal Button btnキ;
        internal Button btnカ;
        internal Button btnオ;
        internal Button btnエ;
        internal Button btnウ;
        internal Button btnイ;
        internal Button btnア;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Columns sit at x = 3 + 36·n and rows at y = 3 + 26·n, so キ (column 1, row 1) lands at
        /// (39, 29). The ヤ row fills only columns 0, 2 and 4, and 他 and 全て each span two columns.
        /// TabStop is false on every button, so tabbing skips them.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn全て = new System.Windows.Forms.Button();
            this.btn他 = new System.Windows.Forms.Button();
            this.btnワ = new System.Windows.Forms.Button();
            this.btnロ = new System.Windows.Forms.Button();
            this.btnレ = new System.Windows.Forms.Button();
            this.btnル = new System.Windows.Forms.Button();
            this.btnリ = new System.Windows.Forms.Button();
            this.btnラ = new System.Windows.Forms.Button();
            this.btnヨ = new System.Windows.Forms.Button();
            this.btnユ = new System.Windows.Forms.Button();
            this.btnヤ = new System.Windows.Forms.Button();
            this.btnモ = new System.Windows.Forms.Button();
            this.btnメ = new System.Windows.Forms.Button();
            this.btnム = new System.Windows.Forms.Button();
            this.btnミ = new System.Windows.Forms.Button();
            this.btnマ = new System.Windows.Forms.Button();
            this.btnホ = new System.Windows.Forms.Button();
            this.btnヘ = new System.Windows.Forms.Button();
            this.btnフ = new System.Windows.Forms.Button();
            this.btnヒ = new System.Windows.Forms.Button();
            this.btnハ = new System.Windows.Forms.Button();
            this.btnノ = new System.Windows.Forms.Button();
            this.btnネ = new System.Windows.Forms.Button();
            this.btnヌ = new System.Windows.Forms.Button();
            this.btnニ = new System.Windows.Forms.Button();
            this.btnナ = new System.Windows.Forms.Button();
            this.btnト = new System.Windows.Forms.Button();
            this.btnテ = new System.Windows.Forms.Button();
            this.btnツ = new System.Windows.Forms.Button();
            this.btnチ = new System.Windows.Forms.Button();
            this.btnタ = new System.Windows.Forms.Button();
            this.btnソ = new System.Windows.Forms.Button();
            this.btnセ = new System.Windows.Forms.Button();
            this.btnス = new System.Windows.Forms.Button();
            this.btnシ = new System.Windows.Forms.Button();
            this.btnサ = new System.Windows.Forms.Button();
            this.btnコ = new System.Windows.Forms.Button();
            this.btnケ = new System.Windows.Forms.Button();
            this.btnク = new System.Windows.Forms.Button();
            this.btnキ = new System.Windows.Forms.Button();
            this.btnカ = new System.Windows.Forms.Button();
            this.btnオ = new System.Windows.Forms.Button();
            this.btnエ = new System.Windows.Forms.Button();
            this.btnウ = new System.Windows.Forms.Button();
            this.btnイ = new System.Windows.Forms.Button();
            this.btnア = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btn全て
            // 
            this.btn全て.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn全て.Location = new System.Drawing.Point(111, 237);
            this.btn全て.Name = "btn全て";
            this.btn全て.Size = new System.Drawing.Size(72, 27);
            this.btn全て.TabIndex = 228;
            this.btn全て.TabStop = false;
            this.btn全て.Text = "全て";
            this.btn全て.UseVisualStyleBackColor = true;
            this.btn全て.Click += new System.EventHandler(this.CmdKana);
            // 
            // btn他
            // 
            this.btn他.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btn他.Location = new System.Drawing.Point(39, 237);
            this.btn他.Name = "btn他";
            this.btn他.Size = new System.Drawing.Size(72, 27);
            this.btn他.TabIndex = 227;
            this.btn他.TabStop = false;
            this.btn他.Text = "他";
            this.btn他.UseVisualStyleBackColor = true;
            this.btn他.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnワ
            // 
            this.btnワ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnワ.Location = new System.Drawing.Point(3, 237);
            this.btnワ.Name = "btnワ";
            this.btnワ.Size = new System.Drawing.Size(36, 27);
            this.btnワ.TabIndex = 226;
            this.btnワ.TabStop = false;
            this.btnワ.Text = "ワ";
            this.btnワ.UseVisualStyleBackColor = true;
            this.btnワ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnロ
            // 
            this.btnロ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnロ.Location = new System.Drawing.Point(147, 211);
            this.btnロ.Name = "btnロ";
            this.btnロ.Size = new System.Drawing.Size(36, 27);
            this.btnロ.TabIndex = 225;
            this.btnロ.TabStop = false;
            this.btnロ.Text = "ロ";
            this.btnロ.UseVisualStyleBackColor = true;
            this.btnロ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnレ
            // 
            this.btnレ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnレ.Location = new System.Drawing.Point(111, 211);
            this.btnレ.Name = "btnレ";
            this.btnレ.Size = new System.Drawing.Size(36, 27);
            this.btnレ.TabIndex = 224;
            this.btnレ.TabStop = false;
            this.btnレ.Text = "レ";
            this.btnレ.UseVisualStyleBackColor = true;
            this.btnレ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnル
            // 
            this.btnル.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnル.Location = new System.Drawing.Point(75, 211);
            this.btnル.Name = "btnル";
            this.btnル.Size = new System.Drawing.Size(36, 27);
            this.btnル.TabIndex = 223;
            this.btnル.TabStop = false;
            this.btnル.Text = "ル";
            this.btnル.UseVisualStyleBackColor = true;
            this.btnル.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnリ
            // 
            this.btnリ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnリ.Location = new System.Drawing.Point(39, 211);
            this.btnリ.Name = "btnリ";
            this.btnリ.Size = new System.Drawing.Size(36, 27);
            this.btnリ.TabIndex = 222;
            this.btnリ.TabStop = false;
            this.btnリ.Text = "リ";
            this.btnリ.UseVisualStyleBackColor = true;
            this.btnリ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnラ
            // 
            this.btnラ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnラ.Location = new System.Drawing.Point(3, 211);
            this.btnラ.Name = "btnラ";
            this.btnラ.Size = new System.Drawing.Size(36, 27);
            this.btnラ.TabIndex = 221;
            this.btnラ.TabStop = false;
            this.btnラ.Text = "ラ";
            this.btnラ.UseVisualStyleBackColor = true;
            this.btnラ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnヨ
            // 
            this.btnヨ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnヨ.Location = new System.Drawing.Point(147, 185);
            this.btnヨ.Name = "btnヨ";
            this.btnヨ.Size = new System.Drawing.Size(36, 27);
            this.btnヨ.TabIndex = 220;
            this.btnヨ.TabStop = false;
            this.btnヨ.Text = "ヨ";
            this.btnヨ.UseVisualStyleBackColor = true;
            this.btnヨ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnユ
            // 
            this.btnユ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnユ.Location = new System.Drawing.Point(75, 185);
            this.btnユ.Name = "btnユ";
            this.btnユ.Size = new System.Drawing.Size(36, 27);
            this.btnユ.TabIndex = 219;
            this.btnユ.TabStop = false;
            this.btnユ.Text = "ユ";
            this.btnユ.UseVisualStyleBackColor = true;
            this.btnユ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnヤ
            // 
            this.btnヤ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnヤ.Location = new System.Drawing.Point(3, 185);
            this.btnヤ.Name = "btnヤ";
            this.btnヤ.Size = new System.Drawing.Size(36, 27);
            this.btnヤ.TabIndex = 218;
            this.btnヤ.TabStop = false;
            this.btnヤ.Text = "ヤ";
            this.btnヤ.UseVisualStyleBackColor = true;
            this.btnヤ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnモ
            // 
            this.btnモ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnモ.Location = new System.Drawing.Point(147, 159);
            this.btnモ.Name = "btnモ";
            this.btnモ.Size = new System.Drawing.Size(36, 27);
            this.btnモ.TabIndex = 217;
            this.btnモ.TabStop = false;
            this.btnモ.Text = "モ";
            this.btnモ.UseVisualStyleBackColor = true;
            this.btnモ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnメ
            // 
            this.btnメ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnメ.Location = new System.Drawing.Point(111, 159);
            this.btnメ.Name = "btnメ";
            this.btnメ.Size = new System.Drawing.Size(36, 27);
            this.btnメ.TabIndex = 216;
            this.btnメ.TabStop = false;
            this.btnメ.Text = "メ";
            this.btnメ.UseVisualStyleBackColor = true;
            this.btnメ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnム
            // 
            this.btnム.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnム.Location = new System.Drawing.Point(75, 159);
            this.btnム.Name = "btnム";
            this.btnム.Size = new System.Drawing.Size(36, 27);
            this.btnム.TabIndex = 215;
            this.btnム.TabStop = false;
            this.btnム.Text = "ム";
            this.btnム.UseVisualStyleBackColor = true;
            this.btnム.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnミ
            // 
            this.btnミ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnミ.Location = new System.Drawing.Point(39, 159);
            this.btnミ.Name = "btnミ";
            this.btnミ.Size = new System.Drawing.Size(36, 27);
            this.btnミ.TabIndex = 214;
            this.btnミ.TabStop = false;
            this.btnミ.Text = "ミ";
            this.btnミ.UseVisualStyleBackColor = true;
            this.btnミ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnマ
            // 
            this.btnマ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnマ.Location = new System.Drawing.Point(3, 159);
            this.btnマ.Name = "btnマ";
            this.btnマ.Size = new System.Drawing.Size(36, 27);
            this.btnマ.TabIndex = 213;
            this.btnマ.TabStop = false;
            this.btnマ.Text = "マ";
            this.btnマ.UseVisualStyleBackColor = true;
            this.btnマ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnホ
            // 
            this.btnホ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnホ.Location = new System.Drawing.Point(147, 133);
            this.btnホ.Name = "btnホ";
            this.btnホ.Size = new System.Drawing.Size(36, 27);
            this.btnホ.TabIndex = 212;
            this.btnホ.TabStop = false;
            this.btnホ.Text = "ホ";
            this.btnホ.UseVisualStyleBackColor = true;
            this.btnホ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnヘ
            // 
            this.btnヘ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnヘ.Location = new System.Drawing.Point(111, 133);
            this.btnヘ.Name = "btnヘ";
            this.btnヘ.Size = new System.Drawing.Size(36, 27);
            this.btnヘ.TabIndex = 211;
            this.btnヘ.TabStop = false;
            this.btnヘ.Text = "ヘ";
            this.btnヘ.UseVisualStyleBackColor = true;
            this.btnヘ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnフ
            // 
            this.btnフ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnフ.Location = new System.Drawing.Point(75, 133);
            this.btnフ.Name = "btnフ";
            this.btnフ.Size = new System.Drawing.Size(36, 27);
            this.btnフ.TabIndex = 210;
            this.btnフ.TabStop = false;
            this.btnフ.Text = "フ";
            this.btnフ.UseVisualStyleBackColor = true;
            this.btnフ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnヒ
            // 
            this.btnヒ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnヒ.Location = new System.Drawing.Point(39, 133);
            this.btnヒ.Name = "btnヒ";
            this.btnヒ.Size = new System.Drawing.Size(36, 27);
            this.btnヒ.TabIndex = 209;
            this.btnヒ.TabStop = false;
            this.btnヒ.Text = "ヒ";
            this.btnヒ.UseVisualStyleBackColor = true;
            this.btnヒ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnハ
            // 
            this.btnハ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnハ.Location = new System.Drawing.Point(3, 133);
            this.btnハ.Name = "btnハ";
            this.btnハ.Size = new System.Drawing.Size(36, 27);
            this.btnハ.TabIndex = 208;
            this.btnハ.TabStop = false;
            this.btnハ.Text = "ハ";
            this.btnハ.UseVisualStyleBackColor = true;
            this.btnハ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnノ
            // 
            this.btnノ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnノ.Location = new System.Drawing.Point(147, 107);
            this.btnノ.Name = "btnノ";
            this.btnノ.Size = new System.Drawing.Size(36, 27);
            this.btnノ.TabIndex = 207;
            this.btnノ.TabStop = false;
            this.btnノ.Text = "ノ";
            this.btnノ.UseVisualStyleBackColor = true;
            this.btnノ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnネ
            // 
            this.btnネ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnネ.Location = new System.Drawing.Point(111, 107);
            this.btnネ.Name = "btnネ";
            this.btnネ.Size = new System.Drawing.Size(36, 27);
            this.btnネ.TabIndex = 206;
            this.btnネ.TabStop = false;
            this.btnネ.Text = "ネ";
            this.btnネ.UseVisualStyleBackColor = true;
            this.btnネ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnヌ
            // 
            this.btnヌ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnヌ.Location = new System.Drawing.Point(75, 107);
            this.btnヌ.Name = "btnヌ";
            this.btnヌ.Size = new System.Drawing.Size(36, 27);
            this.btnヌ.TabIndex = 205;
            this.btnヌ.TabStop = false;
            this.btnヌ.Text = "ヌ";
            this.btnヌ.UseVisualStyleBackColor = true;
            this.btnヌ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnニ
            // 
            this.btnニ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnニ.Location = new System.Drawing.Point(39, 107);
            this.btnニ.Name = "btnニ";
            this.btnニ.Size = new System.Drawing.Size(36, 27);
            this.btnニ.TabIndex = 204;
            this.btnニ.TabStop = false;
            this.btnニ.Text = "ニ";
            this.btnニ.UseVisualStyleBackColor = true;
            this.btnニ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnナ
            // 
            this.btnナ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnナ.Location = new System.Drawing.Point(3, 107);
            this.btnナ.Name = "btnナ";
            this.btnナ.Size = new System.Drawing.Size(36, 27);
            this.btnナ.TabIndex = 203;
            this.btnナ.TabStop = false;
            this.btnナ.Text = "ナ";
            this.btnナ.UseVisualStyleBackColor = true;
            this.btnナ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnト
            // 
            this.btnト.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnト.Location = new System.Drawing.Point(147, 81);
            this.btnト.Name = "btnト";
            this.btnト.Size = new System.Drawing.Size(36, 27);
            this.btnト.TabIndex = 202;
            this.btnト.TabStop = false;
            this.btnト.Text = "ト";
            this.btnト.UseVisualStyleBackColor = true;
            this.btnト.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnテ
            // 
            this.btnテ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnテ.Location = new System.Drawing.Point(111, 81);
            this.btnテ.Name = "btnテ";
            this.btnテ.Size = new System.Drawing.Size(36, 27);
            this.btnテ.TabIndex = 201;
            this.btnテ.TabStop = false;
            this.btnテ.Text = "テ";
            this.btnテ.UseVisualStyleBackColor = true;
            this.btnテ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnツ
            // 
            this.btnツ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnツ.Location = new System.Drawing.Point(75, 81);
            this.btnツ.Name = "btnツ";
            this.btnツ.Size = new System.Drawing.Size(36, 27);
            this.btnツ.TabIndex = 200;
            this.btnツ.TabStop = false;
            this.btnツ.Text = "ツ";
            this.btnツ.UseVisualStyleBackColor = true;
            this.btnツ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnチ
            // 
            this.btnチ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnチ.Location = new System.Drawing.Point(39, 81);
            this.btnチ.Name = "btnチ";
            this.btnチ.Size = new System.Drawing.Size(36, 27);
            this.btnチ.TabIndex = 199;
            this.btnチ.TabStop = false;
            this.btnチ.Text = "チ";
            this.btnチ.UseVisualStyleBackColor = true;
            this.btnチ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnタ
            // 
            this.btnタ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnタ.Location = new System.Drawing.Point(3, 81);
            this.btnタ.Name = "btnタ";
            this.btnタ.Size = new System.Drawing.Size(36, 27);
            this.btnタ.TabIndex = 198;
            this.btnタ.TabStop = false;
            this.btnタ.Text = "タ";
            this.btnタ.UseVisualStyleBackColor = true;
            this.btnタ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnソ
            // 
            this.btnソ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnソ.Location = new System.Drawing.Point(147, 55);
            this.btnソ.Name = "btnソ";
            this.btnソ.Size = new System.Drawing.Size(36, 27);
            this.btnソ.TabIndex = 197;
            this.btnソ.TabStop = false;
            this.btnソ.Text = "ソ";
            this.btnソ.UseVisualStyleBackColor = true;
            this.btnソ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnセ
            // 
            this.btnセ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnセ.Location = new System.Drawing.Point(111, 55);
            this.btnセ.Name = "btnセ";
            this.btnセ.Size = new System.Drawing.Size(36, 27);
            this.btnセ.TabIndex = 196;
            this.btnセ.TabStop = false;
            this.btnセ.Text = "セ";
            this.btnセ.UseVisualStyleBackColor = true;
            this.btnセ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnス
            // 
            this.btnス.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnス.Location = new System.Drawing.Point(75, 55);
            this.btnス.Name = "btnス";
            this.btnス.Size = new System.Drawing.Size(36, 27);
            this.btnス.TabIndex = 195;
            this.btnス.TabStop = false;
            this.btnス.Text = "ス";
            this.btnス.UseVisualStyleBackColor = true;
            this.btnス.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnシ
            // 
            this.btnシ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnシ.Location = new System.Drawing.Point(39, 55);
            this.btnシ.Name = "btnシ";
            this.btnシ.Size = new System.Drawing.Size(36, 27);
            this.btnシ.TabIndex = 194;
            this.btnシ.TabStop = false;
            this.btnシ.Text = "シ";
            this.btnシ.UseVisualStyleBackColor = true;
            this.btnシ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnサ
            // 
            this.btnサ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnサ.Location = new System.Drawing.Point(3, 55);
            this.btnサ.Name = "btnサ";
            this.btnサ.Size = new System.Drawing.Size(36, 27);
            this.btnサ.TabIndex = 193;
            this.btnサ.TabStop = false;
            this.btnサ.Text = "サ";
            this.btnサ.UseVisualStyleBackColor = true;
            this.btnサ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnコ
            // 
            this.btnコ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnコ.Location = new System.Drawing.Point(147, 29);
            this.btnコ.Name = "btnコ";
            this.btnコ.Size = new System.Drawing.Size(36, 27);
            this.btnコ.TabIndex = 192;
            this.btnコ.TabStop = false;
            this.btnコ.Text = "コ";
            this.btnコ.UseVisualStyleBackColor = true;
            this.btnコ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnケ
            // 
            this.btnケ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnケ.Location = new System.Drawing.Point(111, 29);
            this.btnケ.Name = "btnケ";
            this.btnケ.Size = new System.Drawing.Size(36, 27);
            this.btnケ.TabIndex = 191;
            this.btnケ.TabStop = false;
            this.btnケ.Text = "ケ";
            this.btnケ.UseVisualStyleBackColor = true;
            this.btnケ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnク
            // 
            this.btnク.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnク.Location = new System.Drawing.Point(75, 29);
            this.btnク.Name = "btnク";
            this.btnク.Size = new System.Drawing.Size(36, 27);
            this.btnク.TabIndex = 190;
            this.btnク.TabStop = false;
            this.btnク.Text = "ク";
            this.btnク.UseVisualStyleBackColor = true;
            this.btnク.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnキ
            // 
            this.btnキ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnキ.Location = new System.Drawing.Point(39, 29);
            this.btnキ.Name = "btnキ";
            this.btnキ.Size = new System.Drawing.Size(36, 27);
            this.btnキ.TabIndex = 189;
            this.btnキ.TabStop = false;
            this.btnキ.Text = "キ";
            this.btnキ.UseVisualStyleBackColor = true;
            this.btnキ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnカ
            // 
            this.btnカ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnカ.Location = new System.Drawing.Point(3, 29);
            this.btnカ.Name = "btnカ";
            this.btnカ.Size = new System.Drawing.Size(36, 27);
            this.btnカ.TabIndex = 188;
            this.btnカ.TabStop = false;
            this.btnカ.Text = "カ";
            this.btnカ.UseVisualStyleBackColor = true;
            this.btnカ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnオ
            // 
            this.btnオ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnオ.Location = new System.Drawing.Point(147, 3);
            this.btnオ.Name = "btnオ";
            this.btnオ.Size = new System.Drawing.Size(36, 27);
            this.btnオ.TabIndex = 187;
            this.btnオ.TabStop = false;
            this.btnオ.Text = "オ";
            this.btnオ.UseVisualStyleBackColor = true;
            this.btnオ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnエ
            // 
            this.btnエ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnエ.Location = new System.Drawing.Point(111, 3);
            this.btnエ.Name = "btnエ";
            this.btnエ.Size = new System.Drawing.Size(36, 27);
            this.btnエ.TabIndex = 186;
            this.btnエ.TabStop = false;
            this.btnエ.Text = "エ";
            this.btnエ.UseVisualStyleBackColor = true;
            this.btnエ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnウ
            // 
            this.btnウ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnウ.Location = new System.Drawing.Point(75, 3);
            this.btnウ.Name = "btnウ";
            this.btnウ.Size = new System.Drawing.Size(36, 27);
            this.btnウ.TabIndex = 185;
            this.btnウ.TabStop = false;
            this.btnウ.Text = "ウ";
            this.btnウ.UseVisualStyleBackColor = true;
            this.btnウ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnイ
            // 
            this.btnイ.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnイ.Location = new System.Drawing.Point(39, 3);
            this.btnイ.Name = "btnイ";
            this.btnイ.Size = new System.Drawing.Size(36, 27);
            this.btnイ.TabIndex = 184;
            this.btnイ.TabStop = false;
            this.btnイ.Text = "イ";
            this.btnイ.UseVisualStyleBackColor = true;
            this.btnイ.Click += new System.EventHandler(this.CmdKana);
            // 
            // btnア
            // 
            this.btnア.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnア.Location = new System.Drawing.Point(3, 3);
            this.btnア.Name = "btnア";
            this.btnア.Size = new System.Drawing.Size(36, 27);
            this.btnア.TabIndex = 183;
            this.btnア.TabStop = false;
            this.btnア.Text = "ア";
            this.btnア.UseVisualStyleBackColor = true;
            this.btnア.Click += new System.EventHandler(this.CmdKana);
            // 
            // UcKana
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btn全て);
            this.Controls.Add(this.btn他);
            this.Controls.Add(this.btnワ);
            this.Controls.Add(this.btnロ);
            this.Controls.Add(this.btnレ);
            this.Controls.Add(this.btnル);
            this.Controls.Add(this.btnリ);
            this.Controls.Add(this.btnラ);
            this.Controls.Add(this.btnヨ);
            this.Controls.Add(this.btnユ);
            this.Controls.Add(this.btnヤ);
            this.Controls.Add(this.btnモ);
            this.Controls.Add(this.btnメ);
            this.Controls.Add(this.btnム);
            this.Controls.Add(this.btnミ);
            this.Controls.Add(this.btnマ);
            this.Controls.Add(this.btnホ);
            this.Controls.Add(this.btnヘ);
            this.Controls.Add(this.btnフ);
            this.Controls.Add(this.btnヒ);
            this.Controls.Add(this.btnハ);
            this.Controls.Add(this.btnノ);
            this.Controls.Add(this.btnネ);
            this.Controls.Add(this.btnヌ);
            this.Controls.Add(this.btnニ);
            this.Controls.Add(this.btnナ);
            this.Controls.Add(this.btnト);
            this.Controls.Add(this.btnテ);
            this.Controls.Add(this.btnツ);
            this.Controls.Add(this.btnチ);
            this.Controls.Add(this.btnタ);
            this.Controls.Add(this.btnソ);
            this.Controls.Add(this.btnセ);
            this.Controls.Add(this.btnス);
            this.Controls.Add(this.btnシ);
            this.Controls.Add(this.btnサ);
            this.Controls.Add(this.btnコ);
            this.Controls.Add(this.btnケ);
            this.Controls.Add(this.btnク);
            this.Controls.Add(this.btnキ);
            this.Controls.Add(this.btnカ);
            this.Controls.Add(this.btnオ);
            this.Controls.Add(this.btnエ);
            this.Controls.Add(this.btnウ);
            this.Controls.Add(this.btnイ);
            this.Controls.Add(this.btnア);
            this.Name = "UcKana";
            this.Size = new System.Drawing.Size(186, 267);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// sender is whichever button was clicked, since all 46 Click events are wired to this
        /// method.
        /// </summary>
        private void CmdKana(object sender, EventArgs e)
        {
        }
    }
}
