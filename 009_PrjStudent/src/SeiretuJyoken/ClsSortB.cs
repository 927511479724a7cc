/*
 * Parses one sort condition from a "name,direction" string and turns it into a ListView row. The
 * row's second column shows the direction as a label.
 */
namespace PrjStudent.SeiretuJyoken
{
    using TalvaTia.SYS;
    using System.Windows;
    using System.Windows.Forms;
    using System;

    public class ClsSortB
    {
        public string strData = "";
        public int UpDown = 0; 
        string[] strSort = {"昇順", "降順"};
                                                  
        public void Set(string str)
        {
            string[] strDat;
            strDat = str.Split(',');
            strData = strDat[0];
            UpDown = ClsValue.StrToInt(strDat[1]);
        }
        public System.Windows.Forms.ListViewItem GetListViewItem()
        {
            string[] strSubItem = new string[3];

            strSubItem[0] = strData;
            // UpDown indexes strSort, so only 0 (first label) or 1 (second label) works; for
            // example "学年,1" gives the second label.
            strSubItem[1] = strSort[UpDown];

            ListViewItem lsvItem = new ListViewItem(strSubItem);
            return lsvItem;

        }

    }
     
}
