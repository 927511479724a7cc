/*
 * Reads three numbers and a text field from a type 314 parameter list, decoding the text with
 * ClsIgesStr.
 */
using TalvaTia.SYS;

namespace TalvaTia.IGES.Data
{
    public class Cls314
    {
        public int No = 0;
        public double c1 = 0;
        public double c2 = 0;
        public double c3 = 0;
        public string str = "";

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            this.c1 = ClsValue.StrToDouble(strA[1]);
            this.c2 = ClsValue.StrToDouble(strA[2]);
            this.c3 = ClsValue.StrToDouble(strA[3]);
            // A fresh ClsIgesStr is needed because its Set appends to its str field; e.g.
            // "5Hhello;" gives length 5 and, since the text ends in ';', is cut to "hello".
            ClsIgesStr igesStr = new ClsIgesStr();
            this.str = igesStr.GetStr(strA[4]);
        }
    }
}
