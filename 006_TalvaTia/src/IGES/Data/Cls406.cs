/*
 * Parses a type 406 parameter list: the fields between the type code and the last field become
 * integers in dList, and the last field is decoded as text by ClsIgesStr.
 */
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.IGES.Data
{
    public class Cls406
    {
        public int No = 0;
        public ArrayList dList = new ArrayList();
        public string str = "";

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            this.dList.Clear();
            int n = strA.Length;
            // The loop stops one field short of the end to leave out the text field; e.g.
            // "406,2,7,3Habc;" gives dList 2, 7 and str "abc".
            for (int ii = 1; ii < n - 1; ii++)
            {
                int p = ClsValue.StrToInt(strA[ii]);
                this.dList.Add(p);
            }
            ClsIgesStr igesStr = new ClsIgesStr();
            this.str = igesStr.GetStr(strA[n - 1]);
        }
    }
}
