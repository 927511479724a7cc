/*
 * Fills the list with one ClsNoStr per ListView row, taking the column from the row's first cell
 * and the number from the given cell; unlike ClsNoColStrList, no row is skipped.
 */
using System.Windows.Forms;
using System.Collections;

using TalvaTia.SYS;

namespace TalvaTia.ClsStr
{
    /// <summary>
    /// ClsNoStrList   Col=xx00000  とRowNoが関連している 変換リスト
    /// </summary>
    public class ClsNoStrList : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }
        public void Set(ListView Lvd,int col)
        {
            int Max = Lvd.Items.Count;
            for (int ii = 0; ii < Max; ii++)
            {
                ListViewItem lvi = Lvd.Items[ii];
                int pos = ClsValue.StrToInt(lvi.SubItems[0].Text);
                int NLen = ClsValue.StrToInt(lvi.SubItems[col].Text);

                ClsNoStr cm = new ClsNoStr();
                cm.Set(pos, NLen);
                this.Add(cm);
            }
        }

    }
}
