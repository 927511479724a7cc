/*
 * Builds an 80-character line from five numbers labelled S, G, D, P and T. Each number is written
 * as its letter followed by a 7-character right-aligned number; four such 8-column fields come
 * first, then 40 blank columns, then the T field. One GetData overload uses the stored fields and
 * the other takes the numbers as arguments.
 */
using TalvaTia.SYS;

namespace TalvaTia.IGES
{
    public class ClsIgesT
    {
        public int Sno = 0;
        public int Gno = 0;
        public int Dno = 0;
        public int Pno = 0;
        public int Tno = 0;

        /// <summary>
        /// GetData
        /// </summary>
        /// <returns></returns>
        public string GetData()
        {
            string str = "";
            str += StrNoDataM('S', Sno, 7);
            str += StrNoDataM('G', Gno, 7);
            str += StrNoDataM('D', Dno, 7);
            str += StrNoDataM('P', Pno, 7);
            // Five 8-space blocks fill columns 33–72 between the P and T fields, so the T field
            // always starts at column 73.
            str += "        ";
            str += "        ";
            str += "        ";
            str += "        ";
            str += "        ";
            str += StrNoDataM('T', Tno, 7);
            return str;
        }
        /// <summary>
        /// GetData
        /// </summary>
        /// <param name="ss"></param>
        /// <param name="gg"></param>
        /// <param name="dd"></param>
        /// <param name="pp"></param>
        /// <param name="tt"></param>
        /// <returns></returns>
        public string GetData(int ss,int gg,int dd,int pp,int tt)
        {
            string str = "";
            str += StrNoDataM('S', ss, 7);
            str += StrNoDataM('G', gg, 7);
            str += StrNoDataM('D', dd, 7);
            str += StrNoDataM('P', pp, 7);
            str += "        ";
            str += "        ";
            str += "        ";
            str += "        ";
            str += "        ";
            str += StrNoDataM('T', tt, 7);
            return str;
        }
        /// <summary>
        /// StrNoDataM
        /// </summary>
        /// <param name="cc"></param>
        /// <param name="No"></param>
        /// <param name="ct"></param>
        /// <returns></returns>
        public string StrNoDataM(char cc, int No, int ct)
        {
            // The letter plus StrNoData(No, 7) is always 8 characters, because StrNoData returns
            // exactly 7.
            string str = "";
            str += cc.ToString();
            str += StrNoData(No, 7);
            return str;
        }
        /// <summary>
        /// StrAddSpace
        /// </summary>
        /// <param name="str"></param>
        /// <param name="ct"></param>
        /// <returns></returns>
        public string StrAddSpace(string str, int ct)
        {
            // Pads on the right up to ct characters; a string already ct characters or longer
            // comes back unchanged.
            int n = str.Length;
            for (int ii = n; ii < ct; ii++)
            {
                str = str + " ";
            }
            return str;
        }
        /// <summary>
        /// StrNoData
        /// </summary>
        /// <param name="No"></param>
        /// <param name="ctA"></param>
        /// <returns></returns>
        public string StrNoData(int No, int ctA)
        {
            // Builds 7 spaces followed by the number and keeps the last ctA characters, which
            // right-aligns it. Example No 42: the 9 characters "       42" become "     42". A
            // number longer than ctA loses its leading digits, e.g. 12345678 becomes "2345678".
            string str = " ";
            str = StrAddSpace(str, ctA) + No.ToString();
            int n = str.Length;
            string sstr = str.Substring(n - ctA);
            return sstr;
        }
    }
}
