/*
 * Describes one cell of a row: a text box when Sw is 0 and a combo box when it is 1, with a width
 * and an optional alignment word and initial text.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    public class ClsTbCb
    {
        public const int SwTextBox = 0;
        public const int SwCombBox = 1;
        // ------------------------------------
        public int Sw = 0;
        public int Wid = 100;
        public String strI = "";
        public String TextAlign;
        // ============================================================
        public void Init()
        {
            Sw = 0;
            Wid = 100;
        }
        // ============================================================
        public void Set(String str)
        {
            // For "1,120,RIGHT,abc" this gives Sw 1, Wid 120, TextAlign "RIGHT" and strI "abc"; a
            // missing or non-numeric first or second field makes short.Parse throw.
            String[] tStr = str.Split(',');
            Sw = short.Parse(tStr[0]);
            Wid = short.Parse(tStr[1]);
            if (tStr.Length > 2) TextAlign = tStr[2];
            if (tStr.Length > 3) strI = tStr[3];
        }
        // ============================================================
    }
}
