/*
 * Converts between Japanese-era dates and DateTime using ja-JP cultures whose calendar is switched
 * to JapaneseCalendar. Get_Seireki parses era-dated text into a boxed DateTime or null.
 * Get_GengoList takes its era names from the culture that GetCultureInfo builds fresh on every
 * call.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PrjStudent
{
    /// <summary>
    /// Commonのクラス
    /// </summary>
    static class ClsCommon
    {
        /// <summary>
        /// 和暦文字列で取得
        /// </summary>
        /// <param name="target">和暦文字列</param>
        /// <returns>DateTime</returns>
        public static object Get_Seireki(string target)
        {
            DateTime d;
            CultureInfo ci = new CultureInfo("ja-JP", true);
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            bool success = DateTime.TryParseExact(target, "ggyy年M月d日", ci, DateTimeStyles.None, out d);
            if (!success)
            {
                // Fallback for slash-separated input. Exactly three parts are rebuilt into the
                // 年/月/日 pattern and parsed again: a first part holding era name and year, then "4"
                // and "1", becomes that first part + "年4月1日". Any other part count leaves success
                // false. target must be non-null, since Split is reached whenever the first parse
                // fails.
                string[] targets = target.Split('/');
                if (targets.Length == 3)
                {
                    target = targets[0] + "年" + targets[1] + "月" + targets[2] + "日";
                    success = DateTime.TryParseExact(target, "ggyy年M月d日", ci, DateTimeStyles.None, out d);
                }
            }
            if (success)
            {
                // The DateTime is boxed, and a failed parse comes back as null, so callers must
                // test for null before unboxing.
                return d;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// 元号のリストを取得する
        /// </summary>
        /// <returns>元号リスト</returns>
        public static List<string> Get_GengoList()
        {
            List<string> GengoList = new List<string>();
            CultureInfo ci = GetCultureInfo();
            Calendar cl = new JapaneseCalendar();
            // Names are looked up through ci so they are the ja-JP era names. The list keeps the
            // order of cl.Eras.
            foreach (int id in cl.Eras)
            {
                //明治、大正、不明？は学のシステムでは、存在しない元号なので、取り除く
                if (ci.DateTimeFormat.GetEraName(id) != "明治" && ci.DateTimeFormat.GetEraName(id) != "大正" && ci.DateTimeFormat.GetEraName(id) != "？？")
                {
                    GengoList.Add(ci.DateTimeFormat.GetEraName(id));
                }
            }
            return GengoList;
        }
        /// <summary>
        /// CultureInfoの定義済みインスタンスを取得する
        /// </summary>
        /// <returns>CultureInfo</returns>
        public static CultureInfo GetCultureInfo()
        {
            CultureInfo ci = new CultureInfo("ja-JP", false);
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            return ci;
        }
    }
}
