/*
 * Computes check digits by weighting each digit, starting from the rightmost, with a repeating
 * weight list and reducing the total modulo 10 or 11. Chk0 sums the digits of each product, while
 * the other methods sum the products themselves; the weight list and modulus differ per method.
 * Every character must be a digit, because each one is read with short.Parse.
 */
namespace RenvaRel.ChkDigit
{
    /// <summary>
    /// チェック桁の計算
    /// </summary>
    public class ClsChkDigit
    {
      

        public int Chk0(string str)
        {
            // Products are joined as text and then summed digit by digit, so a product of 14
            // counts as 1+4. Example: "7" gives 7*2 = 14, digit sum 5, check 10-5 = 5. Chk1 on the
            // same input sums 14 directly and returns 6.
            string strS = GetStrA(str, na);
            int nB = GetPlus(strS);
            int nC = nB % 10;
            int nn = 10 - nC;
            // A total already divisible by 10 gives 0 rather than 10, so the result stays one
            // digit.
            if (nC == 0) nn = 0;
            return nn;
        }

        /// <summary>
        /// 一般(10÷10)
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int Chk1(string str)
        {
            int nS = GetStrB(str, na);
            int nn = nS % 10;
            int nC = 10 - nn;
            if (nn == 0) nC = 0;
            return nC;
        }
        /// <summary>
        /// 一般(3÷10)
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int Chk2(string str)
        {
            int nS = GetStrB(str, nb);
            int nn = nS % 10;
            int nC = 10 - nn;
            if (nn == 0) nC = 0;
            return nC;
        }
        /// <summary>
        /// 日本図書コードチェック桁計算
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int Chk3(string str)
        {
            int nS = GetStrB(str, nc);
            // Remainders 0 and 1 both map to 0, so the result stays between 0 and 9. Example: "12"
            // weighs 2*2 + 1*3 = 7, giving 11-7 = 4.
            int nn = nS % 11;
            int nC = 11 - nn;
            if (nn == 0) nC = 0;
            if (nn == 1) nC = 0;
            return nC;
        }
        /// <summary>
        /// 物流図書コードチェック桁計算
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int Chk4(string str)
        {
            // The weights run 1 to 9 and then 0, so every tenth digit counted from the right adds
            // nothing. Example: "12" weighs 2*1 + 1*2 = 4, giving 7.
            int nS = GetStrB(str, nd);
            int nn = nS % 11;
            int nC = 11 - nn;
            if (nn == 0) nC = 0;
            if (nn == 1) nC = 0;
            return nC;
        }



        // 文字列×数列
        private string GetStrA(string str, int[] Nnd)
        {
            string str2 = "";
            int nn = (int)str.Length;
            int ii = 0;
            // Walks from the last character to the first and cycles ii through the weights, so the
            // rightmost digit always takes the first weight.
            for (int n = nn - 1; n >= 0; n--)
            {
                string strB = str.Substring(n, 1);
                int nC = Nnd[ii] * short.Parse(strB);
                str2 += nC.ToString();
                ii++;
                if (ii >= Nnd.Length) ii = 0;
            }
            return str2;
        }

        // 文字列×数列
        private int GetStrB(string str, int[] Nnd)
        {
            int nB, nC;
            nB = 0;
            int nn = (int)str.Length;
            int ii = 0;
            for (int n = nn - 1; n >= 0; n--)
            {
                string strB = str.Substring(n, 1);
                nC = Nnd[ii] * short.Parse(strB);
                nB += nC;
                ii++;
                if (ii >= Nnd.Length) ii = 0;
            }
            return nB;
        }

        private int GetPlus(string str)
        {
            int nB = 0;
            for (int n = 0, nn = (int)str.Length; n < nn; n++)
            {
                string strB = str.Substring(n, 1);
                int nC = short.Parse(strB);
                nB += nC;
            }
            return nB;
        }

        int[] na = new int[] { 2, 1 };
        int[] nb = new int[] { 3, 1 };   //  一般(3÷10)
        int[] nc = new int[] { 2, 3, 4, 5, 6, 7 }; // 日本図書コード
        int[] nd = new int[] { 1, 2, 3, 4, 5, 6, 7, 8, 9, 0 }; // 物流図書コード
    }
}
