/*
 * Edits a list of XYZ points, shown in a four-column list view (number, X, Y, Z), through four
 * text boxes and ADD, INS, EDIT and DEL buttons. On load it lines the text boxes up under the list
 * view columns. SetPtList fills the rows and GetPtList turns them back into ClsXYZ values, so the
 * list view holds the data. Selecting a row copies it into the boxes and stores its index in
 * SelNoA, the target of EDIT, DEL and INS. New rows get two-decimal coordinates from GetLvData,
 * and ADD and INS renumber the first column.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.Fig;

namespace TalvaTia.CSV.UCtrl
{
    /// <summary>
    /// 点列データ用ユーザーコントロール
    /// </summary>
    public partial class UcXYZ2 : UserControl
    {
        #region 変数定義
        /// <summary>
        /// Row index currently highlighted pink and acted on by EDIT, DEL and INS; -1 when none is
        /// selected.
        /// </summary>
        int SelNoA = -1;
        #endregion

        #region コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public UcXYZ2()
        {
            InitializeComponent();
        }

        /// <summary> 
        /// フォームロード時
        /// </summary> 
        private void UcXYZ2_Load(object sender, EventArgs e)
        {
            // No表示用textBoxを合わせる
            int x1 = tb01.Location.X;
            // All boxes share tb01's row. Each box starts where the previous column ends and is 4
            // pixels narrower than its column. With tb01 at x 0 and designer widths 50, 59, 68 and
            // 71, tb01 becomes 46 wide, tb02 sits at x 50 and is 55 wide, tb03 at 109 and 64 wide,
            // and tb04 at 177 and 67 wide.
            int y1 = tb01.Location.Y;
            int wd1 = LvOrgP.Columns[0].Width;
            tb01.Width = wd1 - 4;
            x1 = x1 + wd1;
            // x表示用textBoxを合わせる
            tb02.Location = new Point(x1, y1);
            wd1 = LvOrgP.Columns[1].Width;
            tb02.Width = wd1 - 4;
            x1 = x1 + wd1;
            // y表示用textBoxを合わせる
            tb03.Location = new Point(x1, y1);
            wd1 = LvOrgP.Columns[2].Width;
            tb03.Width = wd1 - 4;
            x1 = x1 + wd1;
            // z表示用textBoxを合わせる
            tb04.Location = new Point(x1, y1);
            wd1 = LvOrgP.Columns[3].Width;
            tb04.Width = wd1 - 4;
        }
        #endregion

        #region メソッド
        #region GetPtList
        /// <summary>
        /// ポイントリストを取得
        /// </summary>
        /// <returns></returns>
        public ClsXYZList GetPtList()
        {
            ClsXYZList PtList = new ClsXYZList();
            PtList.Clear();

            // Reads rows in display order, so the points follow the list view's current order.
            int MaxA = LvOrgP.Items.Count;
            for (int i = 0; i < MaxA; i++)
            {
                ListViewItem dat = LvOrgP.Items[i];
                ClsXYZ pt = GetClsXYZ(dat);
                PtList.Add(pt);
            }
            return PtList;
        }
        #endregion

        #region SetPtList
        /// <summary>
        /// ポイントリスト登録
        /// </summary>
        /// <param name="PtList"></param>
        public void SetPtList(ClsXYZList PtList)
        {
            LvOrgP.Items.Clear();
            // Cleared rows invalidate any stored index.
            SelNoA = -1;

            // Numbering starts at 1, and coordinates use two decimals.
            int No = 1;
            foreach (ClsXYZ pt in PtList)
            {
                ListViewItem dat = pt.GetListViewItem(No, "0.00");
                LvOrgP.Items.Add(dat);
                No++;
            }
        }
        #endregion

        #region GetClsXYZ
        private ClsXYZ GetClsXYZ(ListViewItem dat)
        {
            // Sub-items 1 to 3 are X, Y and Z; the number in sub-item 0 is ignored.
            double x = ClsValue.StrToDouble(dat.SubItems[1].Text);
            double y = ClsValue.StrToDouble(dat.SubItems[2].Text);
            double z = ClsValue.StrToDouble(dat.SubItems[3].Text);
            ClsXYZ pt = new ClsXYZ(x, y, z);
            return pt;
        }
        #endregion

        #region tb01_Enter etc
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
        #endregion

        #region tb02_KeyPress etc
        private void tb01_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Character 13 is Enter. Enter cycles focus from tb02 to tb03 to tb04 and back to
            // tb02; tb01 is disabled in the designer.
            if (e.KeyChar == (char)13)
            {
                tb02.Focus();
            }
        }

        private void tb02_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb03.Focus();
            }
        }

        private void tb03_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb04.Focus();
            }
        }

        private void tb04_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb02.Focus();
            }
        }
        #endregion

        #region LvOrgP_SelectedIndexChanged
        private void LvOrgP_SelectedIndexChanged(object sender, EventArgs e)
        {
            int MaxNo = LvOrgP.SelectedIndices.Count;
            if (MaxNo > 0)
            {
                // Uses the first selected index only. The new row turns pink, the previously
                // stored row turns white, and SelNoA then takes the new index.
                int i = LvOrgP.SelectedIndices[0];
                ListViewItem dat = LvOrgP.Items[i];
                SetTextBoxA(dat);

                dat.BackColor = Color.Pink;
                if (SelNoA != -1)
                {
                    LvOrgP.Items[SelNoA].BackColor = Color.White;
                }
                SelNoA = i;
            }
        }

        private void SetTextBoxA(ListViewItem dat)
        {
            // Fills the four boxes from the row and focuses tb02 for editing X.
            tb01.Text = dat.SubItems[0].Text;
            tb02.Text = dat.SubItems[1].Text;
            tb03.Text = dat.SubItems[2].Text;
            tb04.Text = dat.SubItems[3].Text;
            tb02.Focus();
        }
        #endregion

        #region CmdADD_Click
        private void CmdADD_Click(object sender, EventArgs e)
        {
            ListViewItem dat = GetLvData(
                tb01.Text, tb02.Text, tb03.Text, tb04.Text, "");

            // Appends at the end; ReNumA then gives the new row the current row count as its
            // number.
            LvOrgP.Items.Add(dat);
            ReNumA();
        }
        #endregion

        #region CmdEDIT_Click
        private void CmdEDIT_Click(object sender, EventArgs e)
        {
            // Nothing is edited without a selection. The rebuilt row keeps tb01's number and is
            // painted pink because a new item has the default colour.
            if (SelNoA == -1) return;
            ListViewItem dat = GetLvData(
                tb01.Text, tb02.Text, tb03.Text, tb04.Text, "");
            dat.BackColor = Color.Pink;
            LvOrgP.Items[SelNoA] = dat;
        }
        #endregion

        #region CmdDEL_Click
        private void CmdDEL_Click(object sender, EventArgs e)
        {
            if (SelNoA == -1) return;
            LvOrgP.Items.RemoveAt(SelNoA);
            int MaxNo = LvOrgP.Items.Count;
            // After removal the same index names the next row. If the last row was removed, the
            // index steps back one, and an empty list leaves -1. Row numbers are not rewritten
            // here.
            if (SelNoA >= MaxNo) SelNoA = MaxNo - 1;
            if (SelNoA != -1)
            {
                LvOrgP.Items[SelNoA].BackColor = Color.Pink;
            }
        }
        #endregion

        #region CmdINS_Click
        private void CmdINS_Click(object sender, EventArgs e)
        {
            ListViewItem dat = GetLvData(
                tb01.Text, tb02.Text, tb03.Text, tb04.Text, "");

            if (SelNoA != -1)
            {
                // The selected row moves down one place on insert, so it is whitened first and the
                // inserted row at SelNoA is highlighted instead.
                LvOrgP.Items[SelNoA].BackColor = Color.White;
                LvOrgP.Items.Insert(SelNoA, dat);
                LvOrgP.Items[SelNoA].BackColor = Color.Pink;
            }
            else
            {
                LvOrgP.Items.Add(dat);
            }
            // Rewrites every number so that positions after the insert shift up by one.
            ReNumA();
        }
        #endregion

        #region GetLvData
        private ListViewItem GetLvData(
            string strA, string strB, string strC, string strD, string strE)
        {
            // Slot 0 takes the number text unformatted, slots 1 to 4 are formatted, and slot 5
            // stays unset.
            string[] item = new string[6];
            item[0] = strA;
            item[1] = StrFormat(strB);
            item[2] = StrFormat(strC);
            item[3] = StrFormat(strD);
            item[4] = StrFormat(strE);
            ListViewItem dat = new ListViewItem(item);
            return dat;
        }
        #endregion

        #region StrFormat
        private string StrFormat(string str)
        {
            // Two decimals in the current culture: 3 prints as 3.00.
            return ClsValue.StrToDouble(str).ToString("0.00");
        }
        #endregion

        #region ReNumA
        private void ReNumA()
        {
            int MaxNo = LvOrgP.Items.Count;
            for (int i = 0; i < MaxNo; i++)
            {
                ListViewItem dat = LvOrgP.Items[i];
                int j = i + 1;
                // Numbers are 1-based positions; with four rows the column reads 1, 2, 3, 4.
                dat.SubItems[0].Text = j.ToString();
            }
        }
        #endregion
        #endregion
    }
}
