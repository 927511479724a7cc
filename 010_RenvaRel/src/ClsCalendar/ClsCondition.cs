/*
 * Holds one calendar note rule made of a count No, a weekday or holiday word strWeek, and the note
 * text strBiko. Calendar.ExcelSheetExe reads No in three ways: as every week when it is 0, as a
 * day of the month when ChkHpliday is true, and otherwise as which occurrence of the weekday.
 */
using System;

namespace RenvaRel.ClsCalendar
{
    public class ClsCondition
    {
        /// <summary>
        /// データ－を入力
        /// </summary>
        /// <param name="nn">毎週等 0 以上</param>
        /// <param name="strA">曜日・祝祭日等</param>
        /// <param name="strB">メモ</param>
        public void Set(int nn, string strA, string strB)
        {
            this.No = nn;
            this.strWeek = strA;
            this.strBiko = strB;
        }
        /// <summary>
        /// テキストデータを取り込む
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            // Expects "No,word,note". Fields past the third are ignored, so a note containing a
            // comma keeps only the part before it. Fewer than three fields makes the indexing
            // throw, and No must fit in Int16.
            string[] strs = str.Split(',');
            if (strs[0] != null)
            {
                this.No = Int16.Parse(strs[0]);
                this.strWeek = strs[1];
                this.strBiko = strs[2];
            }

        }
        /// <summary>
        /// 祝日を確認
        /// </summary>
        /// <returns>true=祝日,false=祝日以外</returns>
        public bool ChkHpliday()
        {
            bool fg = false;
            // Compares strWeek exactly against a fixed set of eight words. Any other value, a
            // weekday name included, returns false.
            if (this.strWeek.Equals("祝日")) fg = true;
            if (this.strWeek.Equals("祭日")) fg = true;
            if (this.strWeek.Equals("祝祭日")) fg = true;
            if (this.strWeek.Equals("祭祝日")) fg = true;
            if (this.strWeek.Equals("祝")) fg = true;
            if (this.strWeek.Equals("祭")) fg = true;
            if (this.strWeek.Equals("記念日")) fg = true;
            if (this.strWeek.Equals("記念")) fg = true;
            return fg;
        }
        /// <summary>
        /// 相対階数 毎週=0 第1週=1,--- 第7週=7
        /// </summary>
        public int No = 0;
        /// <summary>
        /// 曜日・祝日等
        /// </summary>
        public string strWeek = "";
        /// <summary>
        /// 条件等
        /// </summary>
        public string strBiko = "";

    }
}
