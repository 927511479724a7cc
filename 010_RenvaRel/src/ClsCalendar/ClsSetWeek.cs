/*
 * Keeps a small table in SetWeeks that pairs week-rule labels with numbers. Init fills it, and the
 * two GetData overloads search it in either direction. Each entry is itself a ClsSetWeek, of which
 * only strCond and Con are used.
 */
using System.Collections;

namespace RenvaRel.ClsCalendar
{
    /// <summary>
    /// 条件の比較用
    /// </summary>
    public class ClsSetWeek
    {
        public string strCond = "";
        public int Con = -1;
        public ArrayList SetWeeks = new ArrayList();
        public ClsSetWeek()
        {
        }
         public ClsSetWeek( string strA, int no )
        {
            this.strCond = strA;
            this.Con = no;
        }
        public void Set(string strA, int no)
        {
            this.strCond = strA;
            this.Con = no;
        }
        /// <summary>
        /// 条件を設定
        /// </summary>
        public void Init()
        {
            // Pairs the five labels with 0 to 4 in the order they are added. Calling Init again
            // appends a second copy, which the lookups never reach because they stop at the first
            // match.
            ClsSetWeek nSet = new ClsSetWeek("毎週",0);
            ClsSetWeek oSet = new ClsSetWeek("第1週",1);
            ClsSetWeek pSet = new ClsSetWeek("第2週",2);
            ClsSetWeek qSet = new ClsSetWeek("第3週",3);
            ClsSetWeek sSet = new ClsSetWeek("第4週",4);
            this.SetWeeks.Add(nSet);
            this.SetWeeks.Add(oSet);
            this.SetWeeks.Add(pSet);
            this.SetWeeks.Add(qSet);
            this.SetWeeks.Add(sSet);
        }
        /// <summary>
        /// 文字列から関係番号を取得
        /// </summary>
        /// <param name="strA"></param>
        /// <returns></returns>
        public int GetData(string strA)
        {
            // Returns -1 for a label not in the table, and before Init every lookup misses.
            // Example: "第3週" gives 3.
            int n = -1;
            foreach (ClsSetWeek ss in SetWeeks)
            {
                if (ss.strCond.Equals(strA))
                {
                    n = ss.Con;
                    break;
                }
            }
            return n;
        }
        /// <summary>
        /// 関係番号から文字列を返す
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public string GetData(int no)
        {
            // An unknown number gives "", for example 5 after Init.
            string str = "";
            foreach (ClsSetWeek ss in SetWeeks)
            {
                if (ss.Con == no)
                {
                    str = ss.strCond;
                    break;
                }
            }
            return str;
        }
    }
}
