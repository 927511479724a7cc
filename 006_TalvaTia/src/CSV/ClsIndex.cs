/*
 * Keeps a list of distinct strings, where a string's position serves as its index number. Set adds
 * a string only when an equal one is not already present, so GetNo finds its single position, or
 * -1 when it is absent. Matching uses string Equals, which is case-sensitive.
 */
using System;


namespace TalvaTia.CSV
{
    /// <summary>
    /// ＣＳＶにｈｆ相当の変数を索引します。
    /// この場合だとh3に対応するＣＳＶの項目の配列の何番目かを返す。
    /// </summary>
    public class ClsIndex : System.Collections.ArrayList
    {
        public void Set(string str)
        {
            bool sw = this.ExistSameData(str);

            if (sw == false)
                this.Add(str);
        }

        public bool ExistSameData(string str)
        {
            bool sw = false;

            foreach (string st in this)
            {
                if (st.Equals(str))
                {
                    sw = true;
                    break;
                }
            }

            return sw;
        }

        /// <summary>
        /// Linear search from the start: in the list h1, h3, GetNo("h3") returns 1 and GetNo("h9")
        /// returns -1.
        /// </summary>
        public int GetNo(string str)
        {
            int no = -1;
            int ct = 0;

            foreach (string st in this)
            {
                if (st.Equals(str))
                {
                    no = ct;
                    break;
                }
                ct++;
            }

            return no;
        }
    }
}
