/*
 * Holds three settings, an integer Rr, a text Rfb and a number Off, and moves them to and from
 * comma-separated text and a ListView row. Set parses a line whose fields 1 to 3 hold the values,
 * takes them as three separate strings, or copies them from another ClsATC. Save writes them back
 * behind a two-digit index, and GetListViewItem shows Save's output as one row.
 */
using TalvaTia.SYS;
using System;
using System.Windows.Forms;

namespace TalvaTia.JALMEVEL
{
    public class ClsATC
    {
        public int Rr = 0;
        public string Rfb = "";
        public double Off = 0;

        /// <summary>
        /// Init
        /// </summary>
        public void Init()
        {
            Rr = 0;
            Rfb = "";
            Off = 0;
        }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            string[] strSS = str.Split(',');
            int no = ClsValue.StrToInt(strSS[0]);
            Rr = ClsValue.StrToInt(strSS[1]);
            Rfb = strSS[2];
            Off = ClsValue.StrToDouble(strSS[3]);
        }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        /// <param name="strB"></param>
        /// <param name="strC"></param>
        public void Set(string strA, string strB, string strC)
        {
            Rr = ClsValue.StrToInt(strA);
            Rfb = strB;
            Off = ClsValue.StrToDouble(strC);
        }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsATC obj)
        {
            Rr = obj.Rr;
            Rfb = obj.Rfb;
            Off = obj.Off;
        }
        /// <summary>
        /// Save
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public string Save(int no)
        {
            string str = "";
            // ToString("00") pads the index to two digits, e.g. 3 becomes "03"; 100 and above
            // print in full.
            str = str + no.ToString("00") + ",";
            // An Rr of 0 is written as an empty field: Save(3) with Rr 0, Rfb "F" and Off 2 gives
            // "03,,F,2.0,", while Rr 5 gives "03,5,F,2.0,".
            if (Rr == 0)
            {
                str = str + ",";
            }
            else
            {
                str = str + Rr.ToString() + ",";
            }
            str = str + Rfb + ",";
            // Off is written with exactly one decimal place, and the trailing comma ends the
            // record.
            str = str + Off.ToString("0.0")+",";
            return str;
        }

        /// <summary>
        /// GetListViewItem
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ListViewItem GetListViewItem(int no)
        {
            string str = Save(no);
            // Save's trailing comma makes Split return five strings, so the row has five columns
            // with the last one empty; SubItems[0] holds the index text.
            string[] strA = str.Split(',');
            ListViewItem nObj = new ListViewItem(strA);
            // An empty Rr column also blanks SubItems[3], the Off column, so a slot with Rr 0
            // shows only its index and Rfb.
            if(strA[1].Length==0)
            {
                nObj.SubItems[3].Text = "";
            }
            return nObj;
        }
    }
}
