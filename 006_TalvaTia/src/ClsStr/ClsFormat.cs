/*
 * Right-aligns an integer or a formatted double in a field of fixed width, and strips commas from
 * text before passing it to ClsValue to parse.
 */
using System;



using TalvaTia.SYS;
using TalvaTia.SET;

//  Format Lib  C# 

namespace TalvaTia.ClsStr
{
    //------------------------------------------
    ///<summary>
    ///ClsFormat
    ///</summary>
    //------------------------------------------
    public class ClsFormat
    {

        #region CvtFormat
        //--------------------------------------------------
        //CvtFormat
        //--------------------------------------------------
        public static string CvtFormat(int ct, int val)
        {
            string str = "";
            // The text is padded with ct leading spaces and then only its last ct characters are
            // kept, so it is right-aligned: ct 5 and val 42 give "     42", then Substring(2)
            // gives "   42". When the number is longer than ct, its leading characters are cut
            // off: ct 3 and val 123456 give "456".
            for (int i = 0; i < ct; i++) str += " ";
            str += val.ToString();

            int ii = str.Length;
            string str2 = str.Substring(ii - ct);
            return (str2);
        }

        public static string CvtFormat(int ct, double val,string fmt)
        {
            string str = "";
            for (int i = 0; i < ct; i++) str += " ";
            // The double is formatted with fmt first, then padded and cut the same way, so the
            // width limit applies to the formatted text.
            str += val.ToString(fmt);

            int ii = str.Length;
            string str2 = str.Substring(ii - ct);
            return (str2);
        }
        #endregion


        #region  Conv String to int & double
        //--------------------------------------------------
        //Conv String to int & double
        //--------------------------------------------------
        private static int CvtInt(string str)
        {
            // Commas are removed so grouped text such as "1,234" reaches ClsValue as "1234".
            string str2 = str.Replace(",", "");
            int val = ClsValue.StrToInt(str2);
            return (val);
        }

        private static double CvtDouble(string str)
        {
            string str2 = str.Replace(",", "");
            double val = ClsValue.StrToDouble(str2);
            return (val);
        }
        #endregion

    }
}
