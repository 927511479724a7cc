/*
 * Shows a scrolling list of UcLTbCbList rows that all use one column layout (TbCbList) and one set
 * of combo entries (CombList). Rows live in TbCList, where each row's index is also its TabIndex
 * and its displayed number minus one. DataAdd places a row below the others and widens this
 * control to fit. SetData fills rows from comma-separated strings, adding rows as needed, GetData
 * collects the non-empty ones, and the row key handlers move focus between rows, appending a new
 * row when Enter passes the last cell of the last row.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    public partial class UcTextListBC : UserControl
    {
        /// <summary>
        /// Every row copies these entries into its own lists when it is set up, so adding or
        /// removing entries here later affects only rows set up afterwards.
        /// </summary>
        public ClsComboDataList CombList = new ClsComboDataList();
        public ClsTbCbList TbCbList = new ClsTbCbList();
        public ArrayList TbCList = new ArrayList();
        // ============================================================
        public UcTextListBC()
        {
            InitializeComponent();
        }
        // ============================================================
        public void Init()
        {
            // Each old row is unhooked, removed and disposed before the list is cleared. Using -=
            // with a new delegate works because delegates to the same method on the same object
            // compare equal.
            foreach (UcLTbCbList old in TbCList)
            {
                old.KeyDown -= new KeyEventHandler(this.TbC_KeyDown);
                old.KeyPress -= new KeyPressEventHandler(this.TbC_KeyPress);
                Controls.Remove(old);
                old.Dispose();
            }
            TbCList.Clear();
            // The list was just cleared, so this always leaves exactly one new row.
            if (TbCList.Count == 0)
            {
                UcLTbCbList tt = new UcLTbCbList();
                tt.Set(TbCbList, CombList);
                TbCList.Add(tt);
                DataAdd(0);
            }

        }
        // ============================================================
        public void SetTbCbList()
        {
            // A one-column layout: a single TextBox 100 wide.
            ArrayList AA = new ArrayList();
            AA.Add("0,100");
            TbCbList.Set(AA);
        }
        // ============================================================
        private void SetCombList()
        {
            // ClsComboDataList.Set appends, so calling this twice doubles the entries, though
            // lookups still return the first match for each no.
            ArrayList AA = new ArrayList();
            AA.Add("1,,Kg,M,Ton");
            AA.Add("3,,Yen,Dol,Eulo,Won");
            CombList.Set(AA);
        }
        // ============================================================
        // ------------------------------------------------------------
        // ============================================================
        // ============================================================
        // ============================================================
        private void UcTextListBC_Load(object sender, EventArgs e)
        {
            int mll = TbCList.Count;     // 行数
            for (int ii = 0; ii < mll; ii++)
            {
                // Rows that Init or SetData already placed are skipped: placing one again would
                // give it fresh cells behind the shown ones, and GetData would read those.
                if (!Controls.Contains((UcLTbCbList)TbCList[ii])) DataAdd(ii);
            }
        }
        // ============================================================
        public void DataAdd(int ii)
        {
            int gHeig = 20;
            // The row must already be in TbCList at index ii. Set is called again here and
            // rebuilds its cells, so any text must be put in after DataAdd, as SetData does.
            UcLTbCbList Ucltb = (UcLTbCbList)TbCList[ii];
            Ucltb.Set(TbCbList, CombList);
            Controls.Add(Ucltb);
            // Rows are 20 apart from the top of the scrolled content, e.g. row 4 sits at y = 83,
            // and rows past this control's height are reached by scrolling.
            int wk = 3 + ii * gHeig + AutoScrollPosition.Y;
            Ucltb.Location =
                new Point(3, wk);
            Ucltb.Name = "TbC";
            Ucltb.TabIndex = ii;
            // Shows the row number counted from 1, e.g. index 0 shows "0001".
            Ucltb.Display(ii + 1);
            // キーイベントハンドラをセット
            Ucltb.KeyDown += new KeyEventHandler(this.TbC_KeyDown);
            Ucltb.KeyPress += new KeyPressEventHandler(this.TbC_KeyPress);
            // ------------------
            Size sS = Ucltb.GetSize();
            // This control's width becomes the row width plus 55, e.g. a row 215 wide gives 270,
            // while its height is kept.
            sS.Width += 5;
            sS.Height = Size.Height;
            Size = new Size(sS.Width + 50, sS.Height);
        }

        // ============================================================
        public ArrayList GetData()
        {
            ArrayList GtDataList = new ArrayList();
            int mll = TbCList.Count;     // 行数
            for (int hh = 0; hh < mll; hh++)
            {
                UcLTbCbList Ucltb = (UcLTbCbList)TbCList[hh];
                string strC = Ucltb.GetData();
                // Blank rows return null and are skipped, so result positions stop matching row
                // indexes when a blank row sits between filled ones.
                if( strC != null ) GtDataList.Add(strC);
            }
            return GtDataList;
        }
        // ============================================================
        public void SetData(ArrayList dList)
        {
            int gCount = TbCList.Count;
            if (dList != null)
            {
                int ii = 0;
                // Strings fill existing rows in order, and extra strings create new rows. Rows
                // beyond the list's length keep their current text, a null list changes nothing,
                // and every element must be a string.
                foreach (String str in dList)
                {
                    if (ii < gCount)
                    {
                        UcLTbCbList Ucltb = (UcLTbCbList)TbCList[ii];
                        Ucltb.Set(str);
                    }
                    else
                    {
                        // Here ii equals TbCList.Count, so the new row lands at index ii, where
                        // DataAdd looks it up.
                        UcLTbCbList Ucltb = new UcLTbCbList();
                        Ucltb.Set(TbCbList, CombList);
                        TbCList.Add(Ucltb);
                        DataAdd(ii);
                        Ucltb.Set(str);
                    }
                    ii++;
                }
            }
        }
        // ============================================================
        private void TbC_KeyDown(object sender, KeyEventArgs e)
        {
            // The sender's TabIndex is its row index, and the row's no gives the column the key
            // came from, or Count or -1 after stepping off an end.
            UcLTbCbList xUctb = (UcLTbCbList)sender;
            int xx = xUctb.TabIndex;
            int tblist = TbCbList.Count;     // 列数
            int mll = TbCList.Count;     // 行数
            UcLTbCbList Ucltb = (UcLTbCbList)TbCList[xx];
            int nn = Ucltb.no;
            // ---------------------------
            if (e.KeyCode == Keys.Down)
            {
                // Down and Up keep the column and do nothing on the last or first row.
                xx++;
                if (xx < mll)
                {
                    UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                    wUctb.SetFocus(nn);
                }
            }
            if (e.KeyCode == Keys.Up)
            {
                xx--;
                if (xx >= 0)
                {
                    UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                    wUctb.SetFocus(nn);
                }
            }
            // ---------------------------
            if (e.KeyCode == Keys.Right)
            {
                // Right only acts once the row has stepped past its last cell; focus then goes to
                // column 0 of the next row, e.g. with 3 columns, no 3 on row 1 moves to row 2,
                // column 0.
                if (nn >= tblist)
                {
                    nn = 0;
                    xx++;
                    if (xx < mll)
                    {
                        UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                        wUctb.SetFocus(nn);
                    }
                }
            }
            if (e.KeyCode == Keys.Left)
            {
                // Left past the first cell (no -1) goes to the last column of the previous row.
                if (nn < 0)
                {
                    nn = tblist - 1;
                    xx--;
                    if (xx >= 0)
                    {
                        UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                        wUctb.SetFocus(nn);
                    }
                }
            }
        }
        // ============================================================
        private void TbC_KeyPress(object sender, KeyPressEventArgs e)
        {
            UcLTbCbList xUctb = (UcLTbCbList)sender;
            int xx = xUctb.TabIndex;
            int tblist = TbCbList.Count;     // 列数
            int mll = TbCList.Count;     // 行数
            UcLTbCbList Ucltb = (UcLTbCbList)TbCList[xx];
            int nn = Ucltb.no;
            // ---------------
            if (e.KeyChar == '\r')
            {
                // Enter moves to the next column in the same row, or else to column 0 of the next
                // row. After the last row, a new row is appended and DataAdd sets it up; e.g. with
                // 2 columns, no 1 on the last row gives a new row focused at column 0.
                nn++;
                if (nn < tblist)
                {
                    Ucltb.SetFocus(nn);
                }
                else
                {
                    nn = 0;
                    xx = xx + 1;
                    if (xx < mll)
                    {
                        UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                        wUctb.SetFocus(nn);
                    }
                    else
                    {
                        UcLTbCbList dtb = new UcLTbCbList();
                        TbCList.Add(dtb);
                        DataAdd(xx);
                        UcLTbCbList wUctb = (UcLTbCbList)TbCList[xx];
                        wUctb.SetFocus(nn);
                    }
                }
            }
        }
    }
}
