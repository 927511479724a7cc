/*
 * Reads a type 102 parameter list: field 1 gives an expected count, and every later field is
 * parsed into dList as an integer.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;
using System;
using System.Collections;

namespace TalvaTia.IGES.Data
{
    public class Cls102
    {
        public int No = 0;
        public ArrayList dList = new ArrayList();
        public string strErr = "";

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            this.dList.Clear();
            int no = ClsValue.StrToInt(strA[1]);
            int n = strA.Length;
            for (int ii = 2; ii < n; ii++)
            {
                int p = ClsValue.StrToInt(strA[ii]);
                this.dList.Add(p);
            }
            // A count that differs from the number of values read sets strErr to "Err", and the
            // values are still kept; e.g. "102,3,5,7" reads two values and sets it.
            if (no != this.dList.Count)
            {
                this.strErr = "Err";
            }
        }
    }
}
