/*
 * Collects eight dimensions in text boxes beside a reference picture and, on OK, parses them into
 * the public Tanzo object. The boxes form one input chain: each turns pink while focused, and
 * pressing Enter moves focus to the next box, with tb08 wrapping back to tb01. Pressing Enter in
 * tb07 first recomputes tb08 from tb05, tb06 and tb07. The OK button carries DialogResult.OK from
 * the designer, so a modally shown dialog closes after CmdOK_Click has copied the values, while
 * CANCEL disposes the form without copying anything.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using TalvaTia.SYS;
using TalvaTia.SolidWorks;

namespace TalvaTia.SolidWorks.Tanzo
{
    public partial class FormTanzo02_04 : Form
    {
        /// <summary>
        /// One result object is created with each form, and every OK click overwrites all eight of
        /// its fields, so it holds the entered values only after OK.
        /// </summary>
        public ClsTanzo02_04 Tanzo = new ClsTanzo02_04();


        /// <summary> 
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        public FormTanzo02_04()
        {
            InitializeComponent();
        }

        #region CmdOK / CmdEnd
        /// <summary>
        /// OKボタンの処理
        /// </summary>
        private void CmdOK_Click(Object sender, EventArgs e)
        {
            // 寸法データの格納
            Tanzo.d1 = tb01.Text.StrToDouble();
            // Box order follows the labels, with tb01 to tb04 as D1 to D4 and tb05 to tb08 as H1
            // to H4, so swapping boxes in the designer must be mirrored in these assignments.
            Tanzo.d2 = tb02.Text.StrToDouble();
            Tanzo.d3 = tb03.Text.StrToDouble();
            Tanzo.d4 = tb04.Text.StrToDouble();
            Tanzo.h1 = tb05.Text.StrToDouble();
            Tanzo.h2 = tb06.Text.StrToDouble();
            Tanzo.h3 = tb07.Text.StrToDouble();
            Tanzo.h4 = tb08.Text.StrToDouble();
        }
        /// <summary>
        /// ENDボタンの処理
        /// </summary>
        private void CmdEND_Click(Object sender, EventArgs e)
        {
            // Dispose closes the window and skips the copy into Tanzo, so Tanzo keeps whatever
            // values it had before.
            this.Dispose();
        }
        #endregion

        #region Event
        /// <summary>
        /// Enter and Leave pair up to show which box has focus; the same highlight-and-advance trio
        /// of handlers repeats for every box.
        /// </summary>
        private void tb01_Enter(System.Object sender, System.EventArgs e)
        {
            tb01.BackColor = Color.Pink;
        }
        private void tb01_Leave(System.Object sender, System.EventArgs e)
        {
            tb01.BackColor = Color.White;
        }
        private void tb01_KeyPress(Object sender, KeyPressEventArgs e)
        {
            // The Enter key reaches KeyPress as a carriage return, which is why '\r' drives the
            // move to the next field.
            if (e.KeyChar == '\r')
            {
                tb02.Focus();
            }
        }
        private void tb02_Enter(System.Object sender, System.EventArgs e)
        {
            tb02.BackColor = Color.Pink;
        }
        private void tb02_Leave(System.Object sender, System.EventArgs e)
        {
            tb02.BackColor = Color.White;
        }
        private void tb02_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb03.Focus();
            }
        }
        private void tb03_Enter(System.Object sender, System.EventArgs e)
        {
            tb03.BackColor = Color.Pink;
        }
        private void tb03_Leave(System.Object sender, System.EventArgs e)
        {
            tb03.BackColor = Color.White;
        }
        private void tb03_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb04.Focus();
            }
        }
        private void tb04_Enter(System.Object sender, System.EventArgs e)
        {
            tb04.BackColor = Color.Pink;
        }
        private void tb04_Leave(System.Object sender, System.EventArgs e)
        {
            tb04.BackColor = Color.White;
        }
        private void tb04_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb05.Focus();
            }
        }
        private void tb05_Enter(System.Object sender, System.EventArgs e)
        {
            tb05.BackColor = Color.Pink;
        }
        private void tb05_Leave(System.Object sender, System.EventArgs e)
        {
            tb05.BackColor = Color.White;
        }
        private void tb05_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb06.Focus();
            }
        }
        private void tb06_Enter(System.Object sender, System.EventArgs e)
        {
            tb06.BackColor = Color.Pink;
        }
        private void tb06_Leave(System.Object sender, System.EventArgs e)
        {
            tb06.BackColor = Color.White;
        }
        private void tb06_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb07.Focus();
            }
        }
        private void tb07_Enter(System.Object sender, System.EventArgs e)
        {
            tb07.BackColor = Color.Pink;
        }
        private void tb07_Leave(System.Object sender, System.EventArgs e)
        {
            tb07.BackColor = Color.White;
        }
        private void tb07_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // Calc must run before focus moves, so tb08 already shows the derived H4 when it
                // receives focus; this handler is the only caller of Calc, so H4 is refreshed only
                // by pressing Enter in tb07.
                Calc();
                tb08.Focus();
            }
        }
        private void tb08_Enter(System.Object sender, System.EventArgs e)
        {
            tb08.BackColor = Color.Pink;
        }
        private void tb08_Leave(System.Object sender, System.EventArgs e)
        {
            tb08.BackColor = Color.White;
        }
        private void tb08_KeyPress(Object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tb01.Focus();
            }
        }
        private void Calc()
        {
            // H4 is H1 minus H3 minus H2; with the designer defaults that is 50 - 10 - 30 = 10,
            // matching tb08's initial text.
            double a = tb05.Text.StrToDouble();
            double b = tb06.Text.StrToDouble();
            double c = tb07.Text.StrToDouble();
            double d = a - c - b;
            tb08.Text = d.ToString();
        }
        #endregion





        /// <summary> 
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The designer container is released only on an explicit dispose, and only if it
                // was created, before the base Form cleans up its own handles.
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
    }
}
