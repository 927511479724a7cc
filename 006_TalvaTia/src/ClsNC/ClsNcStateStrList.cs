/*
 * Keeps ClsNcStateStr entries in an ArrayList and turns them into NC text lists or ListView rows,
 * treating state -1 as deleted.
 */
using System.Collections;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.SYS;
using System.IO;  //DirectoryInfo,FileInfo
using System.Windows.Forms;


namespace TalvaTia.ClsNC
{
    class ClsNcStateStrList : ArrayList
    {
        public void Init()
        {
            Clear();
        }


        /// <summary>
        /// Throws if no is out of range or the entry is not a ClsNcStateStr.
        /// </summary>
        public string GetNcStr(int no)
        {
            ClsNcStateStr wsItem = (ClsNcStateStr)(this[no]);
            return wsItem.strNc;
        }

        /// <summary>
        /// Deleted entries are skipped, so positions here can differ from the indexes GetNcStr
        /// takes.
        /// </summary>
        public ArrayList GetNcStrList()
        {
            ArrayList dList = new ArrayList();
            foreach (ClsNcStateStr item in this)
            {
                if (item.state != -1)
                {
                    dList.Add(item.strNc);
                }
            }
            return dList;
        }

        /// <summary>
        /// Deleted entries stay in, colored with ClsColorSet.colDelete, so each row number from
        /// 00001 is the list position plus one.
        /// </summary>
        public ArrayList GetListViewItemList()
        {
            ArrayList dList = new ArrayList();
            int cc = 1;
            foreach (ClsNcStateStr item in this)
            {
                string[] sa = new string[5];
                sa[0] = cc.ToString("00000");
                sa[1] = item.strNc;
                ListViewItem lx = new ListViewItem(sa);
                if (item.state == -1)
                {
                    lx.BackColor = ClsColorSet.colDelete;
                }
                dList.Add(lx);
                cc++;
            }
            return dList;
        }



    }
}
