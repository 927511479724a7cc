using TalvaTia.SYS;
using System;

namespace TalvaTia.IGES
{
    /// <summary>
    /// Reads a Hollerith string of the form countHtext, keeping the count in ln.
    /// </summary>
    public class ClsIgesStr
    {
        public int ln = 0;
        public string str = "";

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string strA)
        {
            // Split only on the first 'H', so any H inside the text is kept.
            string[] strH = strA.Split(new char[] { 'H' }, 2);
            ln = ClsValue.StrToInt(strH[0]);
            int n = strH.Length;
            for (int ii = 1; ii < n; ii++)
            {
                str = str + strH[ii];
            }
            // Only a value that ends in ';' is cut to ln characters; a count larger than the text
            // length throws.
            if (str.EndsWith(";"))
            {
                str = str.Substring(0, ln);
            }
        }
        /// <summary>
        /// GetStr
        /// </summary>
        /// <param name="strA"></param>
        /// <returns></returns>
        public string GetStr(string strA)
        {
            // str is not reset first, so calling this twice on one instance appends to the
            // previous text.
            Set(strA);
            return str;
        }
    }
}
