/*
 * Extension methods that turn a DateTime into Japanese-era text, fiscal-year values and SQLite
 * date strings, plus an inclusive range test for any IComparable. The era methods share a static
 * ja-JP culture whose calendar is JapaneseCalendar. They return null for dates outside that
 * calendar's supported range instead of letting JapaneseCalendar throw, then read the era and era
 * year from a fresh JapaneseCalendar. The fiscal-year methods treat April 1 as the start of the
 * year.
 */
using System;
using System.Globalization;

namespace PrjStudent
{
    public static class ExtensionMethods
    {
        #region 日付拡張メソッド
        //　ローカル変数
        private static string[] Gengou_Alpha;
        private static CultureInfo ci;
        static ExtensionMethods()
        {
            // Indexed by era number minus one: eras 1 to 5 give M, T, S, H and R, and eras 6 to 8
            // give an empty string.
            Gengou_Alpha = new string[] { "M", "T", "S", "H", "R", "", "", "" };

            // Shared by every method. Only its calendar's supported range and its era names,
            // through format "gg", are used.
            ci = new CultureInfo("ja-JP");
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
        }

        /// <summary>
        /// DateTimeを和暦yy/MM/ddに変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦yy/MM/dd</returns>
        public static string ToWarekiString(this DateTime date)
        {
            if (date < ci.DateTimeFormat.Calendar.MinSupportedDateTime || date > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (jc.GetEra(date) > 0)
            {
                // Two-digit era year, month and day with no era letter: 1 May 2019, era year 1,
                // gives "01/05/01".
                return jc.GetYear(date).ToString("00") + "/" + date.Month.ToString("00") + "/" + date.Day.ToString("00");
            }
            return null;
        }
        /// <summary>
        /// DateTimeを和暦元号(省略　or　正式)に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <param name="Flag">和暦（正式or省略）</param>
        /// <returns>和暦元号(省略　or　正式)</returns>
        public static string ToWarekiGengouString(this DateTime date, bool Flag)
        {
            if (date < ci.DateTimeFormat.Calendar.MinSupportedDateTime || date > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (Flag)//正式の場合
            {
                // Flag true returns the full era name through format "gg"; false returns the
                // one-letter form from Gengou_Alpha.
                return date.ToString("gg", ci);
            }
            else
            {
                if (jc.GetEra(date) > 0)
                {
                    return Gengou_Alpha[jc.GetEra(date) - 1];
                }
                return null;
            }
        }
        /// <summary>
        /// DateTimeを和暦年に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦年</returns>
        public static string ToWarekiNenString(this DateTime date)
        {
            if (date < ci.DateTimeFormat.Calendar.MinSupportedDateTime || date > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (jc.GetEra(date) > 0)
            {
                return jc.GetYear(date).ToString();
            }
            return null;
        }
        /// <summary>
        /// DateTimeを和暦gg\yy\mm\ddの漢字表示の拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦gg\yy\mm\ddの漢字表示</returns>
        public static string ToWarekiKanjiString(this DateTime date)
        {
            if (date < ci.DateTimeFormat.Calendar.MinSupportedDateTime || date > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (jc.GetEra(date) > 0)
            {
                // Spaced kanji form: era name, era year, month and day without zero padding, each
                // number followed by its unit.
                return date.ToString("gg", ci) + " " + jc.GetYear(date).ToString() + " 年 " + date.Month.ToString() + " 月 " + date.Day.ToString() + " 日";
            }
            return null;
        }

        /// <summary>
        /// DateTimeを和暦元号(省略)に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦元号(省略)</returns>
        public static string ToGengoString(this DateTime date)
        {
            if (date < ci.DateTimeFormat.Calendar.MinSupportedDateTime || date > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (jc.GetEra(date) > 0)
            {
                return Gengou_Alpha[jc.GetEra(date) - 1];
            }
            return null;
        }
        /// <summary>
        /// DataTimeを西暦年度に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>西暦年度</returns>
        public static string ToSeirekiNendoString(this DateTime date)
        {
            DateTime dte;
            // January to March belong to the year that began the previous April: 10 Feb 2024 gives
            // "2023" and 1 Apr 2024 gives "2024". A January to March date in year 1 throws, since
            // year 0 is not a valid DateTime.
            if (date.Month >= 1 && date.Month <= 3)
            {
                dte = new DateTime(date.Year - 1, 4, 1);
            }
            else
            {
                dte = new DateTime(date.Year, 4, 1);
            }
            return dte.Year.ToString();
        }

        /// <summary>
        /// DateTimeを和暦年度に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦年度</returns>
        public static string ToNendoString(this DateTime date)
        {
            DateTime dte;
            if (date.Month >= 1 && date.Month <= 3)
            {
                dte = new DateTime(date.Year - 1, 4, 1);
            }
            else
            {
                dte = new DateTime(date.Year, 4, 1);
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            // No supported-range check is made here, so April 1 of the fiscal year must lie inside
            // JapaneseCalendar's range or GetEra throws. For example, 31 Mar 2020 becomes 1 Apr
            // 2019, which is Heisei 31, giving "31".
            if (jc.GetEra(dte) > 0)
            {
                return jc.GetYear(dte).ToString();
            }
            return null;
        }
        /// <summary>
        /// DateTimeの年度を元号に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>和暦元号</returns>
        public static string ToNendoGengoString(this DateTime date)
        {
            DateTime dte;
            if (date.Month >= 1 && date.Month <= 3)
            {
                dte = new DateTime(date.Year - 1, 4, 1);
            }
            else
            {
                dte = new DateTime(date.Year, 4, 1);
            }
            // The range check is made on the fiscal-year start rather than on the given date. With
            // 31 Mar 2020 that start is 1 Apr 2019 and the result is "H".
            if (dte < ci.DateTimeFormat.Calendar.MinSupportedDateTime || dte > ci.DateTimeFormat.Calendar.MaxSupportedDateTime)
            {
                return null;
            }
            JapaneseCalendar jc = new JapaneseCalendar();
            if (jc.GetEra(dte) > 0)
            {
                return Gengou_Alpha[jc.GetEra(dte) - 1];
            }
            return null;
        }
        /// <summary>
        /// DateTimeをSQLiteの日付文字列に変換する拡張メソッド。
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>西暦年-月-日</returns>
        public static string ToSQLiteDateString(this DateTime date)
        {
            // Built from numbers rather than a culture format, giving for example "2024-04-01".
            // The year is not padded, so years below 1000 come out shorter than four digits.
            return date.Year.ToString() + "-" + date.Month.ToString("00") + "-" + date.Day.ToString("00");
        }

        #endregion

        /// <summary>
        /// 値が指定範囲内（両端を含む）かどうかを判定する拡張メソッド。
        /// </summary>
        /// <param name="val">値</param>
        /// <param name="fromValue">下限</param>
        /// <param name="toValue">上限</param>
        /// <returns>範囲内ならtrue</returns>
        public static bool IsRange<T>(this T val, T fromValue, T toValue) where T : IComparable
        {
            // Both ends are inclusive, so 5.IsRange(1, 5) is true. When fromValue is greater than
            // toValue no value passes, and val must be non-null for reference types.
            if (val.CompareTo(fromValue) >= 0 && val.CompareTo(toValue) <= 0)
            {
                return true;
            }
            return false;
        }
    }
}
