/*
 * Keeps two running totals for one column number. Plus adds each value to both totals, and the
 * totals can be reset separately, so SumA can serve as a subtotal while SumB keeps the full total.
 */
namespace TalvaTia.CSV
{
    public class ClsSum
    {
        /// <summary>
        /// -1 until Set assigns a column number.
        /// </summary>
        public int ColumnNo = -1;
        public double SumA = 0;   //現在の値
        public double SumB = 0;   //累計の値

        public void Plus(double vv)
        {
            SumA = SumA + vv;
            SumB = SumB + vv;
        }

        public void Set(int no)
        {
            ColumnNo = no;
        }

        public void Init()
        {
            SumA = 0;
            SumB = 0;
        }

        public void InitSumA()
        {
            SumA = 0;
        }

        public void InitSumB()
        {
            SumB = 0;
        }
    }
}
