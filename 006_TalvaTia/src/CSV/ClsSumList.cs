/*
 * Keeps a list of ClsSum, one for each column number given to SetColumn. Values are added by
 * column number, and totals are read back the same way. The SumA and SumB overloads without a
 * number, and GetTotal, read only the first entry, so at least one column must be set first.
 * InitSumA clears only the subtotals, while InitSum clears both totals.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.CSV;

namespace TalvaTia.CSV
{
    public class ClsSumList : System.Collections.ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        public void InitSum()
        {
            foreach (ClsSum obj in this)
            {
                obj.Init();
            }
        
        }

        /// <summary>
        /// Returns 0 when no entry has this column number, which looks the same as a real zero
        /// total.
        /// </summary>
        public double SumA(int no)
        {
            double vv = 0;
            foreach (ClsSum obj in this)
            {
                if(obj.ColumnNo==no)
                {
                    vv = obj.SumA;
                    break;
                }
            }

            return vv;
        }

        public double SumA()
        {
            // The first entry belongs to the first number given to SetColumn.
            ClsSum obj0 = (ClsSum)this[0];

            return obj0.SumA; ;
        }

        public double SumB(int no)
        {
            double vv = 0;
            foreach (ClsSum obj in this)
            {
                if(obj.ColumnNo==no)
                {
                    vv = obj.SumB;
                    break;
                }
            }

            return vv;
        }

        public double SumB()
        {
            ClsSum obj0 = (ClsSum)this[0];

            return obj0.SumB; ;
        }

        public void Set(int no, double vv)
        {
            foreach (ClsSum obj in this)
            {
                if (obj.ColumnNo == no)
                {
                    // Only the first entry with a matching number is updated. Values for numbers
                    // that have no entry are dropped.
                    obj.Plus(vv);
                    break;
                }
            }
        }

        public void Set(int no, string str)
        {
            foreach (ClsSum obj in this)
            {
                if (obj.ColumnNo == no)
                {
                    // Text is converted only after a column matches, so unmatched input is never
                    // parsed.
                    double vv = ClsValue.StrToDouble(str);
                    obj.Plus(vv);
                    break;
                }
            }
        
        }

        public void SetColumn(string str)
        {
            // Example: "2,5" adds entries for columns 2 and 5. Then Set(5,"10") and Set(5,"2.5")
            // give SumA(5) and SumB(5) both 12.5. Calling SetColumn again appends further entries
            // rather than replacing them, and a repeated number gets a second entry that never
            // receives values.
            string[] stA = str.Split(',');
            int len = stA.Length;
            for (int ch = 0; ch < len; ch++)
            {
                int no = ClsValue.StrToInt(stA[ch]);
                ClsSum obj = new ClsSum();
                obj.Set(no);
                this.Add(obj);
            }
        }

        public string GetTotal(string strFmt)
        {
            ClsSum obj = (ClsSum)this[0];

            // Formats the full total of the first column with the given numeric format string.
            string st = obj.SumB.ToString(strFmt);

            return st;
        }

        public void InitSumA()
        {
            foreach (ClsSum obj in this)
            {
                // Leaves SumB untouched, so the full totals keep accumulating across subtotal
                // breaks.
                obj.SumA = 0; ;
            }
        }
    }
}
