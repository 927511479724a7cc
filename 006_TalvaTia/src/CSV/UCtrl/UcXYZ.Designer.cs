namespace TalvaTia.CSV.UCtrl
{
    partial class UcXYZ
    {
        /// <summary> 
        /// 必要なデザイナ変数です。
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

        private void InitializeComponent()
        {
            this.CmdEDIT = new System.Windows.Forms.Button();
            this.CmdDEL = new System.Windows.Forms.Button();
            this.CmdINS = new System.Windows.Forms.Button();
            this.CmdADD = new System.Windows.Forms.Button();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.LvOrgP = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.SuspendLayout();
            // 
            // CmdEDIT
            // 
            this.CmdEDIT.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDIT.Location = new System.Drawing.Point(205, 230);
            this.CmdEDIT.Name = "CmdEDIT";
            this.CmdEDIT.Size = new System.Drawing.Size(58, 23);
            this.CmdEDIT.TabIndex = 19;
            this.CmdEDIT.Text = "EDIT";
            this.CmdEDIT.UseVisualStyleBackColor = false;
            this.CmdEDIT.Click += new System.EventHandler(this.CmdEDIT_Click);
            // 
            // CmdDEL
            // 
            this.CmdDEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.CmdDEL.Location = new System.Drawing.Point(141, 230);
            this.CmdDEL.Name = "CmdDEL";
            this.CmdDEL.Size = new System.Drawing.Size(58, 23);
            this.CmdDEL.TabIndex = 18;
            this.CmdDEL.Text = "DEL";
            this.CmdDEL.UseVisualStyleBackColor = false;
            this.CmdDEL.Click += new System.EventHandler(this.CmdDEL_Click);
            // 
            // CmdINS
            // 
            this.CmdINS.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.CmdINS.Location = new System.Drawing.Point(77, 230);
            this.CmdINS.Name = "CmdINS";
            this.CmdINS.Size = new System.Drawing.Size(58, 23);
            this.CmdINS.TabIndex = 17;
            this.CmdINS.Text = "INS";
            this.CmdINS.UseVisualStyleBackColor = false;
            this.CmdINS.Click += new System.EventHandler(this.CmdINS_Click);
            // 
            // CmdADD
            // 
            this.CmdADD.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(192)))));
            this.CmdADD.Location = new System.Drawing.Point(13, 230);
            this.CmdADD.Name = "CmdADD";
            this.CmdADD.Size = new System.Drawing.Size(58, 23);
            this.CmdADD.TabIndex = 16;
            this.CmdADD.Text = "ADD";
            this.CmdADD.UseVisualStyleBackColor = false;
            this.CmdADD.Click += new System.EventHandler(this.CmdADD_Click);
            // 
            // tb04
            // 
            this.tb04.Location = new System.Drawing.Point(182, 205);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(65, 19);
            this.tb04.TabIndex = 15;
            this.tb04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb04.Leave += new System.EventHandler(this.tb04_Leave);
            this.tb04.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb04_KeyPress);
            this.tb04.Enter += new System.EventHandler(this.tb04_Enter);
            // 
            // tb03
            // 
            this.tb03.Location = new System.Drawing.Point(115, 205);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(61, 19);
            this.tb03.TabIndex = 14;
            this.tb03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb03.Leave += new System.EventHandler(this.tb03_Leave);
            this.tb03.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
            this.tb03.Enter += new System.EventHandler(this.tb03_Enter);
            // 
            // tb02
            // 
            this.tb02.Location = new System.Drawing.Point(60, 205);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(49, 19);
            this.tb02.TabIndex = 13;
            this.tb02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb02.Leave += new System.EventHandler(this.tb02_Leave);
            this.tb02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
            this.tb02.Enter += new System.EventHandler(this.tb02_Enter);
            // 
            // tb01
            // 
            this.tb01.Enabled = false;
            this.tb01.Location = new System.Drawing.Point(5, 205);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(49, 19);
            this.tb01.TabIndex = 12;
            this.tb01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb01.Leave += new System.EventHandler(this.tb01_Leave);
            this.tb01.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb01_KeyPress);
            this.tb01.Enter += new System.EventHandler(this.tb01_Enter);
            // 
            // LvOrgP
            // 
            this.LvOrgP.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4});
            this.LvOrgP.FullRowSelect = true;
            this.LvOrgP.GridLines = true;
            this.LvOrgP.Location = new System.Drawing.Point(3, 3);
            this.LvOrgP.Name = "LvOrgP";
            this.LvOrgP.Size = new System.Drawing.Size(274, 196);
            this.LvOrgP.TabIndex = 11;
            this.LvOrgP.UseCompatibleStateImageBehavior = false;
            this.LvOrgP.View = System.Windows.Forms.View.Details;
            this.LvOrgP.SelectedIndexChanged += new System.EventHandler(this.LvOrgP_SelectedIndexChanged);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "No";
            this.columnHeader1.Width = 50;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "X";
            this.columnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Y";
            this.columnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader3.Width = 66;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Z";
            this.columnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader4.Width = 65;
            // 
            // UcXYZ
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.CmdEDIT);
            this.Controls.Add(this.CmdDEL);
            this.Controls.Add(this.CmdINS);
            this.Controls.Add(this.CmdADD);
            this.Controls.Add(this.tb04);
            this.Controls.Add(this.tb03);
            this.Controls.Add(this.tb02);
            this.Controls.Add(this.tb01);
            this.Controls.Add(this.LvOrgP);
            this.Name = "UcXYZ";
            this.Size = new System.Drawing.Size(283, 260);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button CmdEDIT;
        private System.Windows.Forms.Button CmdDEL;
        private System.Windows.Forms.Button CmdINS;
        private System.Windows.Forms.Button CmdADD;
        private System.Windows.Forms.TextBox tb04;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.ListView LvOrgP;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
    }
}
