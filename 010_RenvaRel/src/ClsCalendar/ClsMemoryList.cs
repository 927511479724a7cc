/*
 * An ArrayList of ClsMemory dated notes, filled by Set or by SetA from multi-line text, and
 * filtered per month by GetMonth for Calendar.
 */
using System;
using System.Collections;

namespace RenvaRel.ClsCalendar
{
    public class ClsMemoryList : ArrayList
    {
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.Clear();
        }
        /// <summary>
        /// 配列に記念日を加える
        /// </summary>
        /// <param name="na">月</param>
        /// <param name="nb">日</param>
        /// <param name="strB">メモ</param>
        public void Set(int na, int nb, string strB)
        {
            ClsMemory cMemory = new ClsMemory();
            cMemory.Set(na, nb, strB);
            this.Add(cMemory);
        }
        /// <summary>
        /// データを追加
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            ClsMemory cMemory = new ClsMemory();
            cMemory.Set(str);
            this.Add(cMemory);
        }
        /// <summary>
        /// テキストデーを取り込む
        /// </summary>
        /// <param name="str"></param>
        public void SetA(string str)
        {
            string strA;
            // Handles lines the same way as ClsConditionList.SetA: CRLF becomes LF, and lines of
            // three characters or fewer are skipped.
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
        /// <summary>
        /// 月ごとのデータを返す
        /// </summary>
        /// <param name="mm"></param>
        /// <returns></returns>
        public ClsMemoryList GetMonth(int mm)
        {
            // Builds a new list of the entries whose Mm equals mm, holding the same objects. A
            // month with no entries gives an empty list. Example: entries for months 5, 3 and 5
            // with mm 5 return the first and third.
            ClsMemoryList cList = new ClsMemoryList();
            foreach(ClsMemory cMemory in this)
            {
                if (cMemory.Mm == mm)
                {
                    cList.Add(cMemory);
                }
            }
            return cList;
        }

    }
}
