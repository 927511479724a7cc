namespace TalvaTia.CSV
{
    partial class FormDisplayInput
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
            this.Lvd = new System.Windows.Forms.ListView();
            this.CmdOK = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.MenuPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintGo = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSet = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetForm = new System.Windows.Forms.ToolStripMenuItem();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.tb05 = new System.Windows.Forms.TextBox();
            this.tb06 = new System.Windows.Forms.TextBox();
            this.tb07 = new System.Windows.Forms.TextBox();
            this.tb08 = new System.Windows.Forms.TextBox();
            this.tb09 = new System.Windows.Forms.TextBox();
            this.tb10 = new System.Windows.Forms.TextBox();
            this.tb11 = new System.Windows.Forms.TextBox();
            this.tb12 = new System.Windows.Forms.TextBox();
            this.tb13 = new System.Windows.Forms.TextBox();
            this.tb14 = new System.Windows.Forms.TextBox();
            this.tb15 = new System.Windows.Forms.TextBox();
            this.CmdADD = new System.Windows.Forms.Button();
            this.CmdINS = new System.Windows.Forms.Button();
            this.CmdEDIT = new System.Windows.Forms.Button();
            this.CmdDEL = new System.Windows.Forms.Button();
            this.cb02 = new System.Windows.Forms.ComboBox();
            this.cb03 = new System.Windows.Forms.ComboBox();
            this.cb04 = new System.Windows.Forms.ComboBox();
            this.cb05 = new System.Windows.Forms.ComboBox();
            this.cb06 = new System.Windows.Forms.ComboBox();
            this.tb16 = new System.Windows.Forms.TextBox();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // Lvd
            // 
            this.Lvd.Dock = System.Windows.Forms.DockStyle.Top;
            this.Lvd.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lvd.FullRowSelect = true;
            this.Lvd.GridLines = true;
            this.Lvd.Location = new System.Drawing.Point(0, 24);
            this.Lvd.Name = "Lvd";
            this.Lvd.Size = new System.Drawing.Size(1093, 369);
            this.Lvd.TabIndex = 0;
            this.Lvd.UseCompatibleStateImageBehavior = false;
            this.Lvd.View = System.Windows.Forms.View.Details;
            this.Lvd.SelectedIndexChanged += new System.EventHandler(this.Lvd_SelectedIndexChanged);
            // 
            // CmdOK
            // 
            this.CmdOK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CmdOK.Location = new System.Drawing.Point(937, 428);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(75, 40);
            this.CmdOK.TabIndex = 1;
            this.CmdOK.Text = "保存終了";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdEND.Location = new System.Drawing.Point(856, 428);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 40);
            this.CmdEND.TabIndex = 2;
            this.CmdEND.Text = "キャンセル";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // tb01
            // 
            this.tb01.Enabled = false;
            this.tb01.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb01.Location = new System.Drawing.Point(0, 399);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(61, 22);
            this.tb01.TabIndex = 3;
            this.tb01.Leave += new System.EventHandler(this.tb01_Leave);
            this.tb01.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb01_KeyPress);
            this.tb01.Enter += new System.EventHandler(this.tb01_Enter);
            // 
            // tb02
            // 
            this.tb02.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb02.Location = new System.Drawing.Point(67, 399);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(61, 22);
            this.tb02.TabIndex = 4;
            this.tb02.Leave += new System.EventHandler(this.tb02_Leave);
            this.tb02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
            this.tb02.Enter += new System.EventHandler(this.tb02_Enter);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuPrint,
            this.MenuSet});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(1093, 24);
            this.menuStrip1.TabIndex = 5;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // MenuPrint
            // 
            this.MenuPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuPrintGo});
            this.MenuPrint.Name = "MenuPrint";
            this.MenuPrint.Size = new System.Drawing.Size(41, 20);
            this.MenuPrint.Text = "印刷";
            // 
            // MenuPrintGo
            // 
            this.MenuPrintGo.Name = "MenuPrintGo";
            this.MenuPrintGo.Size = new System.Drawing.Size(94, 22);
            this.MenuPrintGo.Text = "印刷";
            this.MenuPrintGo.Click += new System.EventHandler(this.MenuPrintGo_Click);
            // 
            // MenuSet
            // 
            this.MenuSet.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuSetForm});
            this.MenuSet.Name = "MenuSet";
            this.MenuSet.Size = new System.Drawing.Size(41, 20);
            this.MenuSet.Text = "設定";
            // 
            // MenuSetForm
            // 
            this.MenuSetForm.Name = "MenuSetForm";
            this.MenuSetForm.Size = new System.Drawing.Size(120, 22);
            this.MenuSetForm.Text = "Form設定";
            this.MenuSetForm.Click += new System.EventHandler(this.MenuSetForm_Click);
            // 
            // tb03
            // 
            this.tb03.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb03.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tb03.Location = new System.Drawing.Point(134, 399);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(61, 22);
            this.tb03.TabIndex = 6;
            this.tb03.Leave += new System.EventHandler(this.tb03_Leave);
            this.tb03.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
            this.tb03.Enter += new System.EventHandler(this.tb03_Enter);
            // 
            // tb04
            // 
            this.tb04.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb04.Location = new System.Drawing.Point(201, 399);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(61, 22);
            this.tb04.TabIndex = 7;
            this.tb04.Leave += new System.EventHandler(this.tb04_Leave);
            this.tb04.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb04_KeyPress);
            this.tb04.Enter += new System.EventHandler(this.tb04_Enter);
            // 
            // tb05
            // 
            this.tb05.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb05.Location = new System.Drawing.Point(268, 399);
            this.tb05.Name = "tb05";
            this.tb05.Size = new System.Drawing.Size(61, 22);
            this.tb05.TabIndex = 8;
            this.tb05.Leave += new System.EventHandler(this.tb05_Leave);
            this.tb05.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb05_KeyPress);
            this.tb05.Enter += new System.EventHandler(this.tb05_Enter);
            // 
            // tb06
            // 
            this.tb06.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb06.Location = new System.Drawing.Point(335, 399);
            this.tb06.Name = "tb06";
            this.tb06.Size = new System.Drawing.Size(61, 22);
            this.tb06.TabIndex = 9;
            this.tb06.Leave += new System.EventHandler(this.tb06_Leave);
            this.tb06.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb06_KeyPress);
            this.tb06.Enter += new System.EventHandler(this.tb06_Enter);
            // 
            // tb07
            // 
            this.tb07.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb07.Location = new System.Drawing.Point(402, 399);
            this.tb07.Name = "tb07";
            this.tb07.Size = new System.Drawing.Size(61, 22);
            this.tb07.TabIndex = 10;
            this.tb07.Leave += new System.EventHandler(this.tb07_Leave);
            this.tb07.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb07_KeyPress);
            this.tb07.Enter += new System.EventHandler(this.tb07_Enter);
            // 
            // tb08
            // 
            this.tb08.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb08.Location = new System.Drawing.Point(469, 399);
            this.tb08.Name = "tb08";
            this.tb08.Size = new System.Drawing.Size(61, 22);
            this.tb08.TabIndex = 11;
            this.tb08.Leave += new System.EventHandler(this.tb08_Leave);
            this.tb08.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb08_KeyPress);
            this.tb08.Enter += new System.EventHandler(this.tb08_Enter);
            // 
            // tb09
            // 
            this.tb09.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb09.Location = new System.Drawing.Point(536, 399);
            this.tb09.Name = "tb09";
            this.tb09.Size = new System.Drawing.Size(61, 22);
            this.tb09.TabIndex = 12;
            this.tb09.Leave += new System.EventHandler(this.tb09_Leave);
            this.tb09.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb09_KeyPress);
            this.tb09.Enter += new System.EventHandler(this.tb09_Enter);
            // 
            // tb10
            // 
            this.tb10.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb10.Location = new System.Drawing.Point(603, 399);
            this.tb10.Name = "tb10";
            this.tb10.Size = new System.Drawing.Size(61, 22);
            this.tb10.TabIndex = 13;
            this.tb10.Leave += new System.EventHandler(this.tb10_Leave);
            this.tb10.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb10_KeyPress);
            this.tb10.Enter += new System.EventHandler(this.tb10_Enter);
            // 
            // tb11
            // 
            this.tb11.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb11.Location = new System.Drawing.Point(670, 399);
            this.tb11.Name = "tb11";
            this.tb11.Size = new System.Drawing.Size(61, 22);
            this.tb11.TabIndex = 14;
            this.tb11.Leave += new System.EventHandler(this.tb11_Leave);
            this.tb11.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb11_KeyPress);
            this.tb11.Enter += new System.EventHandler(this.tb11_Enter);
            // 
            // tb12
            // 
            this.tb12.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb12.Location = new System.Drawing.Point(736, 399);
            this.tb12.Name = "tb12";
            this.tb12.Size = new System.Drawing.Size(61, 22);
            this.tb12.TabIndex = 15;
            this.tb12.Leave += new System.EventHandler(this.tb12_Leave);
            this.tb12.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb12_KeyPress);
            this.tb12.Enter += new System.EventHandler(this.tb12_Enter);
            // 
            // tb13
            // 
            this.tb13.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb13.Location = new System.Drawing.Point(803, 399);
            this.tb13.Name = "tb13";
            this.tb13.Size = new System.Drawing.Size(61, 22);
            this.tb13.TabIndex = 16;
            this.tb13.Leave += new System.EventHandler(this.tb13_Leave);
            this.tb13.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb13_KeyPress);
            this.tb13.Enter += new System.EventHandler(this.tb13_Enter);
            // 
            // tb14
            // 
            this.tb14.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb14.Location = new System.Drawing.Point(870, 399);
            this.tb14.Name = "tb14";
            this.tb14.Size = new System.Drawing.Size(61, 22);
            this.tb14.TabIndex = 17;
            this.tb14.Leave += new System.EventHandler(this.tb14_Leave);
            this.tb14.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb14_KeyPress);
            this.tb14.Enter += new System.EventHandler(this.tb14_Enter);
            // 
            // tb15
            // 
            this.tb15.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb15.Location = new System.Drawing.Point(937, 399);
            this.tb15.Name = "tb15";
            this.tb15.Size = new System.Drawing.Size(61, 22);
            this.tb15.TabIndex = 18;
            this.tb15.Leave += new System.EventHandler(this.tb15_Leave);
            this.tb15.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb15_KeyPress);
            this.tb15.Enter += new System.EventHandler(this.tb15_Enter);
            // 
            // CmdADD
            // 
            this.CmdADD.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdADD.Location = new System.Drawing.Point(31, 428);
            this.CmdADD.Name = "CmdADD";
            this.CmdADD.Size = new System.Drawing.Size(46, 40);
            this.CmdADD.TabIndex = 19;
            this.CmdADD.Text = "追加";
            this.CmdADD.UseVisualStyleBackColor = false;
            this.CmdADD.Click += new System.EventHandler(this.CmdADD_Click);
            // 
            // CmdINS
            // 
            this.CmdINS.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdINS.Location = new System.Drawing.Point(98, 428);
            this.CmdINS.Name = "CmdINS";
            this.CmdINS.Size = new System.Drawing.Size(46, 40);
            this.CmdINS.TabIndex = 20;
            this.CmdINS.Text = "挿入";
            this.CmdINS.UseVisualStyleBackColor = false;
            this.CmdINS.Click += new System.EventHandler(this.CmdINS_Click);
            // 
            // CmdEDIT
            // 
            this.CmdEDIT.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDIT.Location = new System.Drawing.Point(165, 428);
            this.CmdEDIT.Name = "CmdEDIT";
            this.CmdEDIT.Size = new System.Drawing.Size(46, 40);
            this.CmdEDIT.TabIndex = 21;
            this.CmdEDIT.Text = "編集";
            this.CmdEDIT.UseVisualStyleBackColor = false;
            this.CmdEDIT.Click += new System.EventHandler(this.CmdEDIT_Click);
            // 
            // CmdDEL
            // 
            this.CmdDEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(255)))));
            this.CmdDEL.Location = new System.Drawing.Point(232, 428);
            this.CmdDEL.Name = "CmdDEL";
            this.CmdDEL.Size = new System.Drawing.Size(46, 40);
            this.CmdDEL.TabIndex = 22;
            this.CmdDEL.Text = "削除";
            this.CmdDEL.UseVisualStyleBackColor = false;
            this.CmdDEL.Click += new System.EventHandler(this.CmdDEL_Click);
            // 
            // cb02
            // 
            this.cb02.FormattingEnabled = true;
            this.cb02.Location = new System.Drawing.Point(67, 402);
            this.cb02.Name = "cb02";
            this.cb02.Size = new System.Drawing.Size(61, 20);
            this.cb02.TabIndex = 23;
            this.cb02.Visible = false;
            // 
            // cb03
            // 
            this.cb03.FormattingEnabled = true;
            this.cb03.Location = new System.Drawing.Point(134, 402);
            this.cb03.Name = "cb03";
            this.cb03.Size = new System.Drawing.Size(61, 20);
            this.cb03.TabIndex = 24;
            this.cb03.Visible = false;
            // 
            // cb04
            // 
            this.cb04.FormattingEnabled = true;
            this.cb04.Location = new System.Drawing.Point(201, 402);
            this.cb04.Name = "cb04";
            this.cb04.Size = new System.Drawing.Size(61, 20);
            this.cb04.TabIndex = 25;
            this.cb04.Visible = false;
            // 
            // cb05
            // 
            this.cb05.FormattingEnabled = true;
            this.cb05.Location = new System.Drawing.Point(268, 402);
            this.cb05.Name = "cb05";
            this.cb05.Size = new System.Drawing.Size(61, 20);
            this.cb05.TabIndex = 26;
            this.cb05.Visible = false;
            // 
            // cb06
            // 
            this.cb06.FormattingEnabled = true;
            this.cb06.Location = new System.Drawing.Point(335, 402);
            this.cb06.Name = "cb06";
            this.cb06.Size = new System.Drawing.Size(61, 20);
            this.cb06.TabIndex = 27;
            this.cb06.Visible = false;
            // 
            // tb16
            // 
            this.tb16.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.tb16.Location = new System.Drawing.Point(1004, 399);
            this.tb16.Name = "tb16";
            this.tb16.Size = new System.Drawing.Size(61, 22);
            this.tb16.TabIndex = 28;
            this.tb16.Leave += new System.EventHandler(this.tb16_Leave);
            this.tb16.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb16_KeyPress);
            this.tb16.Enter += new System.EventHandler(this.tb16_Enter);
            // 
            // FormDisplayInput
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(1093, 480);
            this.Controls.Add(this.tb16);
            this.Controls.Add(this.cb06);
            this.Controls.Add(this.cb05);
            this.Controls.Add(this.cb04);
            this.Controls.Add(this.cb03);
            this.Controls.Add(this.cb02);
            this.Controls.Add(this.CmdDEL);
            this.Controls.Add(this.CmdEDIT);
            this.Controls.Add(this.CmdINS);
            this.Controls.Add(this.CmdADD);
            this.Controls.Add(this.tb15);
            this.Controls.Add(this.tb14);
            this.Controls.Add(this.tb13);
            this.Controls.Add(this.tb12);
            this.Controls.Add(this.tb11);
            this.Controls.Add(this.tb10);
            this.Controls.Add(this.tb09);
            this.Controls.Add(this.tb08);
            this.Controls.Add(this.tb07);
            this.Controls.Add(this.tb06);
            this.Controls.Add(this.tb05);
            this.Controls.Add(this.tb04);
            this.Controls.Add(this.tb03);
            this.Controls.Add(this.tb02);
            this.Controls.Add(this.tb01);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.Lvd);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "FormDisplayInput";
            this.Text = "仕入先マスター";
            this.Load += new System.EventHandler(this.FormDisplayInput_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.ListView Lvd;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem MenuPrint;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintGo;
        private System.Windows.Forms.ToolStripMenuItem MenuSet;
        private System.Windows.Forms.ToolStripMenuItem MenuSetForm;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb04;
        private System.Windows.Forms.TextBox tb05;
        private System.Windows.Forms.TextBox tb06;
        private System.Windows.Forms.TextBox tb07;
        private System.Windows.Forms.TextBox tb08;
        private System.Windows.Forms.TextBox tb09;
        private System.Windows.Forms.TextBox tb10;
        private System.Windows.Forms.TextBox tb11;
        private System.Windows.Forms.TextBox tb12;
        private System.Windows.Forms.TextBox tb13;
        private System.Windows.Forms.TextBox tb14;
        private System.Windows.Forms.TextBox tb15;
        private System.Windows.Forms.Button CmdADD;
        private System.Windows.Forms.Button CmdINS;
        private System.Windows.Forms.Button CmdEDIT;
        private System.Windows.Forms.Button CmdDEL;
        private System.Windows.Forms.ComboBox cb02;
        private System.Windows.Forms.ComboBox cb03;
        private System.Windows.Forms.ComboBox cb04;
        private System.Windows.Forms.ComboBox cb05;
        private System.Windows.Forms.ComboBox cb06;
        private System.Windows.Forms.TextBox tb16;
    }
}
