/*
 * Lets the user pick, by check boxes in five groups, which cells of the SetPrint.Sw grid are
 * marked with 1. On load, SetPrint.Load runs first and SetData then shows the grid in the boxes.
 * The set button copies the boxes back with GetData and then calls SetPrint.Save. The cancel
 * button closes without saving. In Sw, the first index is the group (0 to 4) and the second is the
 * box's place within that group.
 */
using System;
using System.Windows.Forms;


namespace TalvaTia.Print {
    public partial class FormPrintSet : Form {
        /// <summary>
        /// The one ClsSetPrint instance shared by load, SetData, GetData and save; the boxes and Sw
        /// are only synced at load and on the set button.
        /// </summary>
        ClsSetPrint SetPrint = new ClsSetPrint();

        public FormPrintSet() {
            InitializeComponent();
        }

        /// <summary>
        /// Load must come before SetData, or the boxes would show Sw before the stored values are
        /// read into it.
        /// </summary>
        private void FormPrintSet_Load(object sender, EventArgs e) {
            SetPrint.Load();

            SetData();
        }


        /// <summary>
        /// Closes without GetData or Save, so any box changes made since load are dropped.
        /// </summary>
        private void CmdEND_Click(object sender, EventArgs e) {
            this.Dispose();
        }

        /// <summary>
        /// Order matters: GetData must fill Sw before Save, or Save would write the values loaded
        /// at start instead of the boxes.
        /// </summary>
        private void CmdOK_Click(object sender, EventArgs e) {
            GetData();

            SetPrint.Save();

            this.Dispose();
        }

        /// <summary>
        /// Only ever writes 1, so an unchecked box leaves its cell at whatever SetPrint.Init set.
        /// Example: Chk13 is the fourth box of the address group, so it maps to Sw[1, 3].
        /// </summary>
        private void GetData() {
            SetPrint.Init();

            if (Chk01.Checked) SetPrint.Sw[0, 0] = 1;
            if (Chk02.Checked) SetPrint.Sw[0, 1] = 1;
            if (Chk03.Checked) SetPrint.Sw[0, 2] = 1;
            if (Chk04.Checked) SetPrint.Sw[0, 3] = 1;
            if (Chk05.Checked) SetPrint.Sw[0, 4] = 1;
            if (Chk06.Checked) SetPrint.Sw[0, 5] = 1;
            if (Chk07.Checked) SetPrint.Sw[0, 6] = 1;
            if (Chk08.Checked) SetPrint.Sw[0, 7] = 1;

            if (Chk10.Checked) SetPrint.Sw[1, 0] = 1;
            if (Chk11.Checked) SetPrint.Sw[1, 1] = 1;
            if (Chk12.Checked) SetPrint.Sw[1, 2] = 1;
            if (Chk13.Checked) SetPrint.Sw[1, 3] = 1;
            if (Chk14.Checked) SetPrint.Sw[1, 4] = 1;

            if (Chk20.Checked) SetPrint.Sw[2, 0] = 1;
            if (Chk21.Checked) SetPrint.Sw[2, 1] = 1;
            if (Chk22.Checked) SetPrint.Sw[2, 2] = 1;
            if (Chk23.Checked) SetPrint.Sw[2, 3] = 1;

            if (Chk30.Checked) SetPrint.Sw[3, 0] = 1;
            if (Chk31.Checked) SetPrint.Sw[3, 1] = 1;
            if (Chk32.Checked) SetPrint.Sw[3, 2] = 1;
            if (Chk33.Checked) SetPrint.Sw[3, 3] = 1;
            if (Chk34.Checked) SetPrint.Sw[3, 4] = 1;
            if (Chk35.Checked) SetPrint.Sw[3, 5] = 1;

            if (Chk40.Checked) SetPrint.Sw[4, 0] = 1;
            if (Chk41.Checked) SetPrint.Sw[4, 1] = 1;
            if (Chk42.Checked) SetPrint.Sw[4, 2] = 1;
            if (Chk43.Checked) SetPrint.Sw[4, 3] = 1;
            if (Chk44.Checked) SetPrint.Sw[4, 4] = 1;
        }

        /// <summary>
        /// The boxes are cleared first because the checks below only set boxes to true. Only a cell
        /// exactly equal to 1 checks its box: Sw[2, 1] = 1 checks Chk21, while any other value
        /// leaves it clear.
        /// </summary>
        private void SetData() {
            ChkSet00(false);
            ChkSet10(false);
            ChkSet20(false);
            ChkSet30(false);
            ChkSet40(false);

            if (SetPrint.Sw[0, 0] == 1) Chk01.Checked = true;
            if (SetPrint.Sw[0, 1] == 1) Chk02.Checked = true;
            if (SetPrint.Sw[0, 2] == 1) Chk03.Checked = true;
            if (SetPrint.Sw[0, 3] == 1) Chk04.Checked = true;
            if (SetPrint.Sw[0, 4] == 1) Chk05.Checked = true;
            if (SetPrint.Sw[0, 5] == 1) Chk06.Checked = true;
            if (SetPrint.Sw[0, 6] == 1) Chk07.Checked = true;
            if (SetPrint.Sw[0, 7] == 1) Chk08.Checked = true;

            if (SetPrint.Sw[1, 0] == 1) Chk10.Checked = true;
            if (SetPrint.Sw[1, 1] == 1) Chk11.Checked = true;
            if (SetPrint.Sw[1, 2] == 1) Chk12.Checked = true;
            if (SetPrint.Sw[1, 3] == 1) Chk13.Checked = true;
            if (SetPrint.Sw[1, 4] == 1) Chk14.Checked = true;

            if (SetPrint.Sw[2, 0] == 1) Chk20.Checked = true;
            if (SetPrint.Sw[2, 1] == 1) Chk21.Checked = true;
            if (SetPrint.Sw[2, 2] == 1) Chk22.Checked = true;
            if (SetPrint.Sw[2, 3] == 1) Chk23.Checked = true;

            if (SetPrint.Sw[3, 0] == 1) Chk30.Checked = true;
            if (SetPrint.Sw[3, 1] == 1) Chk31.Checked = true;
            if (SetPrint.Sw[3, 2] == 1) Chk32.Checked = true;
            if (SetPrint.Sw[3, 3] == 1) Chk33.Checked = true;
            if (SetPrint.Sw[3, 4] == 1) Chk34.Checked = true;
            if (SetPrint.Sw[3, 5] == 1) Chk35.Checked = true;

            if (SetPrint.Sw[4, 0] == 1) Chk40.Checked = true;
            if (SetPrint.Sw[4, 1] == 1) Chk41.Checked = true;
            if (SetPrint.Sw[4, 2] == 1) Chk42.Checked = true;
            if (SetPrint.Sw[4, 3] == 1) Chk43.Checked = true;
            if (SetPrint.Sw[4, 4] == 1) Chk44.Checked = true;
        }

        /// <summary>
        /// Each All On / All Off button calls the ChkSet helper for its own group with true or
        /// false. This only changes the boxes; Sw changes when the set button runs GetData.
        /// </summary>
        private void CmdAllOn01_Click(object sender, EventArgs e) {
            ChkSet00(true);
        }

        private void CmdAllOff01_Click(object sender, EventArgs e) {
            ChkSet00(false);
        }

        private void CmdAllOn02_Click(object sender, EventArgs e) {
            ChkSet10(true);
        }

        private void CmdAllOff02_Click(object sender, EventArgs e) {
            ChkSet10(false);
        }


        private void CmdAllOn03_Click(object sender, EventArgs e) {
            ChkSet20(true);
        }

        private void CmdAllOff03_Click(object sender, EventArgs e) {
            ChkSet20(false);
        }

        private void CmdAllOn04_Click(object sender, EventArgs e) {
            ChkSet30(true);
        }

        private void CmdAllOff04_Click(object sender, EventArgs e) {
            ChkSet30(false);
        }

        private void CmdAllOn05_Click(object sender, EventArgs e) {
            ChkSet40(true);
        }

        private void CmdAllOff05_Click(object sender, EventArgs e) {
            ChkSet40(false);
        }



        /// <summary>
        /// Sets all eight boxes of group 0 to cf. SetData also calls it with false to reset the
        /// group before reading Sw.
        /// </summary>
        private void ChkSet00(bool cf) {
            Chk01.Checked = cf;
            Chk02.Checked = cf;
            Chk03.Checked = cf;
            Chk04.Checked = cf;
            Chk05.Checked = cf;
            Chk06.Checked = cf;
            Chk07.Checked = cf;
            Chk08.Checked = cf;
        }

        /// <summary>
        /// Sets the five boxes of group 1 (Sw row 1) to cf.
        /// </summary>
        private void ChkSet10(bool cf) {
            Chk10.Checked = cf;
            Chk11.Checked = cf;
            Chk12.Checked = cf;
            Chk13.Checked = cf;
            Chk14.Checked = cf;
        }

        /// <summary>
        /// Sets the four boxes of group 2 (Sw row 2) to cf.
        /// </summary>
        private void ChkSet20(bool cf) {
            Chk20.Checked = cf;
            Chk21.Checked = cf;
            Chk22.Checked = cf;
            Chk23.Checked = cf;
        }

        /// <summary>
        /// Sets the six boxes of group 3 (Sw row 3) to cf, including Chk34 and Chk35.
        /// </summary>
        private void ChkSet30(bool cf) {
            Chk30.Checked = cf;
            Chk31.Checked = cf;
            Chk32.Checked = cf;
            Chk33.Checked = cf;
            Chk34.Checked = cf;
            Chk35.Checked = cf;
        }

        /// <summary>
        /// Sets the five boxes of group 4 (Sw row 4) to cf.
        /// </summary>
        private void ChkSet40(bool cf) {
            Chk40.Checked = cf;
            Chk41.Checked = cf;
            Chk42.Checked = cf;
            Chk43.Checked = cf;
            Chk44.Checked = cf;
        }
    }
}
