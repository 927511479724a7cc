/*
 * Splits one NC line into up to three G words, one word each for X, Y, Z, I, J, K, U and V, and
 * the leftover text, so a caller can rebuild the line with new coordinates. AnalizeNcStr fills the
 * string fields from the given line, and SetNc then joins the G words, a new middle part and
 * strEt. The static helpers find a letter and read the number characters that follow it.
 */
using System;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.SYS;
using System.IO;  //DirectoryInfo,FileInfo
using System.Windows.Forms;

namespace TalvaTia.ClsNC
{
    public class ClsNcStateStr
    {
        /// <summary>
        /// -1 marks an entry that ClsNcStateStrList leaves out of GetNcStrList and colors as
        /// deleted.
        /// </summary>
        public int state = -1;
        public string strNc = "";
        public string strGA = "";
        public string strGB = "";
        public string strGC = "";
        public string strXd = "";
        public string strYd = "";
        public string strZd = "";
        public string strId = "";
        public string strJd = "";
        public string strKd = "";
        public string strUd = "";
        public string strVd = "";
        public string strEt = "";

        public void Init()
        {
            state = -1;
            strNc = "";
            strGA = "";
            strGB = "";
            strGC = "";
            strXd = "";
            strYd = "";
            strZd = "";
            strId = "";
            strJd = "";
            strKd = "";
            strUd = "";
            strVd = "";
            strEt = "";
        }

        public void Set(int cf, string str)
        {
            state = cf;
            strNc = str;
        }

        /// <summary>
        /// Coordinates taken out by AnalizeNcStr are not added back; only str stands between the G
        /// words and strEt. Example: after "G01X10.5Y-3F200", strGA is "G01" and strEt is "F200",
        /// so SetNc("X1Y2") returns "G01X1Y2F200".
        /// </summary>
        public string SetNc(string str)
        {
            string ss = strGA;
            ss += strGB;
            ss += strGC;
            ss += str;
            ss += strEt;
            return ss;
        }


        /// <summary>
        /// Example: "G01X10.5Y-3F200" gives strGA "G01", strXd "X10.5", strYd "Y-3" and strEt
        /// "F200", with empty strings for the rest.
        /// </summary>
        public void AnalizeNcStr(string str)
        {
            strNc = str;
            strEt = str;
            // Words are taken in this fixed order and each is removed from the working text, so a
            // second G word can be found next. A G word is cut at its own place, so a later G word
            // that begins with it (G1, then G17) stays whole; Replace removes every identical
            // occurrence of the other words.
            strGA = SrchStrNumber(str, 'G'); if (strGA.Length > 0) { strEt = str.Remove(ChkStrInChar(str, 'G'), strGA.Length); str = strEt; }
            strGB = SrchStrNumber(str, 'G'); if (strGB.Length > 0) { strEt = str.Remove(ChkStrInChar(str, 'G'), strGB.Length); str = strEt; }
            strGC = SrchStrNumber(str, 'G'); if (strGC.Length > 0) { strEt = str.Remove(ChkStrInChar(str, 'G'), strGC.Length); str = strEt; }
            strXd = SrchStrNumber(str, 'X'); if (strXd.Length > 0) { strEt = str.Replace(strXd, ""); str = strEt; }
            strYd = SrchStrNumber(str, 'Y'); if (strYd.Length > 0) { strEt = str.Replace(strYd, ""); str = strEt; }
            strZd = SrchStrNumber(str, 'Z'); if (strZd.Length > 0) { strEt = str.Replace(strZd, ""); str = strEt; }
            strId = SrchStrNumber(str, 'I'); if (strId.Length > 0) { strEt = str.Replace(strId, ""); str = strEt; }
            strJd = SrchStrNumber(str, 'J'); if (strJd.Length > 0) { strEt = str.Replace(strJd, ""); str = strEt; }
            strKd = SrchStrNumber(str, 'K'); if (strKd.Length > 0) { strEt = str.Replace(strKd, ""); str = strEt; }
            strUd = SrchStrNumber(str, 'U'); if (strUd.Length > 0) { strEt = str.Replace(strUd, ""); str = strEt; }
            // strEt starts as the whole line, so a line with no words keeps all of it there.
            strVd = SrchStrNumber(str, 'V'); if (strVd.Length > 0) { strEt = str.Replace(strVd, ""); str = strEt; }
        }

        /// <summary>
        /// Returns the letter plus the number characters after its first occurrence, such as
        /// "X-3.5"; returns "" when the letter is absent and the bare letter when no number
        /// follows.
        /// </summary>
        public string SrchStrNumber(string str, char cc)
        {
            string sr = "";
            int px = ChkStrInChar(str, cc);
            if (px >= 0)
            {
                string st = GetStrNumber(cc, str);
                sr = cc + st;
            }
            return sr;
        }

        /// <summary>
        /// Index of the first cc, or -1.
        /// </summary>
        public static int ChkStrInChar(string str, char cc)
        {
            int pp = -1;
            int max = str.Length;
            for (int i = 0; i < max; i++)
            {
                char cp = str[i];
                if (cp == cc)
                {
                    pp = i;
                    break;
                }
            }
            return pp;
        }

        /// <summary>
        /// Cuts the text after the first cc at the first character IsNcNum rejects; returns "" when
        /// cc is absent.
        /// </summary>
        public static string GetStrNumber(char cc, string str)
        {
            string str1 = GetStrBack(cc, str);
            int max = str1.Length;
            string str2 = str1;
            int dp = -1;
            for (int i = 0; i < max; i++)
            {
                if (IsNcNum(str1[i]) == 0)
                {
                    dp = i; break;
                }
            }
            if (dp == -1) dp = str1.Length;
            str2 = str1.Substring(0, dp);
            return str2;
        }


        /// <summary>
        /// Everything after the first cc; "" when cc is absent or is the last character.
        /// </summary>
        public static string GetStrBack(char cc, string str)
        {
            int max = str.Length;
            string str2 = "";
            int dp = -1;
            for (int i = 0; i < max; i++)
            {
                if (str[i] == cc)
                {
                    dp = i; break;
                }
            }
            if (dp >= 0)
            {
                str2 = str.Substring(dp + 1);
            }
            return str2;
        }


        /// <summary>
        /// 1 for digits, '.' and '-', else 0; a sign is accepted at any place, so "1-2" passes
        /// whole.
        /// </summary>
        public static int IsNcNum(char cc)
        {
            int fnum = 0;
            if (cc == '0') fnum = 1;
            if (cc == '1') fnum = 1;
            if (cc == '2') fnum = 1;
            if (cc == '3') fnum = 1;
            if (cc == '4') fnum = 1;
            if (cc == '5') fnum = 1;
            if (cc == '6') fnum = 1;
            if (cc == '7') fnum = 1;
            if (cc == '8') fnum = 1;
            if (cc == '9') fnum = 1;
            if (cc == '.') fnum = 1;
            if (cc == '-') fnum = 1;
            return fnum;
        }



    }
}
