/*
 * Converts text for the conversion: numbers (0 when invalid), NULL-or-value SQL literals, yyyyMMdd
 * dates, April-start fiscal years and Japanese eras. Several build on others, such as ConvStrToInt
 * on StrToInt and GetWarekiNendo on GetSeirekiNendo.
 */
using System;
using System.Globalization;
using Microsoft.VisualBasic;

namespace StudentEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// 変換処理の共通関数（数値・NULL・和暦・年度）
    /// </summary>
    public static class ClsCommon
    {
        private static readonly string[] GengoShortNames = { "M", "T", "S", "H", "R" };
        private static readonly string[] GengoNames = { "明治", "大正", "昭和", "平成", "令和" };

        private static CultureInfo Wareki()
        {
            // A new culture is made on each call, because setting the calendar on a shared
            // read-only culture would throw.
            CultureInfo culture = new CultureInfo("ja-JP");
            culture.DateTimeFormat.Calendar = new JapaneseCalendar();
            return culture;
        }

        //数値に変換する（数値でなければ0）
        public static int StrToInt(string value)
        {
            // TryParse leaves 0 on failure, so null, "", "abc" and "12.5" all give 0.
            int.TryParse(value, out int result);
            return result;
        }

        //全角数字も数値に変換する
        public static int ConvStrToInt(string value)
        {
            // Narrowing first turns full-width "１２" into "12"; null becomes "" and so gives 0.
            return StrToInt(Strings.StrConv(value ?? "", VbStrConv.Narrow));
        }

        //空ならNULL、それ以外は数値
        public static string NullOrInt(string value)
        {
            // Non-numeric text still gives "0", not NULL.
            return string.IsNullOrEmpty(value) ? "NULL" : StrToInt(value).ToString();
        }

        //空ならNULL、それ以外はSQLの文字列
        public static string NullOrString(string value)
        {
            return string.IsNullOrEmpty(value) ? "NULL" : ClsDbSql.SqlEescape(value);
        }

        //YYYY/MM/DD を YYYYMMDD にする
        public static string GetYmd(string date)
        {
            return DateTime.TryParse(date, out DateTime dt) ? dt.ToString("yyyyMMdd") : "";
        }

        //西暦年度（4月始まり）を返す
        public static int GetSeirekiNendo(string date)
        {
            // Throws FormatException on text that is not a date. March belongs to the previous
            // year: 2024/03/31 gives 2023, and 2024/04/01 gives 2024.
            DateTime dt = DateTime.Parse(date);
            return dt.Month < 4 ? dt.Year - 1 : dt.Year;
        }

        //和暦年度を返す
        public static int GetWarekiNendo(string date)
        {
            // Reads the era year of April 1 of the fiscal year: 2020/03/31 is fiscal 2019, and
            // April 1, 2019 is Heisei 31, so the result is 31.
            return new JapaneseCalendar().GetYear(new DateTime(GetSeirekiNendo(date), 4, 1));
        }

        //今年度（current=false なら前年度）の西暦年度
        public static int GetTodaySeirekiNendo(bool current)
        {
            int nendo = GetSeirekiNendo(DateTime.Today.ToString("yyyy/MM/dd"));
            return current ? nendo : nendo - 1;
        }

        //日付（空なら今日）の元号略称
        public static string GetTodayGengoShortName(string date = "")
        {
            return ClsUtility.GetTodayGengoShortName(string.IsNullOrEmpty(date) ? DateTime.Today.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) : date);
        }

        //和暦年だけの値から元号略称を決める（今の令和の年以下なら令和、31年以下なら平成、それ以外は昭和）
        public static string GetTaisyoGengoShortName(int year)
        {
            int reiwa = new JapaneseCalendar().GetYear(DateTime.Today);
            if (year <= reiwa) return "R";
            // With a current Reiwa year of N, years 1 to N give R, years N+1 to 31 give H, and
            // larger years give S.
            return year <= 31 ? "H" : "S";
        }

        //元号略称から元号名
        public static string GetShortNameToGengo(string shortName)
        {
            // Both arrays must keep the same order; an unknown short name gives "".
            int i = Array.IndexOf(GengoShortNames, shortName);
            return i < 0 ? "" : GengoNames[i];
        }

        //「令和5年4月2日」「令和5年04月02日」を西暦の日付にする
        public static DateTime WarekiToSeireki(string wareki)
        {
            // gg reads the era name; text that does not match the pattern throws FormatException.
            return DateTime.ParseExact(wareki, "ggy年M月d日", Wareki());
        }
    }
}
