/*
 * Edits a list of angle-plus-XYZ rows shown in a five-column list view (No, Ang, X, Y, Z), using
 * five text boxes as the editor. SetRotPList loads rows from a ClsXYZList, and GetRotPList parses
 * the rows back into ClsXYZL objects. Selecting a row copies it into the text boxes and highlights
 * it pink. Its index is kept in SelNoC, which the INS, DEL and EDIT buttons act on; those three do
 * nothing while it is -1. Pressing Enter in a text box moves focus to the next box, wrapping from
 * the last to the first.
 */
using System;
using TalvaTia.Fig;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.CSV.UCtrl {
    public partial class UcAXYZ : UserControl {
        /// <summary>
        /// Index of the highlighted row, or -1 when none; SetRotPList resets it because clearing
        /// the items makes any old index meaningless.
        /// </summary>
        int SelNoC = -1;
        public UcAXYZ() {
            InitializeComponent();
        }

        private void UcAXYZ_Load(object sender, EventArgs e) {

        }

        //表示データリストを返す
        public ClsXYZList GetRotPList() {
            // Column 0 (the row number) is not read back, so the returned list follows the display
            // order only.
            ClsXYZList dat = new ClsXYZList();
            int Cnt = LvR.Items.Count;
            for (int i = 0; i < Cnt; i++) {
                ListViewItem lvitem = LvR.Items[i];
                ClsXYZL obj = GetClsXYZL(lvitem);
                dat.Add(obj);
            }
            return dat;
        }
        //表示データリストを設定する
        public void SetRotPList(ClsXYZList PtList) {
            LvR.Items.Clear();
            SelNoC = -1;
            int no = 1;
            foreach (ClsXYZL obj in PtList) {
                // Rows are numbered from 1 and their values are formatted with two decimals,
                // matching what StrFormat produces for edited rows.
                ListViewItem lvitem = obj.GetListViewItemL(no, "0.00");
                LvR.Items.Add(lvitem);
                no = no + 1;
            }
        }

        private ClsXYZL GetClsXYZL(ListViewItem dat) {
            double A = ClsValue.StrToDouble(dat.SubItems[1].Text);
            double X = ClsValue.StrToDouble(dat.SubItems[2].Text);
            double Y = ClsValue.StrToDouble(dat.SubItems[3].Text);
            double Z = ClsValue.StrToDouble(dat.SubItems[4].Text);
            // The angle sits in column 1 but goes last to the constructor, after X, Y and Z.
            ClsXYZL obj = new ClsXYZL(X, Y, Z, A);
            return obj;
        }

        private ListViewItem GetLvData(string strA, string strB, string strC, string strD, string strE) {
            // Column 0 is kept as given, while the four numeric columns go through StrFormat.
            string[] strCols = new string[6];
            strCols[0] = strA;
            strCols[1] = StrFormat(strB);
            strCols[2] = StrFormat(strC);
            strCols[3] = StrFormat(strD);
            strCols[4] = StrFormat(strE);
            ListViewItem obj = new ListViewItem(strCols);
            return obj;
        }

        private string StrFormat(string str) {
            // Rewrites the text as a two-decimal string, for example "1.5" becomes "1.50".
            double dbl = ClsValue.StrToDouble(str);
            return dbl.ToString("0.00");
        }

        /// <summary>
        /// tectbox表示用
        /// </summary>
        private void tb09_Enter(object sender, EventArgs e) {
            tb09.BackColor = System.Drawing.Color.Pink;
        }

        private void tb09_Leave(object sender, EventArgs e) {
            tb09.BackColor = System.Drawing.Color.White;
        }

        private void tb10_Enter(object sender, EventArgs e) {
            tb10.BackColor = System.Drawing.Color.Pink;
        }

        private void tb10_Leave(object sender, EventArgs e) {
            tb10.BackColor = System.Drawing.Color.White;
        }

        private void tb11_Enter(object sender, EventArgs e) {
            tb11.BackColor = System.Drawing.Color.Pink;
        }

        private void tb11_Leave(object sender, EventArgs e) {
            tb11.BackColor = System.Drawing.Color.White;
        }

        private void tb12_Enter(object sender, EventArgs e) {
            tb12.BackColor = System.Drawing.Color.Pink;
        }

        private void tb12_Leave(object sender, EventArgs e) {
            tb12.BackColor = System.Drawing.Color.White;
        }

        private void tb13_Enter(object sender, EventArgs e) {
            tb13.BackColor = System.Drawing.Color.Pink;
        }

        private void tb13_Leave(object sender, EventArgs e) {
            tb13.BackColor = System.Drawing.Color.White;
        }

        private void tb09_KeyPress(object sender, KeyPressEventArgs e) {
            // KeyChar 13 is the Enter key.
            if (e.KeyChar == 13) tb10.Focus();
        }
        private void tb10_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == 13) tb11.Focus();
        }
        private void tb11_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == 13) tb12.Focus();
        }
        private void tb12_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == 13) tb13.Focus();
        }
        private void tb13_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == 13) tb09.Focus();
        }

        private void LvR_SelectedIndexChanged(object sender, EventArgs e) {
            int c = LvR.SelectedIndices.Count;
            if (c > 0) {
                // Only the first selected index is used. When the selection becomes empty, SelNoC
                // is left unchanged.
                int no = LvR.SelectedIndices[0];
                ListViewItem lvitem = LvR.Items[no];
                SetTextBoxC(lvitem);
                lvitem.BackColor = System.Drawing.Color.Pink;
                // The previous highlight is cleared using the old SelNoC before it is overwritten.
                if(SelNoC!= -1 && SelNoC != no) {
                    //前回選択ありの場合はそれを解除
                    LvR.Items[SelNoC].BackColor = System.Drawing.Color.White;
                }
                SelNoC = no;
            }
        }

        private void SetTextBoxC(ListViewItem dat) {
            tb09.Text = dat.SubItems[0].Text;
            tb10.Text = dat.SubItems[1].Text;
            tb11.Text = dat.SubItems[2].Text;
            tb12.Text = dat.SubItems[3].Text;
            tb13.Text = dat.SubItems[4].Text;
            tb09.Focus();
        }

        private void CmdADD3_Click(object sender, EventArgs e) {
            // ADD always appends at the end, whatever the selection. ReNumC then gives the new row
            // the number equal to the item count.
            ListViewItem lvitem = GetLvData(tb09.Text, tb10.Text, tb11.Text, tb12.Text, tb13.Text);
            LvR.Items.Add(lvitem);
            ReNumC();
        }
        private void CmdINS3_Click(object sender, EventArgs e) {
            if (SelNoC < 0) return;
            ListViewItem lvitem = GetLvData(tb09.Text, tb10.Text, tb11.Text, tb12.Text, tb13.Text);
            // The selected row is unhighlighted first because the insert pushes it down. For
            // example, with index 2 selected, the new row lands at 2 and is highlighted, and the
            // old row moves to 3 in white.
            LvR.Items[SelNoC].BackColor = System.Drawing.Color.White;
            LvR.Items.Insert(SelNoC, lvitem);
            LvR.Items[SelNoC].BackColor = System.Drawing.Color.Pink;
            ReNumC();
        }
        private void CmdDEL3_Click(object sender, EventArgs e) {
            if (SelNoC < 0) return;
            // After removal, the selection is clamped to the last row. For example, with 3 rows
            // and index 2 deleted, the count becomes 2 and SelNoC becomes 1. With no rows left,
            // SelNoC becomes -1 and nothing is highlighted.
            LvR.Items.RemoveAt(SelNoC);
            int cnt = LvR.Items.Count;
            if(SelNoC >= cnt) {
                SelNoC = cnt - 1;
            }
            if (SelNoC >= 0) {
                LvR.Items[SelNoC].BackColor = System.Drawing.Color.Pink;
            }
        }
        private void CmdEDIT3_Click(object sender, EventArgs e) {
            if (SelNoC < 0) return;
            // EDIT replaces the whole item at SelNoC rather than changing its subitems. The pink
            // highlight is set on the new item before it is stored.
            ListViewItem lvitem = GetLvData(tb09.Text, tb10.Text, tb11.Text, tb12.Text, tb13.Text);
            lvitem.BackColor = System.Drawing.Color.Pink;
            //2020.04.03 色変更不可のため追加宣言が必要
            LvR.Items[SelNoC] = lvitem;
        }

        //連番付け直し
        private void ReNumC() {
            // Writes 1-based numbers into column 0 of every row.
            int Cnt = LvR.Items.Count;
            for (int i = 0; i < Cnt; i++) {
                ListViewItem lvitem = LvR.Items[i];
                lvitem.SubItems[0].Text = (i + 1).ToString();
            }
        }
    }
}
