/*
 * Static date helpers. ChkWareki reports which era name the current culture's default date text
 * starts with, and GetYMD formats a date as year/month/day by way of Set. Set and GetYMD share the
 * three static fields, so GetYMD returns what Set last stored.
 */
using System;
using System.Globalization;

namespace RenvaRel.ClsCalendar
{
    public class ClsDateYMD
    {
        /// <summary>
        /// 日付から「年号」を返す
        /// </summary>
        /// <param name="dDate"></param>
        /// <returns>1=平成2=昭和 3=大正 4=明治 0=西暦</returns>
        public static int ChkWareki(DateTime dDate)
        {
            int nn = 0;
            //--------------
            // 和暦チェック
            //--------------
            string strA = dDate.ToString();
            if (strA.StartsWith("平成"))
            {
                nn = 1;
            }
            if (strA.StartsWith("昭和"))
            {
                nn = 2;
            }
            if (strA.StartsWith("大正"))
            {
                nn = 3;
            }
            if (strA.StartsWith("明治"))
            {
                nn = 4;
            }
            return nn;
        }
        /// <summary>
        /// 日付を数値に分解
        /// </summary>
        /// <param name="dDate"></param>
        public static void Set(DateTime dDate)
        {
            //--------------
            // data を取得
            //--------------
            // 日付取得
            string strDate = dDate.ToString("yyyy'/'MM'/'dd", CultureInfo.InvariantCulture);
            // スプリットする
            string[] strs = strDate.Split('/');
            yy = Int32.Parse(strs[0]);
            mm = Int32.Parse(strs[1]);
            dd = Int32.Parse(strs[2]);
        }
        /// <summary>
        /// 日付を文字列「yyyy/mm/dd」で返す
        /// </summary>
        /// <param name="dDate"></param>
        /// <returns></returns>
        public static string GetYMD(DateTime dDate)
        {
            // 日付取得
            Set(dDate);
            // 文字列にする
            string strB = yy.ToString("0000") + "/";
            // Pads to four, two and two digits, so a single-digit month or day gains a leading 0.
            strB += mm.ToString("00") + "/";
            strB += dd.ToString("00");
            return strB;
        }


        static int yy = 0;
        static int mm = 0;
        static int dd = 0;
    }
}
