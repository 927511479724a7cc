/*
 * Edits a position and a rotation in six text boxes: Pos X/Y/Z in tb01–tb03 and Rot X/Y/Z in
 * tb04–tb06, following the designer labels. Values come in as a comma-separated string or a
 * ClsXyzRot and are shown with three decimals. They go out as a comma-separated string of the box
 * texts, or as a new ClsXyzRot parsed from those texts. The focused box turns pink, and Enter
 * cycles focus from tb01 to tb06 and back. Only Set(string) writes the public XyzRot field, so
 * after typing or after Set(ClsXyzRot) it can differ from the boxes; GetXyzRot reads the boxes
 * instead.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl
{
    public partial class UcInput : UserControl
    {
        /// <summary>
        /// Holds the unrounded values last parsed by Set(string); no other member here writes it,
        /// and user edits do not reach it.
        /// </summary>
        public ClsXyzRot XyzRot = new ClsXyzRot();

        public UcInput()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Each box has an Enter/Leave pair wired in the designer: pink while the box has focus,
        /// white again when focus leaves.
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
        /// The Enter key ('\r') moves focus to the next box in order, and tb06 wraps back to tb01.
        /// The key is not marked handled, so the box still receives it.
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
        /// Needs at least six comma-separated fields in the order Pos X, Y, Z, Rot X, Y, Z; fewer
        /// throws IndexOutOfRangeException. Extra fields are ignored, so the trailing empty field
        /// from GetData does no harm. Example: "1.2346,2,3,0,0,90" shows 1.235, 2.000, 3.000,
        /// 0.000, 0.000, 90.000 while XyzRot keeps 1.2346.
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
            tb01.Text = p1.ToString("0.000");
            tb02.Text = p2.ToString("0.000");
            tb03.Text = p3.ToString("0.000");
            tb04.Text = a1.ToString("0.000");
            tb05.Text = a2.ToString("0.000");
            tb06.Text = a3.ToString("0.000");
        }
        /// <summary>
        /// Refreshes only the boxes from obj; XyzRot is left as it was.
        /// </summary>
        public void Set(ClsXyzRot obj)
        {
            tb01.Text = obj.Pos.x.ToString("0.000");
            tb02.Text = obj.Pos.y.ToString("0.000");
            tb03.Text = obj.Pos.z.ToString("0.000");
            tb04.Text = obj.Ang.x.ToString("0.000");
            tb05.Text = obj.Ang.y.ToString("0.000");
            tb06.Text = obj.Ang.z.ToString("0.000");
        }
        /// <summary>
        /// Does the same as Set(ClsXyzRot): it writes the boxes only and leaves XyzRot untouched.
        /// </summary>
        public void SetXyzRot(ClsXyzRot obj)
        {
            tb01.Text = obj.Pos.x.ToString("0.000");
            tb02.Text = obj.Pos.y.ToString("0.000");
            tb03.Text = obj.Pos.z.ToString("0.000");
            tb04.Text = obj.Ang.x.ToString("0.000");
            tb05.Text = obj.Ang.y.ToString("0.000");
            tb06.Text = obj.Ang.z.ToString("0.000");
        }
        /// <summary>
        /// Joins the six box texts as typed, without reformatting, each followed by a comma. Six
        /// values therefore give seven fields with an empty last one, e.g.
        /// "1.000,2.000,3.000,0.000,0.000,90.000,", which Set(string) accepts back.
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
        /// Parses the current box texts through ClsValue.StrToDouble into a fresh ClsXyzRot;
        /// neither XyzRot nor the boxes change.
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
