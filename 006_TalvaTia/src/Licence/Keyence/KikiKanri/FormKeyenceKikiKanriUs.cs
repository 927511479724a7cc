/*
 * A dialog that shows the installation ID and the usage limit date held in a ClsKeyenceKikikanri
 * object. It lets the user enter a setting code to change that date, or write the registration
 * request form through ClsTouroku.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.Keyence.KikiKanri
{
    public partial class FormKeyenceKikiKanriUs : Form
    {
        /// <summary>
        /// The instance from the initializer is replaced by the constructor argument, so the form
        /// works on the caller's object, and SetDate changes that object.
        /// </summary>
        public ClsKeyenceKikikanri Reg = new ClsKeyenceKikikanri();
        public FormKeyenceKikiKanriUs(ClsKeyenceKikikanri dReg)
        {
            InitializeComponent();
            Reg = dReg;
            // A LimitDay of 0 means no date is set. Any other value is read as an OLE Automation
            // date. For example, 45000 shows as 2023-03-15.
            if (Reg.LimitDay == 0)
            {
                label4.Text = "????-??-??";
            }
            else
            {
                DateTime n = DateTime.FromOADate(Reg.LimitDay);
                label4.Text = n.ToString("yyyy-MM-dd");
            }
            LblID.Text = Reg.m_InstID;
        }

        private void CmdSET_Click(object sender, EventArgs e)
        {
            OnLimitSet();
        }

        private void OnLimitSet( )
        {
            // The parts are joined with no separator, so "AB" and "CD" become "ABCD". tbCode5 is
            // hidden, so it adds only the text that its Text property holds.
            String sa = tbCode1.Text;
            sa += tbCode2.Text;
            sa += tbCode3.Text;
            sa += tbCode4.Text;
            sa += tbCode5.Text;

            Int64 LDay = Reg.MagicToDay(sa, LblID.Text);
            // A negative result returns early, so neither the label nor Reg changes. Only
            // non-negative values reach SetDate.
            if (LDay < 0)
            {
                return;
            }
            else
            {
                DateTime n = DateTime.FromOADate(LDay);
                label4.Text = n.ToString("yyyy-MM-dd");

            }
            Reg.SetDate( LDay );
        }

        private void CmdTouroko_Click(object sender, EventArgs e)
        {
            ClsTouroku Tr = new ClsTouroku();
            Tr.TourokuList(LblID.Text );

        }

        private void CmdOK_Click(object sender, EventArgs e)
        {
            // Dispose also closes the form.
            Dispose();
        }
    }
}
