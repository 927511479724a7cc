/*
 * A WinForms dialog for ten decimal dimensions labelled D1 to D5 and H1 to H5, shown next to a
 * picture taken from the form resources. The text boxes start with preset values. When OK is
 * clicked, its handler parses all ten texts into the public Tanzo object, where the caller reads
 * them. Pressing Enter in a box moves focus to the next box in a loop, and the box with focus
 * turns pink.
 */
using System;
using System.Drawing;
namespace TalvaTia.SolidWorks.Tanzo
{
    public class FormTanzo03_05 : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb04;
        private System.Windows.Forms.TextBox tb05;
        private System.Windows.Forms.TextBox tb06;
        private System.Windows.Forms.TextBox tb07;
        private System.Windows.Forms.TextBox tb08;
        private System.Windows.Forms.TextBox tb09;
        private System.Windows.Forms.TextBox tb10;
        private System.Windows.Forms.PictureBox pictureBox1;

        /// <summary>
        /// Created together with the form and filled only by CmdOK_Click, so its d and h fields
        /// keep the values they had at construction until OK is clicked.
        /// </summary>
        public ClsTanzo03_05 Tanzo = new ClsTanzo03_05();

        private System.ComponentModel.IContainer components = null;

        public FormTanzo03_05()
        {
            InitializeComponent();
        }

        private void CmdOK_Click(object sender, System.EventArgs e)
        {
            // tb01 to tb05 map in order to d1 to d5. Each text goes through ClsValue.StrToDouble,
            // so how an empty or non-numeric entry turns out depends on that method.
            Tanzo.d1 = TalvaTia.SYS.ClsValue.StrToDouble(tb01.Text);
            Tanzo.d2 = TalvaTia.SYS.ClsValue.StrToDouble(tb02.Text);
            Tanzo.d3 = TalvaTia.SYS.ClsValue.StrToDouble(tb03.Text);
            Tanzo.d4 = TalvaTia.SYS.ClsValue.StrToDouble(tb04.Text);
            Tanzo.d5 = TalvaTia.SYS.ClsValue.StrToDouble(tb05.Text);

            // tb06 to tb10 map in order to h1 to h5.
            Tanzo.h1 = TalvaTia.SYS.ClsValue.StrToDouble(tb06.Text);
            Tanzo.h2 = TalvaTia.SYS.ClsValue.StrToDouble(tb07.Text);
            Tanzo.h3 = TalvaTia.SYS.ClsValue.StrToDouble(tb08.Text);
            Tanzo.h4 = TalvaTia.SYS.ClsValue.StrToDouble(tb09.Text);
            Tanzo.h5 = TalvaTia.SYS.ClsValue.StrToDouble(tb10.Text);
        }

        private void CmdEND_Click(object sender, System.EventArgs e)
        {
            // Cancel disposes the form directly and leaves Tanzo unchanged.
            this.Dispose();
        }

        private void tb01_Enter(object sender, System.EventArgs e)
        {
            // Every text box uses the same pair of handlers: Enter sets pink and Leave sets white,
            // so only the focused box is highlighted.
            tb01.BackColor = Color.Pink;
        }

        private void tb01_Leave(object sender, System.EventArgs e)
        {
            tb01.BackColor = Color.White;
        }

        private void tb01_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // Key code 13 is the Enter key. Each box passes focus to the next one, so values can
            // be entered in order without the mouse.
            if (e.KeyChar == 13) tb02.Focus();
        }

        private void tb02_Enter(object sender, System.EventArgs e)
        {
            tb02.BackColor = Color.Pink;
        }

        private void tb02_Leave(object sender, System.EventArgs e)
        {
            tb02.BackColor = Color.White;
        }

        private void tb02_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb03.Focus();
        }

        private void tb03_Enter(object sender, System.EventArgs e)
        {
            tb03.BackColor = Color.Pink;
        }

        private void tb03_Leave(object sender, System.EventArgs e)
        {
            tb03.BackColor = Color.White;
        }

        private void tb03_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb04.Focus();
        }

        private void tb04_Enter(object sender, System.EventArgs e)
        {
            tb04.BackColor = Color.Pink;
        }

        private void tb04_Leave(object sender, System.EventArgs e)
        {
            tb04.BackColor = Color.White;
        }

        private void tb04_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb05.Focus();
        }

        private void tb05_Enter(object sender, System.EventArgs e)
        {
            tb05.BackColor = Color.Pink;
        }

        private void tb05_Leave(object sender, System.EventArgs e)
        {
            tb05.BackColor = Color.White;
        }

        private void tb05_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb06.Focus();
        }

        private void tb06_Enter(object sender, System.EventArgs e)
        {
            tb06.BackColor = Color.Pink;
        }

        private void tb06_Leave(object sender, System.EventArgs e)
        {
            tb06.BackColor = Color.White;
        }

        private void tb06_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb07.Focus();
        }

        private void tb07_Enter(object sender, System.EventArgs e)
        {
            tb07.BackColor = Color.Pink;
        }

        private void tb07_Leave(object sender, System.EventArgs e)
        {
            tb07.BackColor = Color.White;
        }

        private void tb07_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb08.Focus();
        }

        private void tb08_Enter(object sender, System.EventArgs e)
        {
            tb08.BackColor = Color.Pink;
        }


        private void tb08_Leave(object sender, System.EventArgs e)
        {
            tb08.BackColor = Color.White;
        }

        private void tb08_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb09.Focus();
        }

        private void tb09_Enter(object sender, System.EventArgs e)
        {
            tb09.BackColor = Color.Pink;
        }

        private void tb09_Leave(object sender, System.EventArgs e)
        {
            tb09.BackColor = Color.White;
        }

        private void tb09_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == 13) tb10.Focus();
        }

        private void tb10_Enter(object sender, System.EventArgs e)
        {
            tb10.BackColor = Color.Pink;
        }

        private void tb10_Leave(object sender, System.EventArgs e)
        {
            tb10.BackColor = Color.White;
        }

        private void tb10_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // The last box wraps to tb01, so Enter cycles through all ten fields and never reaches
            // the OK button.
            if (e.KeyChar == 13) tb01.Focus();
        }

        protected override void Dispose(bool disposing)
        {
            // Releases the designer's component container, if one exists, before the base Form
            // cleanup.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and sets the default texts, from "23.40" in tb01 to "3.15" in tb10.
        /// CmdOK's DialogResult is set to OK, so a modal dialog closes with OK after its Click
        /// handler has run. The tab order puts CmdOK (6) and CmdEND (7) before the text boxes (18
        /// to 27).
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTanzo03_05));
            this.CmdEND = new System.Windows.Forms.Button();
            this.CmdOK = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.tb05 = new System.Windows.Forms.TextBox();
            this.tb06 = new System.Windows.Forms.TextBox();
            this.tb07 = new System.Windows.Forms.TextBox();
            this.tb08 = new System.Windows.Forms.TextBox();
            this.tb09 = new System.Windows.Forms.TextBox();
            this.tb10 = new System.Windows.Forms.TextBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(255, 128, 128);
            this.CmdEND.Location = new System.Drawing.Point(293, 271);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(83, 23);
            this.CmdEND.TabIndex = 7;
            this.CmdEND.Text = "CANCEL";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // CmdOK
            // 
            this.CmdOK.BackColor = System.Drawing.Color.FromArgb(128, 255, 128);
            this.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CmdOK.Location = new System.Drawing.Point(293, 240);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(83, 23);
            this.CmdOK.TabIndex = 6;
            this.CmdOK.Text = "OK";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 27);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(19, 12);
            this.label1.TabIndex = 8;
            this.label1.Text = "D1";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 58);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(19, 12);
            this.label2.TabIndex = 9;
            this.label2.Text = "D2";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(12, 85);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(19, 12);
            this.label3.TabIndex = 10;
            this.label3.Text = "D3";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 116);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(19, 12);
            this.label4.TabIndex = 11;
            this.label4.Text = "D4";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(12, 147);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(19, 12);
            this.label5.TabIndex = 12;
            this.label5.Text = "D5";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(12, 178);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(19, 12);
            this.label6.TabIndex = 13;
            this.label6.Text = "H1";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(12, 209);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(19, 12);
            this.label7.TabIndex = 14;
            this.label7.Text = "H2";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(12, 240);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(19, 12);
            this.label8.TabIndex = 15;
            this.label8.Text = "H3";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(12, 271);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(19, 12);
            this.label9.TabIndex = 16;
            this.label9.Text = "H4";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(12, 303);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(19, 12);
            this.label10.TabIndex = 17;
            this.label10.Text = "H5";
            // 
            // tb01
            // 
            this.tb01.Location = new System.Drawing.Point(37, 20);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(69, 19);
            this.tb01.TabIndex = 18;
            this.tb01.Text = "23.40";
            this.tb01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb01.Leave += new System.EventHandler(this.tb01_Leave);
            this.tb01.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb01_KeyPress);
            this.tb01.Enter += new System.EventHandler(this.tb01_Enter);
            // 
            // tb02
            // 
            this.tb02.Location = new System.Drawing.Point(37, 51);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(69, 19);
            this.tb02.TabIndex = 19;
            this.tb02.Text = "13.50";
            this.tb02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb02.Leave += new System.EventHandler(this.tb02_Leave);
            this.tb02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
            this.tb02.Enter += new System.EventHandler(this.tb02_Enter);
            // 
            // tb03
            // 
            this.tb03.Location = new System.Drawing.Point(37, 82);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(69, 19);
            this.tb03.TabIndex = 20;
            this.tb03.Text = "7.15";
            this.tb03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb03.Leave += new System.EventHandler(this.tb03_Leave);
            this.tb03.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
            this.tb03.Enter += new System.EventHandler(this.tb03_Enter);
            // 
            // tb04
            // 
            this.tb04.Location = new System.Drawing.Point(37, 113);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(69, 19);
            this.tb04.TabIndex = 21;
            this.tb04.Text = "7.15";
            this.tb04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb04.Leave += new System.EventHandler(this.tb04_Leave);
            this.tb04.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb04_KeyPress);
            this.tb04.Enter += new System.EventHandler(this.tb04_Enter);
            // 
            // tb05
            // 
            this.tb05.Location = new System.Drawing.Point(37, 144);
            this.tb05.Name = "tb05";
            this.tb05.Size = new System.Drawing.Size(69, 19);
            this.tb05.TabIndex = 22;
            this.tb05.Text = "11.53";
            this.tb05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb05.Leave += new System.EventHandler(this.tb05_Leave);
            this.tb05.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb05_KeyPress);
            this.tb05.Enter += new System.EventHandler(this.tb05_Enter);
            // 
            // tb06
            // 
            this.tb06.Location = new System.Drawing.Point(37, 175);
            this.tb06.Name = "tb06";
            this.tb06.Size = new System.Drawing.Size(69, 19);
            this.tb06.TabIndex = 23;
            this.tb06.Text = "5.60";
            this.tb06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb06.Leave += new System.EventHandler(this.tb06_Leave);
            this.tb06.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb06_KeyPress);
            this.tb06.Enter += new System.EventHandler(this.tb06_Enter);
            // 
            // tb07
            // 
            this.tb07.Location = new System.Drawing.Point(37, 206);
            this.tb07.Name = "tb07";
            this.tb07.Size = new System.Drawing.Size(69, 19);
            this.tb07.TabIndex = 24;
            this.tb07.Text = "2.70";
            this.tb07.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb07.Leave += new System.EventHandler(this.tb07_Leave);
            this.tb07.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb07_KeyPress);
            this.tb07.Enter += new System.EventHandler(this.tb07_Enter);
            // 
            // tb08
            // 
            this.tb08.Location = new System.Drawing.Point(37, 237);
            this.tb08.Name = "tb08";
            this.tb08.Size = new System.Drawing.Size(69, 19);
            this.tb08.TabIndex = 25;
            this.tb08.Text = "3.90";
            this.tb08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb08.Leave += new System.EventHandler(this.tb08_Leave);
            this.tb08.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb08_KeyPress);
            this.tb08.Enter += new System.EventHandler(this.tb08_Enter);
            // 
            // tb09
            // 
            this.tb09.Location = new System.Drawing.Point(37, 268);
            this.tb09.Name = "tb09";
            this.tb09.Size = new System.Drawing.Size(69, 19);
            this.tb09.TabIndex = 26;
            this.tb09.Text = "5.05";
            this.tb09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb09.Leave += new System.EventHandler(this.tb09_Leave);
            this.tb09.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb09_KeyPress);
            this.tb09.Enter += new System.EventHandler(this.tb09_Enter);
            // 
            // tb10
            // 
            this.tb10.Location = new System.Drawing.Point(37, 299);
            this.tb10.Name = "tb10";
            this.tb10.Size = new System.Drawing.Size(69, 19);
            this.tb10.TabIndex = 27;
            this.tb10.Text = "3.15";
            this.tb10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb10.Leave += new System.EventHandler(this.tb10_Leave);
            this.tb10.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb10_KeyPress);
            this.tb10.Enter += new System.EventHandler(this.tb10_Enter);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(152, 20);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(209, 206);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 28;
            this.pictureBox1.TabStop = false;
            // 
            // FormTanzo03_05
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(388, 339);
            this.Controls.Add(this.pictureBox1);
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
            this.Controls.Add(this.label10);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.CmdOK);
            this.Name = "FormTanzo03_05";
            this.Text = "FormTanzo03_05";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
