using System;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.SolidWorks;
namespace TalvaTia.SolidWorks.Tanzo
{
	public partial class FormTanzo02_04 : global::System.Windows.Forms.Form {
		/// <summary>
		/// CmdEND has no DialogResult; its click handler disposes the form itself.
		/// </summary>
		global::System.Windows.Forms.Button CmdEND;
		
		/// <summary>
		/// Its DialogResult is OK, so a modal ShowDialog closes after CmdOK_Click has stored the
		/// values.
		/// </summary>
		global::System.Windows.Forms.Button CmdOK;
		
		global::System.Windows.Forms.Label label1;
		
		global::System.Windows.Forms.Label label2;
		
		global::System.Windows.Forms.Label label3;
		
		global::System.Windows.Forms.Label label4;
		
		global::System.Windows.Forms.Label label5;
		
		global::System.Windows.Forms.Label label6;
		
		global::System.Windows.Forms.Label label7;
		
		global::System.Windows.Forms.Label label8;
		
		/// <summary>
		/// tb01 to tb08 start with default dimensions, which are stored as they stand if OK is
		/// pressed without edits.
		/// </summary>
		global::System.Windows.Forms.TextBox tb01;
		
		global::System.Windows.Forms.TextBox tb02;
		
		global::System.Windows.Forms.TextBox tb03;
		
		global::System.Windows.Forms.TextBox tb04;
		
		global::System.Windows.Forms.TextBox tb05;
		
		global::System.Windows.Forms.TextBox tb06;
		
		global::System.Windows.Forms.TextBox tb07;
		
		global::System.Windows.Forms.TextBox tb08;
		
		global::System.Windows.Forms.PictureBox pictureBox1;
		
		[global::System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent() {
			global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(FormTanzo02_04));
			this.CmdEND = new global::System.Windows.Forms.Button();
			this.CmdOK = new global::System.Windows.Forms.Button();
			this.label1 = new global::System.Windows.Forms.Label();
			this.label2 = new global::System.Windows.Forms.Label();
			this.label3 = new global::System.Windows.Forms.Label();
			this.label4 = new global::System.Windows.Forms.Label();
			this.label5 = new global::System.Windows.Forms.Label();
			this.label6 = new global::System.Windows.Forms.Label();
			this.label7 = new global::System.Windows.Forms.Label();
			this.label8 = new global::System.Windows.Forms.Label();
			this.tb01 = new global::System.Windows.Forms.TextBox();
			this.tb02 = new global::System.Windows.Forms.TextBox();
			this.tb03 = new global::System.Windows.Forms.TextBox();
			this.tb04 = new global::System.Windows.Forms.TextBox();
			this.tb05 = new global::System.Windows.Forms.TextBox();
			this.tb06 = new global::System.Windows.Forms.TextBox();
			this.tb07 = new global::System.Windows.Forms.TextBox();
			this.tb08 = new global::System.Windows.Forms.TextBox();
			this.pictureBox1 = new global::System.Windows.Forms.PictureBox();
			((global::System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.SuspendLayout();
			// 
			// CmdEND
			// 
			this.CmdEND.BackColor = global::System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
			this.CmdEND.Location = new global::System.Drawing.Point(293, 271);
			this.CmdEND.Name = "CmdEND";
			this.CmdEND.Size = new global::System.Drawing.Size(83, 23);
			this.CmdEND.TabIndex = 7;
			this.CmdEND.Text = "CANCEL";
			this.CmdEND.UseVisualStyleBackColor = false;
			this.CmdEND.Click += new global::System.EventHandler(this.CmdEND_Click);
			// 
			// CmdOK
			// 
			this.CmdOK.BackColor = global::System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
			this.CmdOK.DialogResult = global::System.Windows.Forms.DialogResult.OK;
			this.CmdOK.Location = new global::System.Drawing.Point(293, 240);
			this.CmdOK.Name = "CmdOK";
			this.CmdOK.Size = new global::System.Drawing.Size(83, 23);
			this.CmdOK.TabIndex = 6;
			this.CmdOK.Text = "OK";
			this.CmdOK.UseVisualStyleBackColor = false;
			this.CmdOK.Click += new global::System.EventHandler(this.CmdOK_Click);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new global::System.Drawing.Point(12, 27);
			this.label1.Name = "label1";
			this.label1.Size = new global::System.Drawing.Size(19, 12);
			this.label1.TabIndex = 8;
			this.label1.Text = "D1";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new global::System.Drawing.Point(12, 58);
			this.label2.Name = "label2";
			this.label2.Size = new global::System.Drawing.Size(19, 12);
			this.label2.TabIndex = 9;
			this.label2.Text = "D2";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new global::System.Drawing.Point(12, 85);
			this.label3.Name = "label3";
			this.label3.Size = new global::System.Drawing.Size(19, 12);
			this.label3.TabIndex = 10;
			this.label3.Text = "D3";
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new global::System.Drawing.Point(12, 116);
			this.label4.Name = "label4";
			this.label4.Size = new global::System.Drawing.Size(19, 12);
			this.label4.TabIndex = 11;
			this.label4.Text = "D4";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new global::System.Drawing.Point(12, 147);
			this.label5.Name = "label5";
			this.label5.Size = new global::System.Drawing.Size(19, 12);
			this.label5.TabIndex = 12;
			this.label5.Text = "H1";
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new global::System.Drawing.Point(12, 178);
			this.label6.Name = "label6";
			this.label6.Size = new global::System.Drawing.Size(19, 12);
			this.label6.TabIndex = 13;
			this.label6.Text = "H2";
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new global::System.Drawing.Point(12, 209);
			this.label7.Name = "label7";
			this.label7.Size = new global::System.Drawing.Size(19, 12);
			this.label7.TabIndex = 14;
			this.label7.Text = "H3";
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Location = new global::System.Drawing.Point(12, 240);
			this.label8.Name = "label8";
			this.label8.Size = new global::System.Drawing.Size(19, 12);
			this.label8.TabIndex = 15;
			this.label8.Text = "H4";
			// 
			// tb01
			// 
			this.tb01.Location = new global::System.Drawing.Point(37, 20);
			this.tb01.Name = "tb01";
			this.tb01.Size = new global::System.Drawing.Size(69, 19);
			this.tb01.TabIndex = 18;
			this.tb01.Text = "40.00";
			this.tb01.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb01.Leave += new global::System.EventHandler(this.tb01_Leave);
			this.tb01.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb01_KeyPress);
			this.tb01.Enter += new global::System.EventHandler(this.tb01_Enter);
			// 
			// tb02
			// 
			this.tb02.Location = new global::System.Drawing.Point(37, 51);
			this.tb02.Name = "tb02";
			this.tb02.Size = new global::System.Drawing.Size(69, 19);
			this.tb02.TabIndex = 19;
			this.tb02.Text = "25.00";
			this.tb02.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb02.Leave += new global::System.EventHandler(this.tb02_Leave);
			this.tb02.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
			this.tb02.Enter += new global::System.EventHandler(this.tb02_Enter);
			// 
			// tb03
			// 
			this.tb03.Location = new global::System.Drawing.Point(37, 82);
			this.tb03.Name = "tb03";
			this.tb03.Size = new global::System.Drawing.Size(69, 19);
			this.tb03.TabIndex = 20;
			this.tb03.Text = "35.00";
			this.tb03.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb03.Leave += new global::System.EventHandler(this.tb03_Leave);
			this.tb03.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
			this.tb03.Enter += new global::System.EventHandler(this.tb03_Enter);
			// 
			// tb04
			// 
			this.tb04.Location = new global::System.Drawing.Point(37, 113);
			this.tb04.Name = "tb04";
			this.tb04.Size = new global::System.Drawing.Size(69, 19);
			this.tb04.TabIndex = 21;
			this.tb04.Text = "20.00";
			this.tb04.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb04.Leave += new global::System.EventHandler(this.tb04_Leave);
			this.tb04.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb04_KeyPress);
			this.tb04.Enter += new global::System.EventHandler(this.tb04_Enter);
			// 
			// tb05
			// 
			this.tb05.Location = new global::System.Drawing.Point(37, 144);
			this.tb05.Name = "tb05";
			this.tb05.Size = new global::System.Drawing.Size(69, 19);
			this.tb05.TabIndex = 22;
			this.tb05.Text = "50";
			this.tb05.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb05.Leave += new global::System.EventHandler(this.tb05_Leave);
			this.tb05.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb05_KeyPress);
			this.tb05.Enter += new global::System.EventHandler(this.tb05_Enter);
			// 
			// tb06
			// 
			this.tb06.Location = new global::System.Drawing.Point(37, 175);
			this.tb06.Name = "tb06";
			this.tb06.Size = new global::System.Drawing.Size(69, 19);
			this.tb06.TabIndex = 23;
			this.tb06.Text = "30";
			this.tb06.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb06.Leave += new global::System.EventHandler(this.tb06_Leave);
			this.tb06.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb06_KeyPress);
			this.tb06.Enter += new global::System.EventHandler(this.tb06_Enter);
			// 
			// tb07
			// 
			this.tb07.Location = new global::System.Drawing.Point(37, 206);
			this.tb07.Name = "tb07";
			this.tb07.Size = new global::System.Drawing.Size(69, 19);
			this.tb07.TabIndex = 24;
			this.tb07.Text = "10";
			this.tb07.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb07.Leave += new global::System.EventHandler(this.tb07_Leave);
			this.tb07.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb07_KeyPress);
			this.tb07.Enter += new global::System.EventHandler(this.tb07_Enter);
			// 
			// tb08
			// 
			this.tb08.Location = new global::System.Drawing.Point(37, 237);
			this.tb08.Name = "tb08";
			this.tb08.Size = new global::System.Drawing.Size(69, 19);
			this.tb08.TabIndex = 25;
			this.tb08.Text = "10";
			this.tb08.TextAlign = global::System.Windows.Forms.HorizontalAlignment.Right;
			this.tb08.Leave += new global::System.EventHandler(this.tb08_Leave);
			this.tb08.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(this.tb08_KeyPress);
			this.tb08.Enter += new global::System.EventHandler(this.tb08_Enter);
			// 
			// pictureBox1
			// 
			this.pictureBox1.Image = ((global::System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
			this.pictureBox1.Location = new global::System.Drawing.Point(152, 20);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new global::System.Drawing.Size(156, 214);
			this.pictureBox1.SizeMode = global::System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBox1.TabIndex = 28;
			this.pictureBox1.TabStop = false;
			// 
			// FormTanzo02_04
			// 
			this.AutoScaleDimensions = new global::System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new global::System.Drawing.Size(388, 339);
			this.Controls.Add(this.pictureBox1);
			this.Controls.Add(this.tb08);
			this.Controls.Add(this.tb07);
			this.Controls.Add(this.tb06);
			this.Controls.Add(this.tb05);
			this.Controls.Add(this.tb04);
			this.Controls.Add(this.tb03);
			this.Controls.Add(this.tb02);
			this.Controls.Add(this.tb01);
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
			this.Name = "FormTanzo02_04";
			this.Text = "FormTanzo02_04";
			((global::System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
