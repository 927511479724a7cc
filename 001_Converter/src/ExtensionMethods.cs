/*
 * Extension methods on DateTime that format dates in the Japanese era calendar as a one-letter era
 * code, the era name, the era year or a full date, plus Western fiscal-year and database date
 * strings. A shared ja-JP culture, whose calendar is switched to JapaneseCalendar in the static
 * constructor, drives the gg and yy patterns. Its supported range bounds every era method, which
 * returns null outside it. The nendo flag treats January to March as part of the previous fiscal
 * year by shifting the date back one year before formatting.
 */
using System;
using System.Globalization;

namespace Converter
{
    // 元号を拡張メソッド化 yyの部分がstring型で返却される（文字列の指定は要らなくなった）
    public static class ExtensionMethods
    {
        /// <summary>
        /// Indexed by era number minus one, so M, T, S, H and R cover eras 1 to 5. Eras 6 to 8 all map
        /// to "?", and any era above 8 makes the callers return null.
        /// </summary>
        private static string[] Gengou_Alpha = { "M", "T", "S", "H", "R", "?", "?", "?" };
        private static CultureInfo ci = new System.Globalization.CultureInfo("ja-JP");
        private static DateTime minDateTime;
        private static DateTime maxDateTime;

        /// <summary>
        /// Replacing the culture's calendar makes "gg" print the era name and "yy" the year within
        /// the era instead of Gregorian values; min and max are read afterwards so they reflect
        /// that calendar.
        /// </summary>
        static ExtensionMethods()
        {
            ci.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();
            minDateTime = ci.DateTimeFormat.Calendar.MinSupportedDateTime;
            maxDateTime = ci.DateTimeFormat.Calendar.MaxSupportedDateTime;
        }

        //元号＋年（年度対応）
        public static string ToWarekinenString(this DateTime date, bool nendo_Flag = false)
        {
            if (nendo_Flag)
            {
                // A null piece from an out-of-range date is concatenated as empty text, so the
                // result is still a string rather than null.
                return ToGengou_Knaji_String(date, nendo_Flag) + " " + ToWarekiYearString(date, nendo_Flag) + " 年";
            }
            else
            {
                return ToGengou_Knaji_String(date) + " " + ToWarekiYearString(date) + " 年";
            }
        }

        //アルファベット1文字に元号変換（年度対応）
        public static string ToGengouString(this DateTime date, bool nendo_Flag = false)
        {
            DateTime pDate = date;
            System.Globalization.JapaneseCalendar wareki = new System.Globalization.JapaneseCalendar();
            if (nendo_Flag)
            {
                // Fiscal years start in April: a February date is moved back one year and read as
                // the previous year's era, while an April date is left as is.
                if (pDate.Month >= 1 && pDate.Month <= 3)
                {
                    pDate = pDate.AddYears(-1);
                }
            }
            if (pDate < minDateTime || pDate > maxDateTime)
            {
                return null;
            }
            // Eras 1 to 8 index the array; a higher era number returns null.
            if (wareki.GetEra(pDate) >= 1 && wareki.GetEra(pDate) <= Gengou_Alpha.Length)
            {
                return Gengou_Alpha[wareki.GetEra(pDate) - 1];
            }
            else { return null; }
        }

        //2文字漢字に元号変換（年度対応）
        public static string ToGengou_Knaji_String(this DateTime date, bool nendo_Flag = false)
        {
            DateTime pDate = date;
            if (nendo_Flag)
            {
                if (pDate.Month >= 1 && pDate.Month <= 3)
                {
                    pDate = pDate.AddYears(-1);
                }
            }
            if (pDate < minDateTime || pDate > maxDateTime)
            {
                return null;
            }
            return pDate.ToString("gg", ci);
        }

        //和暦の何年かを文字列変換（年度対応）
        public static string ToWarekiYearString(this DateTime date, bool nendo_Flag = false)
        {
            DateTime pDate = date;
            if (nendo_Flag)
            {
                if (pDate.Month >= 1 && pDate.Month <= 3)
                {
                    pDate = pDate.AddYears(-1);
                }
            }
            if (pDate < minDateTime || pDate > maxDateTime)
            {
                return null;
            }
            return pDate.ToString("yy", ci);
        }

        //和暦で日付を文字列変換
        public static string ToWarekiDateString(this DateTime date)
        {
            System.Globalization.JapaneseCalendar wareki = new System.Globalization.JapaneseCalendar();
            if (date < minDateTime || date > maxDateTime)
            {
                return null;
            }
            if (wareki.GetEra(date) >= 1 && wareki.GetEra(date) <= Gengou_Alpha.Length)
            {
                string gengou = Gengou_Alpha[wareki.GetEra(date) - 1];
                // Era year, month and day are padded to two digits, so era 5, year 3, month 4, day
                // 5 gives R03/04/05.
                return gengou + wareki.GetYear(date).ToString("00") + "/" + date.Month.ToString("00") + "/" + date.Day.ToString("00");
            }
            else { return null; }
        }

        //和暦で日付を文字列変換（漢字）
        public static string ToWarekiDateString_Kanji(this DateTime date)
        {
            System.Globalization.JapaneseCalendar wareki = new System.Globalization.JapaneseCalendar();
            if (date < minDateTime || date > maxDateTime)
            {
                return null;
            }
            if (wareki.GetEra(date) >= 1 && wareki.GetEra(date) <= Gengou_Alpha.Length)
            {
                return date.ToString("gg", ci) + wareki.GetYear(date).ToString("00") + "年" + date.Month.ToString("00") + "月" + date.Day.ToString("00") + "日";
            }
            else { return null; }
        }


        //年度を西暦で返却
        public static string ToSeirekiNendoString(this DateTime date)
        {
            DateTime pDate;
            // A January to March date in year N yields N-1, and any other month yields N; the
            // April 1 date is built only to read its year.
            if (date.Month >= 1 && date.Month <= 3)
            {
                pDate = new DateTime(date.Year - 1, 4, 1);
            }
            else
            {
                pDate = new DateTime(date.Year, 4, 1);
            }
            return pDate.Year.ToString();
        }

        //データベース登録用の日付文字列
        public static string ToSQLiteDateString(this DateTime date)
        {
            // Month and day are padded to two digits, giving year-month-day text; the year format
            // pads only to two digits, so four-digit years print as they are.
            return date.Year.ToString("00") + "-" + date.Month.ToString("00") + "-" + date.Day.ToString("00");
        }
    }
}
