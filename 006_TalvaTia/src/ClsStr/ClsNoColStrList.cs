/*
 * Builds a list of ClsNoColStr pairs from a ListView, then sorts them and picks out repeated
 * columns. Set makes one pair per row, with the row's first cell as the column and the given cell
 * as the number. ColSort turns every pair into its "col,no" text, sorts those strings and rebuilds
 * a new list from them, so pairs with equal columns end up next to each other for SameCol.
 */
using System;
using System.Windows.Forms;
using System.Collections;

using TalvaTia.SYS;

namespace TalvaTia.ClsStr
{
    /// <summary>
    /// ClsNoColStrList   msgNo=xx00000  とColNoが関連している 変換リスト
    /// </summary>
    public class ClsNoColStrList : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }
        public void Set(ListView Lvd, int col)
        {
            int Max = Lvd.Items.Count;
            for (int ii = 0; ii < Max; ii++)
            {
                ListViewItem lvi = Lvd.Items[ii];
                int no = ClsValue.StrToInt(lvi.SubItems[0].Text);
                int pos = ClsValue.StrToInt(lvi.SubItems[col].Text);
                // Rows whose cell comes back as 0 from ClsValue.StrToInt get no pair.
                if (pos != 0)
                {
                    ClsNoColStr ns = new ClsNoColStr();
                    ns.Set(no, pos);
                    this.Add(ns);
                }
            }
        }
        public void SetColNo(ArrayList dList)
        {
            foreach (string str in dList)
            {
                ClsNoColStr ns = new ClsNoColStr();
                ns.SetNoCol(str);
                this.Add(ns);
            }
        }
        public ClsNoColStrList ColSort()
        {
            ArrayList dList = new ArrayList();
            foreach (ClsNoColStr ctNC in this)
            {
                string str = ctNC.toString();
                dList.Add(str);
            }
            dList.Sort();

            ClsNoColStrList updCollist = new ClsNoColStrList();
            updCollist.SetColNo(dList);
            return updCollist;
        }
        public ClsNoColStrList SameCol()
        {
            ClsNoColStrList nclist = new ClsNoColStrList();

            int max = this.Count;
            // Each pair is compared only with the next one, so duplicates are found only when
            // adjacent, as after ColSort. For three pairs of one column, the second and third are
            // returned and the first is not.
            for (int ii = 0; ii < max - 1; ii++)
            {
                int jj = ii + 1;
                ClsNoColStr ctNC0 = (ClsNoColStr)this[ii];
                ClsNoColStr ctNC1 = (ClsNoColStr)this[jj];
                if (ctNC0.IsSame(ctNC1))
                {
                    nclist.Add(ctNC1);
                }
            }
            return nclist;
        }
    }
}
