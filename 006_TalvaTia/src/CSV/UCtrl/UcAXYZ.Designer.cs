using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl {
    partial class UcAXYZ {
        private System.ComponentModel.IContainer components = null;
        private TextBox tb13;
        private Button CmdEDIT3;
        private Button CmdDEL3;
        private Button CmdINS3;
        private Button CmdADD3;
        private TextBox tb12;
        private TextBox tb11;
        private TextBox tb10;
        private TextBox tb09;
        private ListView LvR;
        private ColumnHeader columnHeader9;
        private ColumnHeader columnHeader10;
        private ColumnHeader columnHeader11;
        private ColumnHeader columnHeader12;
        private ColumnHeader columnHeader13;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            this.tb13 = new System.Windows.Forms.TextBox();
            this.CmdEDIT3 = new System.Windows.Forms.Button();
            this.CmdDEL3 = new System.Windows.Forms.Button();
            this.CmdINS3 = new System.Windows.Forms.Button();
            this.CmdADD3 = new System.Windows.Forms.Button();
            this.tb12 = new System.Windows.Forms.TextBox();
            this.tb11 = new System.Windows.Forms.TextBox();
            this.tb10 = new System.Windows.Forms.TextBox();
            this.tb09 = new System.Windows.Forms.TextBox();
            this.LvR = new System.Windows.Forms.ListView();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader10 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader11 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader12 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader13 = new System.Windows.Forms.ColumnHeader();
            this.SuspendLayout();
            // 
            // tb13
            // 
            this.tb13.Location = new System.Drawing.Point(253, 202);
            this.tb13.Name = "tb13";
            this.tb13.Size = new System.Drawing.Size(55, 19);
            this.tb13.TabIndex = 43;
            this.tb13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb13.Leave += new System.EventHandler(this.tb13_Leave);
            this.tb13.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb13_KeyPress);
            this.tb13.Enter += new System.EventHandler(this.tb13_Enter);
            // 
            // CmdEDIT3
            // 
            this.CmdEDIT3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDIT3.Location = new System.Drawing.Point(205, 227);
            this.CmdEDIT3.Name = "CmdEDIT3";
            this.CmdEDIT3.Size = new System.Drawing.Size(58, 23);
            this.CmdEDIT3.TabIndex = 42;
            this.CmdEDIT3.Text = "EDIT";
            this.CmdEDIT3.UseVisualStyleBackColor = false;
            this.CmdEDIT3.Click += new System.EventHandler(this.CmdEDIT3_Click);
            // 
            // CmdDEL3
            // 
            this.CmdDEL3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.CmdDEL3.Location = new System.Drawing.Point(141, 227);
            this.CmdDEL3.Name = "CmdDEL3";
            this.CmdDEL3.Size = new System.Drawing.Size(58, 23);
            this.CmdDEL3.TabIndex = 41;
            this.CmdDEL3.Text = "DEL";
            this.CmdDEL3.UseVisualStyleBackColor = false;
            this.CmdDEL3.Click += new System.EventHandler(this.CmdDEL3_Click);
            // 
            // CmdINS3
            // 
            this.CmdINS3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.CmdINS3.Location = new System.Drawing.Point(77, 227);
            this.CmdINS3.Name = "CmdINS3";
            this.CmdINS3.Size = new System.Drawing.Size(58, 23);
            this.CmdINS3.TabIndex = 40;
            this.CmdINS3.Text = "INS";
            this.CmdINS3.UseVisualStyleBackColor = false;
            this.CmdINS3.Click += new System.EventHandler(this.CmdINS3_Click);
            // 
            // CmdADD3
            // 
            this.CmdADD3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(192)))));
            this.CmdADD3.Location = new System.Drawing.Point(13, 227);
            this.CmdADD3.Name = "CmdADD3";
            this.CmdADD3.Size = new System.Drawing.Size(58, 23);
            this.CmdADD3.TabIndex = 39;
            this.CmdADD3.Text = "ADD";
            this.CmdADD3.UseVisualStyleBackColor = false;
            this.CmdADD3.Click += new System.EventHandler(this.CmdADD3_Click);
            // 
            // tb12
            // 
            this.tb12.Location = new System.Drawing.Point(182, 202);
            this.tb12.Name = "tb12";
            this.tb12.Size = new System.Drawing.Size(65, 19);
            this.tb12.TabIndex = 38;
            this.tb12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb12.Leave += new System.EventHandler(this.tb12_Leave);
            this.tb12.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb12_KeyPress);
            this.tb12.Enter += new System.EventHandler(this.tb12_Enter);
            // 
            // tb11
            // 
            this.tb11.Location = new System.Drawing.Point(115, 202);
            this.tb11.Name = "tb11";
            this.tb11.Size = new System.Drawing.Size(61, 19);
            this.tb11.TabIndex = 37;
            this.tb11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb11.Leave += new System.EventHandler(this.tb11_Leave);
            this.tb11.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb11_KeyPress);
            this.tb11.Enter += new System.EventHandler(this.tb11_Enter);
            // 
            // tb10
            // 
            this.tb10.Location = new System.Drawing.Point(60, 202);
            this.tb10.Name = "tb10";
            this.tb10.Size = new System.Drawing.Size(49, 19);
            this.tb10.TabIndex = 36;
            this.tb10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb10.Leave += new System.EventHandler(this.tb10_Leave);
            this.tb10.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb10_KeyPress);
            this.tb10.Enter += new System.EventHandler(this.tb10_Enter);
            // 
            // tb09
            // 
            this.tb09.Enabled = false;
            this.tb09.Location = new System.Drawing.Point(5, 202);
            this.tb09.Name = "tb09";
            this.tb09.Size = new System.Drawing.Size(49, 19);
            this.tb09.TabIndex = 35;
            this.tb09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb09.Leave += new System.EventHandler(this.tb09_Leave);
            this.tb09.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb09_KeyPress);
            this.tb09.Enter += new System.EventHandler(this.tb09_Enter);
            // 
            // LvR
            // 
            this.LvR.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader9,
            this.columnHeader10,
            this.columnHeader11,
            this.columnHeader12,
            this.columnHeader13});
            this.LvR.FullRowSelect = true;
            this.LvR.GridLines = true;
            this.LvR.Location = new System.Drawing.Point(3, 0);
            this.LvR.Name = "LvR";
            this.LvR.Size = new System.Drawing.Size(338, 196);
            this.LvR.TabIndex = 34;
            this.LvR.UseCompatibleStateImageBehavior = false;
            this.LvR.View = System.Windows.Forms.View.Details;
            this.LvR.SelectedIndexChanged += new System.EventHandler(this.LvR_SelectedIndexChanged);
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "No";
            this.columnHeader9.Width = 50;
            // 
            // columnHeader10
            // 
            this.columnHeader10.Text = "Ang";
            this.columnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader10.Width = 54;
            // 
            // columnHeader11
            // 
            this.columnHeader11.Text = "X";
            this.columnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader11.Width = 66;
            // 
            // columnHeader12
            // 
            this.columnHeader12.Text = "Y";
            this.columnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader12.Width = 68;
            // 
            // columnHeader13
            // 
            this.columnHeader13.Text = "Z";
            this.columnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader13.Width = 66;
            // 
            // UcAXYZ
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tb13);
            this.Controls.Add(this.CmdEDIT3);
            this.Controls.Add(this.CmdDEL3);
            this.Controls.Add(this.CmdINS3);
            this.Controls.Add(this.CmdADD3);
            this.Controls.Add(this.tb12);
            this.Controls.Add(this.tb11);
            this.Controls.Add(this.tb10);
            this.Controls.Add(this.tb09);
            this.Controls.Add(this.LvR);
            this.Name = "UcAXYZ";
            this.Size = new System.Drawing.Size(343, 256);
            this.Load += new System.EventHandler(this.UcAXYZ_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
