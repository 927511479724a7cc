/*
 * Holds one column/number pair as text: Set writes the column plainly and pads the number to five
 * digits (42 gives "00042"), toString joins them as "col,no", SetNoCol reads that form back, and
 * IsSame compares only the column.
 */
using System;
using System.Windows.Forms;

using TalvaTia.SYS;

namespace TalvaTia.ClsStr
{
    /// <summary>
    /// ClsNoColStr   msgNo=xx00000  とColNoが関連している
    /// </summary>
    public class ClsNoColStr
    {
        public string strCol = "";
        public string strNo = "";

        public void Set(int Col, int No)
        {
            strCol = Col.ToString();
            strNo = No.ToString("00000");

        }
        public void SetNoCol(string str)
        {
            // Needs at least one comma; the part before it is the column and the part after it is
            // the number.
            string[] wstr = str.Split(',');
            strNo = wstr[1];
            strCol = wstr[0];
        }

        public string toString()
        {
            string str = "";
            str = str + strCol + "," + strNo;
            return str;
        }

        public bool IsSame(ClsNoColStr obj)
        {
            return strCol.Equals(obj.strCol);
        }
    }
}
