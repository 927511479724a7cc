/*
 * An ArrayList of ClsCondition rules, filled either one at a time through Set or from multi-line
 * text through SetA. Calendar reads it as cList.
 */
using System;
namespace RenvaRel.ClsCalendar
{
    public class ClsConditionList : System.Collections.ArrayList
    {
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.Clear();
        }
        /// <summary>
        /// 配列に条件を加える
        /// </summary>
        /// <param name="nn">毎週等の相対番号 0以上</param>
        /// <param name="strA">曜日名・祝祭日名等</param>
        /// <param name="strB">「行脚」等</param>
        public void Set(int nn, string strA, string strB)
        {
            ClsCondition cCond = new ClsCondition();
            cCond.Set(nn, strA, strB);
            this.Add(cCond);
        }
        /// <summary>
        /// データを追加
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            ClsCondition cCond = new ClsCondition();
            cCond.Set(str);
            this.Add(cCond);
        }
        /// <summary>
        /// テキストデーを取り込む
        /// </summary>
        /// <param name="str"></param>
        public void SetA(string str)
        {
            string strA;
            // Windows line breaks are first reduced to "\n", so one split handles both styles.
            // Lines of three characters or fewer, such as blank lines or the empty piece after a
            // final newline, are skipped; longer lines are parsed by ClsCondition.Set.
            strA = str.Replace("\r\n", "\n");
            string[] strs = strA.Split('\n');
            for (int n = 0, nn = strs.Length; n < nn; n++)
            {
                if (strs[n].Length > 3)
                {
                    this.Set(strs[n]);
                }
            }
        }
    }
}
