/*
 * Works as the same six-box position and rotation editor as UcInput, with two differences. The
 * designer disables tb04 and tb05 (Rot X and Rot Y), so the user can edit only Pos X/Y/Z and Rot
 * Z. Values are also shown with one decimal instead of three. Set still writes all six boxes, and
 * GetData and GetXyzRot still read all six, so Rot X and Rot Y carry whatever was last set. Only
 * Set(string) writes XyzRot, while GetXyzRot builds a new object from the box texts.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl
{
    public partial class UcInputC : UserControl
    {
        /// <summary>
        /// Keeps the full-precision values from the last Set(string); box edits and Set(ClsXyzRot)
        /// do not update it.
        /// </summary>
        public ClsXyzRot XyzRot = new ClsXyzRot();

        public UcInputC()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Pink marks the focused box and white restores it on leave; the tb04 and tb05 handlers
        /// only run if those boxes are enabled at runtime.
        /// </summary>
        private void tb01_Enter(object sender, EventArgs e)
        {
            tb01.BackColor = Color.Pink;
        }

        private void tb01_Leave(object sender, EventArgs e)
        {
            tb01.BackColor = Color.White;
        }

        private void tb02_Enter(object sender, EventArgs e)
        {
            tb02.BackColor = Color.Pink;
        }

        private void tb02_Leave(object sender, EventArgs e)
        {
            tb02.BackColor = Color.White;
        }

        private void tb03_Enter(object sender, EventArgs e)
        {
            tb03.BackColor = Color.Pink;
        }

        private void tb03_Leave(object sender, EventArgs e)
        {
            tb03.BackColor = Color.White;
        }

        private void tb04_Enter(object sender, EventArgs e)
        {
            tb04.BackColor = Color.Pink;
        }

        private void tb04_Leave(object sender, EventArgs e)
        {
            tb04.BackColor = Color.White;
        }

        private void tb05_Enter(object sender, EventArgs e)
        {
            tb05.BackColor = Color.Pink;
        }

        private void tb05_Leave(object sender, EventArgs e)
        {
            tb05.BackColor = Color.White;
        }

        private void tb06_Enter(object sender, EventArgs e)
        {
            tb06.BackColor = Color.Pink;
        }

        private void tb06_Leave(object sender, EventArgs e)
        {
            tb06.BackColor = Color.White;
        }

        #region キーイベント
        /// <summary>
        /// Enter ('\r') moves focus along tb01 to tb06 and wraps back to tb01. Focus() on a
        /// disabled box does not take focus, so from tb03 the chain moves only if tb04 is enabled.
        /// </summary>
        private void tb01_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb02.Focus();
        }

        private void tb02_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb03.Focus();
        }

        private void tb03_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb04.Focus();
        }

        private void tb04_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb05.Focus();
        }

        private void tb05_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb06.Focus();
        }

        private void tb06_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') tb01.Focus();
        }
        #endregion

        /// <summary>
        /// Needs at least six comma-separated fields, or indexing throws IndexOutOfRangeException;
        /// fields beyond the sixth are ignored. The display rounds to one decimal: 12.34 shows as
        /// 12.3, so a later GetXyzRot yields 12.3 while XyzRot keeps 12.34.
        /// </summary>
        public void Set(string str)
        {
            string[] AA = str.Split(',');
            double p1 = ClsValue.StrToDouble(AA[0]);
            double p2 = ClsValue.StrToDouble(AA[1]);
            double p3 = ClsValue.StrToDouble(AA[2]);
            double a1 = ClsValue.StrToDouble(AA[3]);
            double a2 = ClsValue.StrToDouble(AA[4]);
            double a3 = ClsValue.StrToDouble(AA[5]);
            XyzRot.Set(p1,p2,p3,a1,a2,a3);
            tb01.Text = p1.ToString("0.0");
            tb02.Text = p2.ToString("0.0");
            tb03.Text = p3.ToString("0.0");
            tb04.Text = a1.ToString("0.0");
            tb05.Text = a2.ToString("0.0");
            tb06.Text = a3.ToString("0.0");
        }
        /// <summary>
        /// Updates only the box texts, at one decimal; XyzRot is not changed.
        /// </summary>
        public void Set(ClsXyzRot obj)
        {
            tb01.Text = obj.Pos.x.ToString("0.0");
            tb02.Text = obj.Pos.y.ToString("0.0");
            tb03.Text = obj.Pos.z.ToString("0.0");
            tb04.Text = obj.Ang.x.ToString("0.0");
            tb05.Text = obj.Ang.y.ToString("0.0");
            tb06.Text = obj.Ang.z.ToString("0.0");
        }
        /// <summary>
        /// Returns all six texts, disabled boxes included, each followed by a comma, e.g.
        /// "1.0,2.0,3.0,0.0,0.0,90.0,".
        /// </summary>
        public string GetData()
        {
            string str = "";
            str += tb01.Text + ",";
            str += tb02.Text + ",";
            str += tb03.Text + ",";
            str += tb04.Text + ",";
            str += tb05.Text + ",";
            str += tb06.Text + ",";
            return str;
        }
        /// <summary>
        /// Builds a new ClsXyzRot from the displayed, already rounded texts, so precision beyond
        /// one decimal from Set is lost here.
        /// </summary>
        public ClsXyzRot GetXyzRot()
        {
            double p1 = ClsValue.StrToDouble(tb01.Text);
            double p2 = ClsValue.StrToDouble(tb02.Text);
            double p3 = ClsValue.StrToDouble(tb03.Text);
            double a1 = ClsValue.StrToDouble(tb04.Text);
            double a2 = ClsValue.StrToDouble(tb05.Text);
            double a3 = ClsValue.StrToDouble(tb06.Text);
            ClsXyzRot ret = new ClsXyzRot();
            ret.Set(p1,p2,p3,a1,a2,a3);
            return ret;
        }
    }
}
