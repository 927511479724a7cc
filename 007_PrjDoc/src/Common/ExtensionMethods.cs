using System;
using System.Globalization;

namespace PrjDoc.Common
{
    public static class ExtensionMethods
    {
        /// <summary>
        /// 西暦の年度: the school year starts in April, so 2024/03/31 gives 2023.
        /// </summary>
        public static int ToSeirekiNendo(this DateTime date)
        {
            return date.Month < 4 ? date.Year - 1 : date.Year;
        }

        /// <summary>
        /// True when value occurs in text, ignoring case and full/half width ("ＡＢ" matches "ab").
        /// </summary>
        public static bool ContainsIgnoreCaseWidth(this string text, string value)
        {
            return CultureInfo.CurrentCulture.CompareInfo.IndexOf(text, value, CompareOptions.IgnoreCase | CompareOptions.IgnoreWidth) >= 0;
        }
    }
}
