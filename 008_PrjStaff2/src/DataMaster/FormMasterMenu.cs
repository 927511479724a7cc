/*
 * A menu form that opens one setup screen at a time. Most buttons pass a DBName value to
 * Form_Show, which builds a FormMaster for that table, while three buttons open their own
 * dedicated forms. Each opened form is shown modally with this menu hidden, then the menu
 * reappears and the form is disposed. Escape or F10 closes the menu, and Enter moves focus like
 * Tab.
 */
using PrjStaff2.DB;
using System;
using System.Security.Permissions;
using System.Windows.Forms;

namespace PrjStaff2.DataMaster
{
    public partial class FormMasterMenu : Form
    {
        public FormMasterMenu()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Gets keys before the focused button because KeyPreview is set in the designer. Escape
        /// and F10 both go to the close handler, which ignores its arguments, so nulls are passed.
        /// </summary>
        private void FormSyokuinDaityou_KeyDown(object sender, KeyEventArgs e)
        {

            switch (e.KeyCode)
            {
                case Keys.Escape:
                case Keys.F10:
                    Cmd_Close_Click(null, null);
                    break;
            }
        }

        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Only plain Enter or Shift+Enter matches; any Ctrl or Alt combination falls through
            // to default handling.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                // Enter moves focus forward and Shift+Enter backward; returning true keeps Enter
                // from also clicking the focused button.
                ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        private void Cmd_Syokumei_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.職);
        }

        private void Cmd_Gakka_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.学科);
        }

        private void Cmd_Kyouka_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.教科);
        }

        private void Cmd_Zokugara_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.続柄);
        }

        private void Cmd_Koumubunsyou_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.校務分掌);
        }

        private void Cmd_Katei_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.課程);
        }

        private void Cmd_Kinmuseirisya_Click(object sender, EventArgs e)
        {
            var f = new FormKinmuseirisya();
            Hide();
            _ = f.ShowDialog();
            Show();
            f.Dispose();
        }

        private void Cmd_Jikankyuu_Click(object sender, EventArgs e)
        {
            var f = new FormHikansan();
            Hide();
            _ = f.ShowDialog();
            Show();
            f.Dispose();
        }

        private void Cmd_Jioduteate_Click(object sender, EventArgs e)
        {
            var f = new FormJidouteategaku();
            Hide();
            _ = f.ShowDialog();
            Show();
            f.Dispose();
        }

        /// <summary>
        /// The menu is hidden so only the dialog is visible, and Show runs once ShowDialog returns.
        /// Dispose is called explicitly because a form shown with ShowDialog is not disposed on
        /// close.
        /// </summary>
        private void Form_Show(DBName dBName)
        {
            var f = new FormMaster(dBName);
            Hide();
            _ = f.ShowDialog();
            Show();
            f.Dispose();
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormMasterMenu_Load(object sender, EventArgs e)
        {
            // Pinning both limits to the loaded size keeps the window from being resized away from
            // the designer layout.
            MaximumSize = this.Size;
            MinimumSize = this.Size;
            ClsFormCommon.Make_Shadows(this);
        }

        private void Cmd_Tuukin_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.通勤);
        }

        private void Cmd_Nenkyuu_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.新規採用年休);
        }

        private void Cmd_Kessaisya_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.決裁者);
        }

        private void Cmd_SchoolType_Click(object sender, EventArgs e)
        {
            Form_Show(DBName.学校種別);
        }

    }
}
