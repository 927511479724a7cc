namespace TalvaTia.CSV.UCtrl
{
    partial class UcInput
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

        #region コンポーネント デザイナで生成されたコード

        /// <summary> 
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を 
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.tb06 = new System.Windows.Forms.TextBox();
            this.tb05 = new System.Windows.Forms.TextBox();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // tb06
            // 
            this.tb06.Location = new System.Drawing.Point(48, 114);
            this.tb06.Name = "tb06";
            this.tb06.Size = new System.Drawing.Size(76, 19);
            this.tb06.TabIndex = 23;
            this.tb06.Text = "0.0";
            this.tb06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb06.Leave += new System.EventHandler(this.tb06_Leave);
            this.tb06.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb06_KeyPress);
            this.tb06.Enter += new System.EventHandler(this.tb06_Enter);
            // 
            // tb05
            // 
            this.tb05.Location = new System.Drawing.Point(48, 93);
            this.tb05.Name = "tb05";
            this.tb05.Size = new System.Drawing.Size(76, 19);
            this.tb05.TabIndex = 22;
            this.tb05.Text = "0.0";
            this.tb05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb05.Leave += new System.EventHandler(this.tb05_Leave);
            this.tb05.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb05_KeyPress);
            this.tb05.Enter += new System.EventHandler(this.tb05_Enter);
            // 
            // tb04
            // 
            this.tb04.Location = new System.Drawing.Point(48, 71);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(76, 19);
            this.tb04.TabIndex = 21;
            this.tb04.Text = "0.0";
            this.tb04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb04.Leave += new System.EventHandler(this.tb04_Leave);
            this.tb04.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb04_KeyPress);
            this.tb04.Enter += new System.EventHandler(this.tb04_Enter);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(7, 117);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(34, 12);
            this.label4.TabIndex = 20;
            this.label4.Text = "Rot Z";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(7, 96);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(34, 12);
            this.label5.TabIndex = 19;
            this.label5.Text = "Rot Y";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(7, 74);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(34, 12);
            this.label6.TabIndex = 18;
            this.label6.Text = "Rot X";
            // 
            // tb03
            // 
            this.tb03.Location = new System.Drawing.Point(48, 46);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(76, 19);
            this.tb03.TabIndex = 17;
            this.tb03.Text = "0.0";
            this.tb03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb03.Leave += new System.EventHandler(this.tb03_Leave);
            this.tb03.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
            this.tb03.Enter += new System.EventHandler(this.tb03_Enter);
            // 
            // tb02
            // 
            this.tb02.Location = new System.Drawing.Point(48, 25);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(76, 19);
            this.tb02.TabIndex = 16;
            this.tb02.Text = "0.0";
            this.tb02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb02.Leave += new System.EventHandler(this.tb02_Leave);
            this.tb02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
            this.tb02.Enter += new System.EventHandler(this.tb02_Enter);
            // 
            // tb01
            // 
            this.tb01.Location = new System.Drawing.Point(48, 3);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(76, 19);
            this.tb01.TabIndex = 15;
            this.tb01.Text = "0.0";
            this.tb01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb01.Leave += new System.EventHandler(this.tb01_Leave);
            this.tb01.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb01_KeyPress);
            this.tb01.Enter += new System.EventHandler(this.tb01_Enter);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(7, 49);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(35, 12);
            this.label3.TabIndex = 14;
            this.label3.Text = "Pos Z";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(7, 28);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(35, 12);
            this.label2.TabIndex = 13;
            this.label2.Text = "Pos Y";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(7, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(35, 12);
            this.label1.TabIndex = 12;
            this.label1.Text = "Pos X";
            // 
            // UcInput
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tb06);
            this.Controls.Add(this.tb05);
            this.Controls.Add(this.tb04);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.tb03);
            this.Controls.Add(this.tb02);
            this.Controls.Add(this.tb01);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Name = "UcInput";
            this.Size = new System.Drawing.Size(131, 140);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox tb06;
        private System.Windows.Forms.TextBox tb05;
        private System.Windows.Forms.TextBox tb04;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;

    }
}
