/*
 * A Windows Forms dialog where the user picks which fields to print, sets a print width for each,
 * and chooses whether years show in Western (西暦) or Japanese era (和号) form. Five colour-coded
 * groups pair each check box with a width text box, and each pair maps to one cell of the
 * two-dimensional settings array inside PSetArray. SetData copies PSetArray onto the screen when
 * the form loads and after a file is loaded. GetData rebuilds PSetArray from the screen when 設定 is
 * pressed and before saving. The per-group All On/All Off buttons and the File menu's Load/Save
 * work through these same paths, and both closing buttons end by disposing the form.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace TalvaTia.Print
{
    /// <summary>
    /// The screen and PSetArray are the only two copies of the settings, and every method below
    /// moves data from one to the other.
    /// </summary>
    public class FormPrintSet2 : System.Windows.Forms.Form
    {
        private System.Windows.Forms.GroupBox groupBox1;
        /// <summary>
        /// Each check box pairs with the text box of the same number, and its digits give the array
        /// cell. In group 1 the cell is one behind the number, so Chk03/tb03 is [0,2]. From group 2
        /// on, the tens digit is the first index and the ones digit the second, so Chk32/tb32 is
        /// [3,2].
        /// </summary>
        private System.Windows.Forms.CheckBox Chk03;
        private System.Windows.Forms.CheckBox Chk02;
        private System.Windows.Forms.CheckBox Chk01;
        private System.Windows.Forms.CheckBox Chk05;
        private System.Windows.Forms.CheckBox Chk04;
        private System.Windows.Forms.CheckBox Chk06;
        private System.Windows.Forms.CheckBox Chk08;
        private System.Windows.Forms.CheckBox Chk07;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.Button CmdAllOn01;
        private System.Windows.Forms.Button CmdAllOff01;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button CmdAllOff02;
        private System.Windows.Forms.Button CmdAllOn02;
        private System.Windows.Forms.CheckBox Chk14;
        private System.Windows.Forms.CheckBox Chk13;
        private System.Windows.Forms.CheckBox Chk12;
        private System.Windows.Forms.CheckBox Chk11;
        private System.Windows.Forms.CheckBox Chk10;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Button CmdAllOff03;
        private System.Windows.Forms.Button CmdAllOn03;
        private System.Windows.Forms.CheckBox Chk23;
        private System.Windows.Forms.CheckBox Chk22;
        private System.Windows.Forms.CheckBox Chk21;
        private System.Windows.Forms.CheckBox Chk20;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Button CmdAllOff04;
        private System.Windows.Forms.Button CmdAllOn04;
        private System.Windows.Forms.CheckBox Chk33;
        private System.Windows.Forms.CheckBox Chk32;
        private System.Windows.Forms.CheckBox Chk31;
        private System.Windows.Forms.CheckBox Chk30;
        private System.Windows.Forms.CheckBox Chk34;
        private System.Windows.Forms.CheckBox Chk35;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.CheckBox Chk44;
        private System.Windows.Forms.Button CmdAllOff05;
        private System.Windows.Forms.Button CmdAllOn05;
        private System.Windows.Forms.CheckBox Chk43;
        private System.Windows.Forms.CheckBox Chk42;
        private System.Windows.Forms.CheckBox Chk41;
        private System.Windows.Forms.CheckBox Chk40;
        /// <summary>
        /// The designer puts 100 or 40 in these boxes, but the Load event always runs SetData,
        /// which overwrites every box with the stored Ln value, so those defaults never stay on
        /// screen.
        /// </summary>
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.TextBox tb05;
        private System.Windows.Forms.TextBox tb04;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.TextBox tb08;
        private System.Windows.Forms.TextBox tb07;
        private System.Windows.Forms.TextBox tb06;
        private System.Windows.Forms.TextBox tb14;
        private System.Windows.Forms.TextBox tb13;
        private System.Windows.Forms.TextBox tb12;
        private System.Windows.Forms.TextBox tb11;
        private System.Windows.Forms.TextBox tb10;
        private System.Windows.Forms.TextBox tb23;
        private System.Windows.Forms.TextBox tb22;
        private System.Windows.Forms.TextBox tb21;
        private System.Windows.Forms.TextBox tb20;
        private System.Windows.Forms.TextBox tb30;
        private System.Windows.Forms.TextBox tb35;
        private System.Windows.Forms.TextBox tb34;
        private System.Windows.Forms.TextBox tb33;
        private System.Windows.Forms.TextBox tb32;
        private System.Windows.Forms.TextBox tb31;
        private System.Windows.Forms.TextBox tb44;
        private System.Windows.Forms.TextBox tb43;
        private System.Windows.Forms.TextBox tb42;
        private System.Windows.Forms.TextBox tb41;
        private System.Windows.Forms.TextBox tb40;
        /// <summary>
        /// The File menu has only Load and Save, and both share one file filter for the PrnINI3
        /// extension.
        /// </summary>
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem MenuFile;
        private System.Windows.Forms.ToolStripMenuItem MenuLoad;
        private System.Windows.Forms.ToolStripMenuItem MenuSave;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.CheckBox Chk15;
        private System.Windows.Forms.TextBox tb15;
        private System.Windows.Forms.GroupBox groupBox6;
        /// <summary>
        /// The two radio buttons share groupBox6, so exactly one is checked at a time; GetData maps
        /// 和号 to SwYear 1, and SetData maps SwYear 0 to 西暦.
        /// </summary>
        private System.Windows.Forms.RadioButton rbWago;
        private System.Windows.Forms.RadioButton rbSeireki;

        /// <summary>
        /// The field is public, so a caller can fill it before the form is shown and read it back
        /// later; FormPrintSet2_Load reads it into the controls, and GetData refills it.
        /// </summary>
        public ClsSetPrint3Array PSetArray = new ClsSetPrint3Array();

        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public FormPrintSet2()
        {
            // Windows フォーム デザイナ サポートに必要です。
            InitializeComponent();
        }

        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only on an explicit Dispose, not from a
            // finalizer, and the base Form then releases the controls.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.tb08 = new System.Windows.Forms.TextBox();
            this.tb07 = new System.Windows.Forms.TextBox();
            this.tb06 = new System.Windows.Forms.TextBox();
            this.tb05 = new System.Windows.Forms.TextBox();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.CmdAllOff01 = new System.Windows.Forms.Button();
            this.CmdAllOn01 = new System.Windows.Forms.Button();
            this.Chk08 = new System.Windows.Forms.CheckBox();
            this.Chk07 = new System.Windows.Forms.CheckBox();
            this.Chk06 = new System.Windows.Forms.CheckBox();
            this.Chk05 = new System.Windows.Forms.CheckBox();
            this.Chk04 = new System.Windows.Forms.CheckBox();
            this.Chk03 = new System.Windows.Forms.CheckBox();
            this.Chk02 = new System.Windows.Forms.CheckBox();
            this.Chk01 = new System.Windows.Forms.CheckBox();
            this.CmdOK = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.tb15 = new System.Windows.Forms.TextBox();
            this.Chk15 = new System.Windows.Forms.CheckBox();
            this.tb14 = new System.Windows.Forms.TextBox();
            this.tb13 = new System.Windows.Forms.TextBox();
            this.tb12 = new System.Windows.Forms.TextBox();
            this.tb11 = new System.Windows.Forms.TextBox();
            this.tb10 = new System.Windows.Forms.TextBox();
            this.CmdAllOff02 = new System.Windows.Forms.Button();
            this.CmdAllOn02 = new System.Windows.Forms.Button();
            this.Chk14 = new System.Windows.Forms.CheckBox();
            this.Chk13 = new System.Windows.Forms.CheckBox();
            this.Chk12 = new System.Windows.Forms.CheckBox();
            this.Chk11 = new System.Windows.Forms.CheckBox();
            this.Chk10 = new System.Windows.Forms.CheckBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.tb23 = new System.Windows.Forms.TextBox();
            this.tb22 = new System.Windows.Forms.TextBox();
            this.tb21 = new System.Windows.Forms.TextBox();
            this.tb20 = new System.Windows.Forms.TextBox();
            this.CmdAllOff03 = new System.Windows.Forms.Button();
            this.CmdAllOn03 = new System.Windows.Forms.Button();
            this.Chk23 = new System.Windows.Forms.CheckBox();
            this.Chk22 = new System.Windows.Forms.CheckBox();
            this.Chk21 = new System.Windows.Forms.CheckBox();
            this.Chk20 = new System.Windows.Forms.CheckBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.tb35 = new System.Windows.Forms.TextBox();
            this.tb34 = new System.Windows.Forms.TextBox();
            this.tb33 = new System.Windows.Forms.TextBox();
            this.tb32 = new System.Windows.Forms.TextBox();
            this.tb31 = new System.Windows.Forms.TextBox();
            this.tb30 = new System.Windows.Forms.TextBox();
            this.Chk35 = new System.Windows.Forms.CheckBox();
            this.Chk34 = new System.Windows.Forms.CheckBox();
            this.CmdAllOff04 = new System.Windows.Forms.Button();
            this.CmdAllOn04 = new System.Windows.Forms.Button();
            this.Chk33 = new System.Windows.Forms.CheckBox();
            this.Chk32 = new System.Windows.Forms.CheckBox();
            this.Chk31 = new System.Windows.Forms.CheckBox();
            this.Chk30 = new System.Windows.Forms.CheckBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.tb44 = new System.Windows.Forms.TextBox();
            this.tb43 = new System.Windows.Forms.TextBox();
            this.tb42 = new System.Windows.Forms.TextBox();
            this.tb41 = new System.Windows.Forms.TextBox();
            this.tb40 = new System.Windows.Forms.TextBox();
            this.Chk44 = new System.Windows.Forms.CheckBox();
            this.CmdAllOff05 = new System.Windows.Forms.Button();
            this.CmdAllOn05 = new System.Windows.Forms.Button();
            this.Chk43 = new System.Windows.Forms.CheckBox();
            this.Chk42 = new System.Windows.Forms.CheckBox();
            this.Chk41 = new System.Windows.Forms.CheckBox();
            this.Chk40 = new System.Windows.Forms.CheckBox();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.MenuFile = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuLoad = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSave = new System.Windows.Forms.ToolStripMenuItem();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.rbWago = new System.Windows.Forms.RadioButton();
            this.rbSeireki = new System.Windows.Forms.RadioButton();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.SuspendLayout();
            // groupBox1
            this.groupBox1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.groupBox1.Controls.Add(this.tb08);
            this.groupBox1.Controls.Add(this.tb07);
            this.groupBox1.Controls.Add(this.tb06);
            this.groupBox1.Controls.Add(this.tb05);
            this.groupBox1.Controls.Add(this.tb04);
            this.groupBox1.Controls.Add(this.tb03);
            this.groupBox1.Controls.Add(this.tb02);
            this.groupBox1.Controls.Add(this.tb01);
            this.groupBox1.Controls.Add(this.CmdAllOff01);
            this.groupBox1.Controls.Add(this.CmdAllOn01);
            this.groupBox1.Controls.Add(this.Chk08);
            this.groupBox1.Controls.Add(this.Chk07);
            this.groupBox1.Controls.Add(this.Chk06);
            this.groupBox1.Controls.Add(this.Chk05);
            this.groupBox1.Controls.Add(this.Chk04);
            this.groupBox1.Controls.Add(this.Chk03);
            this.groupBox1.Controls.Add(this.Chk02);
            this.groupBox1.Controls.Add(this.Chk01);
            this.groupBox1.Location = new System.Drawing.Point(11, 42);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(144, 253);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "名前";
            // tb08
            this.tb08.Location = new System.Drawing.Point(88, 170);
            this.tb08.Name = "tb08";
            this.tb08.Size = new System.Drawing.Size(45, 19);
            this.tb08.TabIndex = 17;
            this.tb08.Text = "100";
            // tb07
            this.tb07.Location = new System.Drawing.Point(88, 148);
            this.tb07.Name = "tb07";
            this.tb07.Size = new System.Drawing.Size(45, 19);
            this.tb07.TabIndex = 16;
            this.tb07.Text = "100";
            // tb06
            this.tb06.Location = new System.Drawing.Point(88, 125);
            this.tb06.Name = "tb06";
            this.tb06.Size = new System.Drawing.Size(45, 19);
            this.tb06.TabIndex = 15;
            this.tb06.Text = "40";
            // tb05
            this.tb05.Location = new System.Drawing.Point(88, 103);
            this.tb05.Name = "tb05";
            this.tb05.Size = new System.Drawing.Size(45, 19);
            this.tb05.TabIndex = 14;
            this.tb05.Text = "100";
            // tb04
            this.tb04.Location = new System.Drawing.Point(88, 81);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(45, 19);
            this.tb04.TabIndex = 13;
            this.tb04.Text = "40";
            // tb03
            this.tb03.Location = new System.Drawing.Point(88, 60);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(45, 19);
            this.tb03.TabIndex = 12;
            this.tb03.Text = "100";
            // tb02
            this.tb02.Location = new System.Drawing.Point(88, 37);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(45, 19);
            this.tb02.TabIndex = 11;
            this.tb02.Text = "100";
            // tb01
            this.tb01.Location = new System.Drawing.Point(88, 15);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(45, 19);
            this.tb01.TabIndex = 10;
            this.tb01.Text = "100";
            // CmdAllOff01
            this.CmdAllOff01.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAllOff01.Location = new System.Drawing.Point(34, 222);
            this.CmdAllOff01.Name = "CmdAllOff01";
            this.CmdAllOff01.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOff01.TabIndex = 9;
            this.CmdAllOff01.Text = "All Off";
            this.CmdAllOff01.UseVisualStyleBackColor = false;
            this.CmdAllOff01.Click += new System.EventHandler(this.CmdAllOff01_Click);
            // CmdAllOn01
            this.CmdAllOn01.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdAllOn01.Location = new System.Drawing.Point(34, 194);
            this.CmdAllOn01.Name = "CmdAllOn01";
            this.CmdAllOn01.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOn01.TabIndex = 8;
            this.CmdAllOn01.Text = "All On";
            this.CmdAllOn01.UseVisualStyleBackColor = false;
            this.CmdAllOn01.Click += new System.EventHandler(this.CmdAllOn01_Click);
            // Chk08
            this.Chk08.AutoSize = true;
            this.Chk08.Location = new System.Drawing.Point(6, 172);
            this.Chk08.Name = "Chk08";
            this.Chk08.Size = new System.Drawing.Size(72, 16);
            this.Chk08.TabIndex = 7;
            this.Chk08.Text = "TEL 携帯";
            this.Chk08.UseVisualStyleBackColor = true;
            // Chk07
            this.Chk07.AutoSize = true;
            this.Chk07.Location = new System.Drawing.Point(6, 150);
            this.Chk07.Name = "Chk07";
            this.Chk07.Size = new System.Drawing.Size(44, 16);
            this.Chk07.TabIndex = 6;
            this.Chk07.Text = "TEL";
            this.Chk07.UseVisualStyleBackColor = true;
            // Chk06
            this.Chk06.AutoSize = true;
            this.Chk06.Location = new System.Drawing.Point(6, 128);
            this.Chk06.Name = "Chk06";
            this.Chk06.Size = new System.Drawing.Size(48, 16);
            this.Chk06.TabIndex = 5;
            this.Chk06.Text = "年齢";
            this.Chk06.UseVisualStyleBackColor = true;
            // Chk05
            this.Chk05.AutoSize = true;
            this.Chk05.Location = new System.Drawing.Point(6, 106);
            this.Chk05.Name = "Chk05";
            this.Chk05.Size = new System.Drawing.Size(72, 16);
            this.Chk05.TabIndex = 4;
            this.Chk05.Text = "生年月日";
            this.Chk05.UseVisualStyleBackColor = true;
            // Chk04
            this.Chk04.AutoSize = true;
            this.Chk04.Location = new System.Drawing.Point(6, 84);
            this.Chk04.Name = "Chk04";
            this.Chk04.Size = new System.Drawing.Size(48, 16);
            this.Chk04.TabIndex = 3;
            this.Chk04.Text = "性別";
            this.Chk04.UseVisualStyleBackColor = true;
            // Chk03
            this.Chk03.AutoSize = true;
            this.Chk03.Location = new System.Drawing.Point(6, 62);
            this.Chk03.Name = "Chk03";
            this.Chk03.Size = new System.Drawing.Size(80, 16);
            this.Chk03.TabIndex = 2;
            this.Chk03.Text = "名前　漢字";
            this.Chk03.UseVisualStyleBackColor = true;
            // Chk02
            this.Chk02.AutoSize = true;
            this.Chk02.Location = new System.Drawing.Point(6, 40);
            this.Chk02.Name = "Chk02";
            this.Chk02.Size = new System.Drawing.Size(75, 16);
            this.Chk02.TabIndex = 1;
            this.Chk02.Text = "名前　カナ";
            this.Chk02.UseVisualStyleBackColor = true;
            // Chk01
            this.Chk01.AutoSize = true;
            this.Chk01.Location = new System.Drawing.Point(6, 18);
            this.Chk01.Name = "Chk01";
            this.Chk01.Size = new System.Drawing.Size(53, 16);
            this.Chk01.TabIndex = 0;
            this.Chk01.Text = "ID No";
            this.Chk01.UseVisualStyleBackColor = true;
            // CmdOK
            this.CmdOK.BackColor = System.Drawing.Color.Lime;
            this.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CmdOK.Location = new System.Drawing.Point(700, 301);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(75, 35);
            this.CmdOK.TabIndex = 1;
            this.CmdOK.Text = "設定";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // CmdEND
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdEND.Location = new System.Drawing.Point(619, 301);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 35);
            this.CmdEND.TabIndex = 2;
            this.CmdEND.Text = "キャンセル";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // groupBox2
            this.groupBox2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.groupBox2.Controls.Add(this.tb15);
            this.groupBox2.Controls.Add(this.Chk15);
            this.groupBox2.Controls.Add(this.tb14);
            this.groupBox2.Controls.Add(this.tb13);
            this.groupBox2.Controls.Add(this.tb12);
            this.groupBox2.Controls.Add(this.tb11);
            this.groupBox2.Controls.Add(this.tb10);
            this.groupBox2.Controls.Add(this.CmdAllOff02);
            this.groupBox2.Controls.Add(this.CmdAllOn02);
            this.groupBox2.Controls.Add(this.Chk14);
            this.groupBox2.Controls.Add(this.Chk13);
            this.groupBox2.Controls.Add(this.Chk12);
            this.groupBox2.Controls.Add(this.Chk11);
            this.groupBox2.Controls.Add(this.Chk10);
            this.groupBox2.Location = new System.Drawing.Point(161, 42);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(129, 253);
            this.groupBox2.TabIndex = 10;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "住所";
            // tb15
            this.tb15.Location = new System.Drawing.Point(75, 125);
            this.tb15.Name = "tb15";
            this.tb15.Size = new System.Drawing.Size(45, 19);
            this.tb15.TabIndex = 17;
            this.tb15.Text = "100";
            // Chk15
            this.Chk15.AutoSize = true;
            this.Chk15.Location = new System.Drawing.Point(6, 128);
            this.Chk15.Name = "Chk15";
            this.Chk15.Size = new System.Drawing.Size(70, 16);
            this.Chk15.TabIndex = 16;
            this.Chk15.Text = "メールアド";
            this.Chk15.UseVisualStyleBackColor = true;
            // tb14
            this.tb14.Location = new System.Drawing.Point(75, 103);
            this.tb14.Name = "tb14";
            this.tb14.Size = new System.Drawing.Size(45, 19);
            this.tb14.TabIndex = 15;
            this.tb14.Text = "100";
            // tb13
            this.tb13.Location = new System.Drawing.Point(75, 81);
            this.tb13.Name = "tb13";
            this.tb13.Size = new System.Drawing.Size(45, 19);
            this.tb13.TabIndex = 14;
            this.tb13.Text = "100";
            // tb12
            this.tb12.Location = new System.Drawing.Point(75, 59);
            this.tb12.Name = "tb12";
            this.tb12.Size = new System.Drawing.Size(45, 19);
            this.tb12.TabIndex = 13;
            this.tb12.Text = "100";
            // tb11
            this.tb11.Location = new System.Drawing.Point(75, 37);
            this.tb11.Name = "tb11";
            this.tb11.Size = new System.Drawing.Size(45, 19);
            this.tb11.TabIndex = 12;
            this.tb11.Text = "100";
            // tb10
            this.tb10.Location = new System.Drawing.Point(75, 15);
            this.tb10.Name = "tb10";
            this.tb10.Size = new System.Drawing.Size(45, 19);
            this.tb10.TabIndex = 11;
            this.tb10.Text = "100";
            // CmdAllOff02
            this.CmdAllOff02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAllOff02.Location = new System.Drawing.Point(34, 222);
            this.CmdAllOff02.Name = "CmdAllOff02";
            this.CmdAllOff02.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOff02.TabIndex = 9;
            this.CmdAllOff02.Text = "All Off";
            this.CmdAllOff02.UseVisualStyleBackColor = false;
            this.CmdAllOff02.Click += new System.EventHandler(this.CmdAllOff02_Click);
            // CmdAllOn02
            this.CmdAllOn02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdAllOn02.Location = new System.Drawing.Point(34, 194);
            this.CmdAllOn02.Name = "CmdAllOn02";
            this.CmdAllOn02.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOn02.TabIndex = 8;
            this.CmdAllOn02.Text = "All On";
            this.CmdAllOn02.UseVisualStyleBackColor = false;
            this.CmdAllOn02.Click += new System.EventHandler(this.CmdAllOn02_Click);
            // Chk14
            this.Chk14.AutoSize = true;
            this.Chk14.Location = new System.Drawing.Point(6, 106);
            this.Chk14.Name = "Chk14";
            this.Chk14.Size = new System.Drawing.Size(48, 16);
            this.Chk14.TabIndex = 4;
            this.Chk14.Text = "住所";
            this.Chk14.UseVisualStyleBackColor = true;
            // Chk13
            this.Chk13.AutoSize = true;
            this.Chk13.Location = new System.Drawing.Point(6, 84);
            this.Chk13.Name = "Chk13";
            this.Chk13.Size = new System.Drawing.Size(48, 16);
            this.Chk13.TabIndex = 3;
            this.Chk13.Text = "町村";
            this.Chk13.UseVisualStyleBackColor = true;
            // Chk12
            this.Chk12.AutoSize = true;
            this.Chk12.Location = new System.Drawing.Point(6, 62);
            this.Chk12.Name = "Chk12";
            this.Chk12.Size = new System.Drawing.Size(36, 16);
            this.Chk12.TabIndex = 2;
            this.Chk12.Text = "市";
            this.Chk12.UseVisualStyleBackColor = true;
            // Chk11
            this.Chk11.AutoSize = true;
            this.Chk11.Location = new System.Drawing.Point(6, 40);
            this.Chk11.Name = "Chk11";
            this.Chk11.Size = new System.Drawing.Size(72, 16);
            this.Chk11.TabIndex = 1;
            this.Chk11.Text = "都道府県";
            this.Chk11.UseVisualStyleBackColor = true;
            // Chk10
            this.Chk10.AutoSize = true;
            this.Chk10.Location = new System.Drawing.Point(6, 18);
            this.Chk10.Name = "Chk10";
            this.Chk10.Size = new System.Drawing.Size(72, 16);
            this.Chk10.TabIndex = 0;
            this.Chk10.Text = "郵便番号";
            this.Chk10.UseVisualStyleBackColor = true;
            // groupBox3
            this.groupBox3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.groupBox3.Controls.Add(this.tb23);
            this.groupBox3.Controls.Add(this.tb22);
            this.groupBox3.Controls.Add(this.tb21);
            this.groupBox3.Controls.Add(this.tb20);
            this.groupBox3.Controls.Add(this.CmdAllOff03);
            this.groupBox3.Controls.Add(this.CmdAllOn03);
            this.groupBox3.Controls.Add(this.Chk23);
            this.groupBox3.Controls.Add(this.Chk22);
            this.groupBox3.Controls.Add(this.Chk21);
            this.groupBox3.Controls.Add(this.Chk20);
            this.groupBox3.Location = new System.Drawing.Point(296, 42);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(152, 253);
            this.groupBox3.TabIndex = 11;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "家族など";
            // tb23
            this.tb23.Location = new System.Drawing.Point(97, 81);
            this.tb23.Name = "tb23";
            this.tb23.Size = new System.Drawing.Size(45, 19);
            this.tb23.TabIndex = 22;
            this.tb23.Text = "100";
            // tb22
            this.tb22.Location = new System.Drawing.Point(97, 59);
            this.tb22.Name = "tb22";
            this.tb22.Size = new System.Drawing.Size(45, 19);
            this.tb22.TabIndex = 21;
            this.tb22.Text = "40";
            // tb21
            this.tb21.Location = new System.Drawing.Point(97, 37);
            this.tb21.Name = "tb21";
            this.tb21.Size = new System.Drawing.Size(45, 19);
            this.tb21.TabIndex = 20;
            this.tb21.Text = "40";
            // tb20
            this.tb20.Location = new System.Drawing.Point(97, 15);
            this.tb20.Name = "tb20";
            this.tb20.Size = new System.Drawing.Size(45, 19);
            this.tb20.TabIndex = 19;
            this.tb20.Text = "40";
            // CmdAllOff03
            this.CmdAllOff03.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAllOff03.Location = new System.Drawing.Point(34, 222);
            this.CmdAllOff03.Name = "CmdAllOff03";
            this.CmdAllOff03.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOff03.TabIndex = 9;
            this.CmdAllOff03.Text = "All Off";
            this.CmdAllOff03.UseVisualStyleBackColor = false;
            this.CmdAllOff03.Click += new System.EventHandler(this.CmdAllOff03_Click);
            // CmdAllOn03
            this.CmdAllOn03.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdAllOn03.Location = new System.Drawing.Point(34, 194);
            this.CmdAllOn03.Name = "CmdAllOn03";
            this.CmdAllOn03.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOn03.TabIndex = 8;
            this.CmdAllOn03.Text = "All On";
            this.CmdAllOn03.UseVisualStyleBackColor = false;
            this.CmdAllOn03.Click += new System.EventHandler(this.CmdAllOn03_Click);
            // Chk23
            this.Chk23.AutoSize = true;
            this.Chk23.Location = new System.Drawing.Point(6, 84);
            this.Chk23.Name = "Chk23";
            this.Chk23.Size = new System.Drawing.Size(55, 16);
            this.Chk23.TabIndex = 3;
            this.Chk23.Text = "その他";
            this.Chk23.UseVisualStyleBackColor = true;
            // Chk22
            this.Chk22.AutoSize = true;
            this.Chk22.Location = new System.Drawing.Point(6, 62);
            this.Chk22.Name = "Chk22";
            this.Chk22.Size = new System.Drawing.Size(72, 16);
            this.Chk22.TabIndex = 2;
            this.Chk22.Text = "通勤時間";
            this.Chk22.UseVisualStyleBackColor = true;
            // Chk21
            this.Chk21.AutoSize = true;
            this.Chk21.Location = new System.Drawing.Point(6, 40);
            this.Chk21.Name = "Chk21";
            this.Chk21.Size = new System.Drawing.Size(72, 16);
            this.Chk21.TabIndex = 1;
            this.Chk21.Text = "扶養家族";
            this.Chk21.UseVisualStyleBackColor = true;
            // Chk20
            this.Chk20.AutoSize = true;
            this.Chk20.Location = new System.Drawing.Point(6, 18);
            this.Chk20.Name = "Chk20";
            this.Chk20.Size = new System.Drawing.Size(94, 16);
            this.Chk20.TabIndex = 0;
            this.Chk20.Text = "配偶者の有無";
            this.Chk20.UseVisualStyleBackColor = true;
            // groupBox4
            this.groupBox4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.groupBox4.Controls.Add(this.tb35);
            this.groupBox4.Controls.Add(this.tb34);
            this.groupBox4.Controls.Add(this.tb33);
            this.groupBox4.Controls.Add(this.tb32);
            this.groupBox4.Controls.Add(this.tb31);
            this.groupBox4.Controls.Add(this.tb30);
            this.groupBox4.Controls.Add(this.Chk35);
            this.groupBox4.Controls.Add(this.Chk34);
            this.groupBox4.Controls.Add(this.CmdAllOff04);
            this.groupBox4.Controls.Add(this.CmdAllOn04);
            this.groupBox4.Controls.Add(this.Chk33);
            this.groupBox4.Controls.Add(this.Chk32);
            this.groupBox4.Controls.Add(this.Chk31);
            this.groupBox4.Controls.Add(this.Chk30);
            this.groupBox4.Location = new System.Drawing.Point(454, 42);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(176, 253);
            this.groupBox4.TabIndex = 12;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "資格など";
            // tb35
            this.tb35.Location = new System.Drawing.Point(124, 125);
            this.tb35.Name = "tb35";
            this.tb35.Size = new System.Drawing.Size(45, 19);
            this.tb35.TabIndex = 28;
            this.tb35.Text = "100";
            // tb34
            this.tb34.Location = new System.Drawing.Point(124, 103);
            this.tb34.Name = "tb34";
            this.tb34.Size = new System.Drawing.Size(45, 19);
            this.tb34.TabIndex = 27;
            this.tb34.Text = "100";
            // tb33
            this.tb33.Location = new System.Drawing.Point(124, 81);
            this.tb33.Name = "tb33";
            this.tb33.Size = new System.Drawing.Size(45, 19);
            this.tb33.TabIndex = 26;
            this.tb33.Text = "100";
            // tb32
            this.tb32.Location = new System.Drawing.Point(124, 59);
            this.tb32.Name = "tb32";
            this.tb32.Size = new System.Drawing.Size(45, 19);
            this.tb32.TabIndex = 25;
            this.tb32.Text = "100";
            // tb31
            this.tb31.Location = new System.Drawing.Point(124, 37);
            this.tb31.Name = "tb31";
            this.tb31.Size = new System.Drawing.Size(45, 19);
            this.tb31.TabIndex = 24;
            this.tb31.Text = "100";
            // tb30
            this.tb30.Location = new System.Drawing.Point(124, 15);
            this.tb30.Name = "tb30";
            this.tb30.Size = new System.Drawing.Size(45, 19);
            this.tb30.TabIndex = 23;
            this.tb30.Text = "100";
            // Chk35
            this.Chk35.AutoSize = true;
            this.Chk35.Location = new System.Drawing.Point(6, 128);
            this.Chk35.Name = "Chk35";
            this.Chk35.Size = new System.Drawing.Size(122, 16);
            this.Chk35.TabIndex = 11;
            this.Chk35.Text = "スポーツ文化活動歴";
            this.Chk35.UseVisualStyleBackColor = true;
            // Chk34
            this.Chk34.AutoSize = true;
            this.Chk34.Location = new System.Drawing.Point(6, 106);
            this.Chk34.Name = "Chk34";
            this.Chk34.Size = new System.Drawing.Size(72, 16);
            this.Chk34.TabIndex = 10;
            this.Chk34.Text = "健康状態";
            this.Chk34.UseVisualStyleBackColor = true;
            // CmdAllOff04
            this.CmdAllOff04.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAllOff04.Location = new System.Drawing.Point(68, 222);
            this.CmdAllOff04.Name = "CmdAllOff04";
            this.CmdAllOff04.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOff04.TabIndex = 9;
            this.CmdAllOff04.Text = "All Off";
            this.CmdAllOff04.UseVisualStyleBackColor = false;
            this.CmdAllOff04.Click += new System.EventHandler(this.CmdAllOff04_Click);
            // CmdAllOn04
            this.CmdAllOn04.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdAllOn04.Location = new System.Drawing.Point(67, 191);
            this.CmdAllOn04.Name = "CmdAllOn04";
            this.CmdAllOn04.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOn04.TabIndex = 8;
            this.CmdAllOn04.Text = "All On";
            this.CmdAllOn04.UseVisualStyleBackColor = false;
            this.CmdAllOn04.Click += new System.EventHandler(this.CmdAllOn04_Click);
            // Chk33
            this.Chk33.AutoSize = true;
            this.Chk33.Location = new System.Drawing.Point(6, 84);
            this.Chk33.Name = "Chk33";
            this.Chk33.Size = new System.Drawing.Size(78, 16);
            this.Chk33.TabIndex = 3;
            this.Chk33.Text = "趣味/特技";
            this.Chk33.UseVisualStyleBackColor = true;
            // Chk32
            this.Chk32.AutoSize = true;
            this.Chk32.Location = new System.Drawing.Point(6, 62);
            this.Chk32.Name = "Chk32";
            this.Chk32.Size = new System.Drawing.Size(48, 16);
            this.Chk32.TabIndex = 2;
            this.Chk32.Text = "職歴";
            this.Chk32.UseVisualStyleBackColor = true;
            // Chk31
            this.Chk31.AutoSize = true;
            this.Chk31.Location = new System.Drawing.Point(6, 40);
            this.Chk31.Name = "Chk31";
            this.Chk31.Size = new System.Drawing.Size(72, 16);
            this.Chk31.TabIndex = 1;
            this.Chk31.Text = "最終学歴";
            this.Chk31.UseVisualStyleBackColor = true;
            // Chk30
            this.Chk30.AutoSize = true;
            this.Chk30.Location = new System.Drawing.Point(6, 18);
            this.Chk30.Name = "Chk30";
            this.Chk30.Size = new System.Drawing.Size(78, 16);
            this.Chk30.TabIndex = 0;
            this.Chk30.Text = "免許/資格";
            this.Chk30.UseVisualStyleBackColor = true;
            // groupBox5
            this.groupBox5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.groupBox5.Controls.Add(this.tb44);
            this.groupBox5.Controls.Add(this.tb43);
            this.groupBox5.Controls.Add(this.tb42);
            this.groupBox5.Controls.Add(this.tb41);
            this.groupBox5.Controls.Add(this.tb40);
            this.groupBox5.Controls.Add(this.Chk44);
            this.groupBox5.Controls.Add(this.CmdAllOff05);
            this.groupBox5.Controls.Add(this.CmdAllOn05);
            this.groupBox5.Controls.Add(this.Chk43);
            this.groupBox5.Controls.Add(this.Chk42);
            this.groupBox5.Controls.Add(this.Chk41);
            this.groupBox5.Controls.Add(this.Chk40);
            this.groupBox5.Location = new System.Drawing.Point(636, 42);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(139, 253);
            this.groupBox5.TabIndex = 13;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "職務関係";
            // tb44
            this.tb44.Location = new System.Drawing.Point(84, 103);
            this.tb44.Name = "tb44";
            this.tb44.Size = new System.Drawing.Size(45, 19);
            this.tb44.TabIndex = 33;
            this.tb44.Text = "100";
            // tb43
            this.tb43.Location = new System.Drawing.Point(84, 81);
            this.tb43.Name = "tb43";
            this.tb43.Size = new System.Drawing.Size(45, 19);
            this.tb43.TabIndex = 32;
            this.tb43.Text = "100";
            // tb42
            this.tb42.Location = new System.Drawing.Point(84, 60);
            this.tb42.Name = "tb42";
            this.tb42.Size = new System.Drawing.Size(45, 19);
            this.tb42.TabIndex = 31;
            this.tb42.Text = "100";
            // tb41
            this.tb41.Location = new System.Drawing.Point(84, 37);
            this.tb41.Name = "tb41";
            this.tb41.Size = new System.Drawing.Size(45, 19);
            this.tb41.TabIndex = 30;
            this.tb41.Text = "100";
            // tb40
            this.tb40.Location = new System.Drawing.Point(84, 15);
            this.tb40.Name = "tb40";
            this.tb40.Size = new System.Drawing.Size(45, 19);
            this.tb40.TabIndex = 29;
            this.tb40.Text = "100";
            // Chk44
            this.Chk44.AutoSize = true;
            this.Chk44.Location = new System.Drawing.Point(6, 106);
            this.Chk44.Name = "Chk44";
            this.Chk44.Size = new System.Drawing.Size(60, 16);
            this.Chk44.TabIndex = 10;
            this.Chk44.Text = "退社日";
            this.Chk44.UseVisualStyleBackColor = true;
            // CmdAllOff05
            this.CmdAllOff05.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAllOff05.Location = new System.Drawing.Point(29, 222);
            this.CmdAllOff05.Name = "CmdAllOff05";
            this.CmdAllOff05.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOff05.TabIndex = 9;
            this.CmdAllOff05.Text = "All Off";
            this.CmdAllOff05.UseVisualStyleBackColor = false;
            this.CmdAllOff05.Click += new System.EventHandler(this.CmdAllOff05_Click);
            // CmdAllOn05
            this.CmdAllOn05.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdAllOn05.Location = new System.Drawing.Point(29, 191);
            this.CmdAllOn05.Name = "CmdAllOn05";
            this.CmdAllOn05.Size = new System.Drawing.Size(61, 25);
            this.CmdAllOn05.TabIndex = 8;
            this.CmdAllOn05.Text = "All On";
            this.CmdAllOn05.UseVisualStyleBackColor = false;
            this.CmdAllOn05.Click += new System.EventHandler(this.CmdAllOn05_Click);
            // Chk43
            this.Chk43.AutoSize = true;
            this.Chk43.Location = new System.Drawing.Point(6, 84);
            this.Chk43.Name = "Chk43";
            this.Chk43.Size = new System.Drawing.Size(60, 16);
            this.Chk43.TabIndex = 3;
            this.Chk43.Text = "入社日";
            this.Chk43.UseVisualStyleBackColor = true;
            // Chk42
            this.Chk42.AutoSize = true;
            this.Chk42.Location = new System.Drawing.Point(6, 62);
            this.Chk42.Name = "Chk42";
            this.Chk42.Size = new System.Drawing.Size(48, 16);
            this.Chk42.TabIndex = 2;
            this.Chk42.Text = "職種";
            this.Chk42.UseVisualStyleBackColor = true;
            // Chk41
            this.Chk41.AutoSize = true;
            this.Chk41.Location = new System.Drawing.Point(6, 40);
            this.Chk41.Name = "Chk41";
            this.Chk41.Size = new System.Drawing.Size(72, 16);
            this.Chk41.TabIndex = 1;
            this.Chk41.Text = "管理職名";
            this.Chk41.UseVisualStyleBackColor = true;
            // Chk40
            this.Chk40.AutoSize = true;
            this.Chk40.Location = new System.Drawing.Point(6, 18);
            this.Chk40.Name = "Chk40";
            this.Chk40.Size = new System.Drawing.Size(72, 16);
            this.Chk40.TabIndex = 0;
            this.Chk40.Text = "所属部署";
            this.Chk40.UseVisualStyleBackColor = true;
            // menuStrip1
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuFile});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(787, 24);
            this.menuStrip1.TabIndex = 14;
            this.menuStrip1.Text = "menuStrip1";
            // MenuFile
            this.MenuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuLoad,
            this.MenuSave});
            this.MenuFile.Name = "MenuFile";
            this.MenuFile.Size = new System.Drawing.Size(36, 20);
            this.MenuFile.Text = "File";
            // MenuLoad
            this.MenuLoad.Name = "MenuLoad";
            this.MenuLoad.Size = new System.Drawing.Size(95, 22);
            this.MenuLoad.Text = "Load";
            this.MenuLoad.Click += new System.EventHandler(this.MenuLoad_Click);
            // MenuSave
            this.MenuSave.Name = "MenuSave";
            this.MenuSave.Size = new System.Drawing.Size(95, 22);
            this.MenuSave.Text = "Save";
            this.MenuSave.Click += new System.EventHandler(this.MenuSave_Click);
            // openFileDialog1
            this.openFileDialog1.FileName = "openFileDialog1";
            // groupBox6
            this.groupBox6.Controls.Add(this.rbWago);
            this.groupBox6.Controls.Add(this.rbSeireki);
            this.groupBox6.Location = new System.Drawing.Point(19, 301);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(170, 46);
            this.groupBox6.TabIndex = 15;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "年号の設定";
            // rbWago
            this.rbWago.AutoSize = true;
            this.rbWago.Location = new System.Drawing.Point(83, 19);
            this.rbWago.Name = "rbWago";
            this.rbWago.Size = new System.Drawing.Size(71, 16);
            this.rbWago.TabIndex = 1;
            this.rbWago.Text = "和号表示";
            this.rbWago.UseVisualStyleBackColor = true;
            // rbSeireki
            this.rbSeireki.AutoSize = true;
            this.rbSeireki.Checked = true;
            this.rbSeireki.Location = new System.Drawing.Point(6, 18);
            this.rbSeireki.Name = "rbSeireki";
            this.rbSeireki.Size = new System.Drawing.Size(71, 16);
            this.rbSeireki.TabIndex = 0;
            this.rbSeireki.TabStop = true;
            this.rbSeireki.Text = "西暦表示";
            this.rbSeireki.UseVisualStyleBackColor = true;
            // FormPrintSet2
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(787, 348);
            this.Controls.Add(this.groupBox6);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "FormPrintSet2";
            this.Text = "FormPrintSet2";
            this.Load += new System.EventHandler(this.FormPrintSet2_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// The form fills its controls from PSetArray at this point, so PSetArray must already hold
        /// the wanted settings before the form is shown.
        /// </summary>
        private void FormPrintSet2_Load(object sender, System.EventArgs e)
        {
            SetData();
        }

        /// <summary>
        /// No GetData call here, so screen edits are dropped. PSetArray still holds whatever the
        /// last GetData wrote, including one made by Save from the File menu.
        /// </summary>
        private void CmdEND_Click(object sender, System.EventArgs e)
        {
            // 中止
            Dispose();
        }

        /// <summary>
        /// [OK]
        /// </summary>
        private void CmdOK_Click(object sender, System.EventArgs e)
        {
            // GetData runs before Dispose, while the controls still hold the user's entries. The
            // designer also gives this button DialogResult.OK.
            GetData();
            Dispose();
        }

        /// <summary>
        /// 画面から配列データーへ設定
        /// </summary>
        private void GetData()
        {
            // 配列をクリアします。初期値入ります
            PSetArray.Init();

            // 和号の場合設定します。
            if (rbWago.Checked)
                PSetArray.SwYear = 1;

            // SW : 1=印刷する 0=印刷しない
            // Ln : 印刷幅

            // [Group01]
            PSetArray.Set(0, 0, Chk01.Checked, tb01.Text);
            // Each call passes the check state and the raw text box text unchanged, so any parsing
            // of the width text happens inside Set. Any cell not written here keeps the value Init
            // gave it.
            PSetArray.Set(0, 1, Chk02.Checked, tb02.Text);
            PSetArray.Set(0, 2, Chk03.Checked, tb03.Text);
            PSetArray.Set(0, 3, Chk04.Checked, tb04.Text);
            PSetArray.Set(0, 4, Chk05.Checked, tb05.Text);
            PSetArray.Set(0, 5, Chk06.Checked, tb06.Text);
            PSetArray.Set(0, 6, Chk07.Checked, tb07.Text);
            PSetArray.Set(0, 7, Chk08.Checked, tb08.Text);

            // [Group02]
            PSetArray.Set(1, 0, Chk10.Checked, tb10.Text);
            // Group 2 fills six cells, [1,0] to [1,5]; the groups fill 8, 6, 4, 6 and 5 cells in
            // order.
            PSetArray.Set(1, 1, Chk11.Checked, tb11.Text);
            PSetArray.Set(1, 2, Chk12.Checked, tb12.Text);
            PSetArray.Set(1, 3, Chk13.Checked, tb13.Text);
            PSetArray.Set(1, 4, Chk14.Checked, tb14.Text);
            PSetArray.Set(1, 5, Chk15.Checked, tb15.Text);

            // [Group03]
            PSetArray.Set(2, 0, Chk20.Checked, tb20.Text);
            PSetArray.Set(2, 1, Chk21.Checked, tb21.Text);
            PSetArray.Set(2, 2, Chk22.Checked, tb22.Text);
            PSetArray.Set(2, 3, Chk23.Checked, tb23.Text);

            // [Group04]
            PSetArray.Set(3, 0, Chk30.Checked, tb30.Text);
            PSetArray.Set(3, 1, Chk31.Checked, tb31.Text);
            PSetArray.Set(3, 2, Chk32.Checked, tb32.Text);
            PSetArray.Set(3, 3, Chk33.Checked, tb33.Text);
            PSetArray.Set(3, 4, Chk34.Checked, tb34.Text);
            PSetArray.Set(3, 5, Chk35.Checked, tb35.Text);

            // [Group05]
            PSetArray.Set(4, 0, Chk40.Checked, tb40.Text);
            PSetArray.Set(4, 1, Chk41.Checked, tb41.Text);
            PSetArray.Set(4, 2, Chk42.Checked, tb42.Text);
            PSetArray.Set(4, 3, Chk43.Checked, tb43.Text);
            PSetArray.Set(4, 4, Chk44.Checked, tb44.Text);
        }

        /// <summary>
        /// 配列データーから設定
        /// </summary>
        private void SetData()
        {
            // 西暦和号の表示
            if (PSetArray.SwYear == 0)
            {
                // Only zero counts as 西暦; any other SwYear value, for example 2, falls to the else
                // branch and selects 和号.
                rbSeireki.Checked = true;
            }
            else
            {
                rbWago.Checked = true;
            }

            // 一旦クリア
            ChkSet00(false);
            // The clearing must come before the Sw tests, because those tests only ever set boxes
            // to checked. The ChkSet calls also copy every Ln into its width box, and this is the
            // only way SetData fills the widths.
            ChkSet10(false);
            ChkSet20(false);
            ChkSet30(false);
            ChkSet40(false);

            // SW : 1=印刷する 0=印刷しない
            // Ln : 印刷幅

            // [Group01]
            if (PSetArray.PSetArray[0, 0].Sw == 1) Chk01.Checked = true;
            // Only Sw equal to 1 checks a box; 0 or any other value leaves it unchecked from the
            // clearing above.
            if (PSetArray.PSetArray[0, 1].Sw == 1) Chk02.Checked = true;
            if (PSetArray.PSetArray[0, 2].Sw == 1) Chk03.Checked = true;
            if (PSetArray.PSetArray[0, 3].Sw == 1) Chk04.Checked = true;
            if (PSetArray.PSetArray[0, 4].Sw == 1) Chk05.Checked = true;
            if (PSetArray.PSetArray[0, 5].Sw == 1) Chk06.Checked = true;
            if (PSetArray.PSetArray[0, 6].Sw == 1) Chk07.Checked = true;
            if (PSetArray.PSetArray[0, 7].Sw == 1) Chk08.Checked = true;

            // [Group02]
            if (PSetArray.PSetArray[1, 0].Sw == 1) Chk10.Checked = true;
            if (PSetArray.PSetArray[1, 1].Sw == 1) Chk11.Checked = true;
            if (PSetArray.PSetArray[1, 2].Sw == 1) Chk12.Checked = true;
            if (PSetArray.PSetArray[1, 3].Sw == 1) Chk13.Checked = true;
            if (PSetArray.PSetArray[1, 4].Sw == 1) Chk14.Checked = true;
            if (PSetArray.PSetArray[1, 5].Sw == 1) Chk15.Checked = true;

            // [Group03]
            if (PSetArray.PSetArray[2, 0].Sw == 1) Chk20.Checked = true;
            if (PSetArray.PSetArray[2, 1].Sw == 1) Chk21.Checked = true;
            if (PSetArray.PSetArray[2, 2].Sw == 1) Chk22.Checked = true;
            if (PSetArray.PSetArray[2, 3].Sw == 1) Chk23.Checked = true;

            // [Group04]
            if (PSetArray.PSetArray[3, 0].Sw == 1) Chk30.Checked = true;
            if (PSetArray.PSetArray[3, 1].Sw == 1) Chk31.Checked = true;
            if (PSetArray.PSetArray[3, 2].Sw == 1) Chk32.Checked = true;
            if (PSetArray.PSetArray[3, 3].Sw == 1) Chk33.Checked = true;
            if (PSetArray.PSetArray[3, 4].Sw == 1) Chk34.Checked = true;
            if (PSetArray.PSetArray[3, 5].Sw == 1) Chk35.Checked = true;

            // [Group05]
            if (PSetArray.PSetArray[4, 0].Sw == 1) Chk40.Checked = true;
            if (PSetArray.PSetArray[4, 1].Sw == 1) Chk41.Checked = true;
            if (PSetArray.PSetArray[4, 2].Sw == 1) Chk42.Checked = true;
            if (PSetArray.PSetArray[4, 3].Sw == 1) Chk43.Checked = true;
            if (PSetArray.PSetArray[4, 4].Sw == 1) Chk44.Checked = true;
        }

        // All ON/OFF

        // [Group01]
        private void CmdAllOn01_Click(object sender, System.EventArgs e)
        {
            // Besides checking all eight boxes, this resets the group's width boxes to the values
            // in PSetArray.
            ChkSet00(true);
        }

        private void CmdAllOff01_Click(object sender, System.EventArgs e)
        {
            ChkSet00(false);
        }

        private void CmdAllOn02_Click(object sender, System.EventArgs e)
        {
            ChkSet10(true);
        }
        private void CmdAllOff02_Click(object sender, System.EventArgs e)
        {
            ChkSet10(false);
        }

        private void CmdAllOn03_Click(object sender, System.EventArgs e)
        {
            ChkSet20(true);
        }

        private void CmdAllOff03_Click(object sender, System.EventArgs e)
        {
            ChkSet20(false);
        }

        private void CmdAllOn04_Click(object sender, System.EventArgs e)
        {
            ChkSet30(true);
        }

        private void CmdAllOff04_Click(object sender, System.EventArgs e)
        {
            ChkSet30(false);
        }

        private void CmdAllOn05_Click(object sender, System.EventArgs e)
        {
            ChkSet40(true);
        }

        private void CmdAllOff05_Click(object sender, System.EventArgs e)
        {
            ChkSet40(false);
        }

        /// <summary>
        /// [All ON/Off]
        /// </summary>
        private void ChkSet00(bool cf)
        {
            // Every ChkSet method sets its whole group's boxes to cf, then reloads the width boxes
            // from Ln. For example, if tb03 was edited to 60 but [0,2].Ln is still 100, either All
            // button shows 100 again, because PSetArray changes only in GetData.
            Chk01.Checked = cf;
            Chk02.Checked = cf;
            Chk03.Checked = cf;
            Chk04.Checked = cf;
            Chk05.Checked = cf;
            Chk06.Checked = cf;
            Chk07.Checked = cf;
            Chk08.Checked = cf;

            tb01.Text = PSetArray.PSetArray[0, 0].Ln.ToString();
            tb02.Text = PSetArray.PSetArray[0, 1].Ln.ToString();
            tb03.Text = PSetArray.PSetArray[0, 2].Ln.ToString();
            tb04.Text = PSetArray.PSetArray[0, 3].Ln.ToString();
            tb05.Text = PSetArray.PSetArray[0, 4].Ln.ToString();
            tb06.Text = PSetArray.PSetArray[0, 5].Ln.ToString();
            tb07.Text = PSetArray.PSetArray[0, 6].Ln.ToString();
            tb08.Text = PSetArray.PSetArray[0, 7].Ln.ToString();
        }

        /// <summary>
        /// This does the same for group 2, covering Chk10 to Chk15 and cells [1,0] to [1,5].
        /// </summary>
        private void ChkSet10(bool cf)
        {
            Chk10.Checked = cf;
            Chk11.Checked = cf;
            Chk12.Checked = cf;
            Chk13.Checked = cf;
            Chk14.Checked = cf;
            Chk15.Checked = cf;

            tb10.Text = PSetArray.PSetArray[1, 0].Ln.ToString();
            tb11.Text = PSetArray.PSetArray[1, 1].Ln.ToString();
            tb12.Text = PSetArray.PSetArray[1, 2].Ln.ToString();
            tb13.Text = PSetArray.PSetArray[1, 3].Ln.ToString();
            tb14.Text = PSetArray.PSetArray[1, 4].Ln.ToString();
            tb15.Text = PSetArray.PSetArray[1, 5].Ln.ToString();
        }

        /// <summary>
        /// This does the same for group 3, covering four cells, [2,0] to [2,3].
        /// </summary>
        private void ChkSet20(bool cf)
        {
            Chk20.Checked = cf;
            Chk21.Checked = cf;
            Chk22.Checked = cf;
            Chk23.Checked = cf;

            tb20.Text = PSetArray.PSetArray[2, 0].Ln.ToString();
            tb21.Text = PSetArray.PSetArray[2, 1].Ln.ToString();
            tb22.Text = PSetArray.PSetArray[2, 2].Ln.ToString();
            tb23.Text = PSetArray.PSetArray[2, 3].Ln.ToString();
        }
        /// <summary>
        /// This does the same for group 4, covering six cells, [3,0] to [3,5].
        /// </summary>
        private void ChkSet30(bool cf)
        {
            Chk30.Checked = cf;
            Chk31.Checked = cf;
            Chk32.Checked = cf;
            Chk33.Checked = cf;
            Chk34.Checked = cf;
            Chk35.Checked = cf;

            tb30.Text = PSetArray.PSetArray[3, 0].Ln.ToString();
            tb31.Text = PSetArray.PSetArray[3, 1].Ln.ToString();
            tb32.Text = PSetArray.PSetArray[3, 2].Ln.ToString();
            tb33.Text = PSetArray.PSetArray[3, 3].Ln.ToString();
            tb34.Text = PSetArray.PSetArray[3, 4].Ln.ToString();
            tb35.Text = PSetArray.PSetArray[3, 5].Ln.ToString();
        }
        /// <summary>
        /// This does the same for group 5, covering five cells, [4,0] to [4,4].
        /// </summary>
        private void ChkSet40(bool cf)
        {
            Chk40.Checked = cf;
            Chk41.Checked = cf;
            Chk42.Checked = cf;
            Chk43.Checked = cf;
            Chk44.Checked = cf;

            tb40.Text = PSetArray.PSetArray[4, 0].Ln.ToString();
            tb41.Text = PSetArray.PSetArray[4, 1].Ln.ToString();
            tb42.Text = PSetArray.PSetArray[4, 2].Ln.ToString();
            tb43.Text = PSetArray.PSetArray[4, 3].Ln.ToString();
            tb44.Text = PSetArray.PSetArray[4, 4].Ln.ToString();
        }

        private void MenuLoad_Click(object sender, System.EventArgs e)
        {
            // The filter is written as display text and pattern pairs split by '|', so the dialog
            // offers PrnINI3 files first and all files second.
            string sDRSK = " PrnINI(*.PrnINI3)| *.PrnINI3| ALL(*.*)| *.*";
            openFileDialog1.Filter = sDRSK;
            // The file name box starts with the wildcard pattern rather than a real file name.
            openFileDialog1.FileName = "*.PrnINI3";
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                string FileName = openFileDialog1.FileName;
                // SetData runs after Load so the screen shows what was read; if the dialog is
                // cancelled, PSetArray and the screen stay unchanged.
                PSetArray.Load(FileName);
                SetData();
            }
        }

        private void MenuSave_Click(object sender, System.EventArgs e)
        {
            // GetData runs before the dialog opens, so PSetArray takes the screen values even if
            // the user then cancels the save.
            GetData();

            string sDRSK = " PrnINI(*.PrnINI3)| *.PrnINI3| ALL(*.*)| *.*";
            saveFileDialog1.Filter = sDRSK;
            saveFileDialog1.FileName = "*.PrnINI3";
            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                string FileName = saveFileDialog1.FileName;
                // Only PSetArray is written to the file, so it holds exactly what the last GetData
                // produced.
                PSetArray.Save(FileName);
            }
        }
    }
}
