/*
 * Reads the twelve numbers of a type 124 parameter list into a 3×3 matrix MatR and a 3-element
 * vector MatT.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.IGES.Data
{
    public class Cls124
    {
        public int No = 0;
        public double[,] MatR = new double[3, 3];
        public double[] MatT = new double[3];

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            // The values come as three rows of four: the first three of each row fill that row of
            // MatR and the fourth goes to MatT, so fields 4, 8 and 12 become MatT[0], MatT[1] and
            // MatT[2].
            this.MatR[0, 0] = ClsValue.StrToDouble(strA[1]);
            this.MatR[0, 1] = ClsValue.StrToDouble(strA[2]);
            this.MatR[0, 2] = ClsValue.StrToDouble(strA[3]);
            this.MatT[0] = ClsValue.StrToDouble(strA[4]);
            this.MatR[1, 0] = ClsValue.StrToDouble(strA[5]);
            this.MatR[1, 1] = ClsValue.StrToDouble(strA[6]);
            this.MatR[1, 2] = ClsValue.StrToDouble(strA[7]);
            this.MatT[1] = ClsValue.StrToDouble(strA[8]);
            this.MatR[2, 0] = ClsValue.StrToDouble(strA[9]);
            this.MatR[2, 1] = ClsValue.StrToDouble(strA[10]);
            this.MatR[2, 2] = ClsValue.StrToDouble(strA[11]);
            this.MatT[2] = ClsValue.StrToDouble(strA[12]);
        }
    }
}
