/*
 * Parses a type 402 parameter list by turning every field from field 1 to the end into an integer
 * in dList, replacing any earlier contents; the type code in field 0 is not kept.
 */
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.IGES.Data
{
    public class Cls402
    {
        public int No = 0;
        public ArrayList dList = new ArrayList();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            this.dList.Clear();
            int n = strA.Length;
            for (int ii = 1; ii < n; ii++)
            {
                int p = ClsValue.StrToInt(strA[ii]);
                this.dList.Add(p);
            }
        }
    }
}
