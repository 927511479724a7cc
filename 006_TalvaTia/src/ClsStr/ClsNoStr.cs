/*
 * Holds a column/number pair as text, with the column padded to five digits (7 gives "00007") and
 * the number written plainly.
 */
using System.Windows.Forms;

using TalvaTia.SYS;

namespace TalvaTia.ClsStr
{
    /// <summary>
    /// ClsNoStr   Col=xx00000  とRowNoが関連している
    /// </summary>
    public class ClsNoStr
    {
        public string strCol = "";
        public string strNo = "";

        public void Set(int Col, int No)
        {
            strCol = Col.ToString("00000");
            strNo = No.ToString();


        }
    }
}
