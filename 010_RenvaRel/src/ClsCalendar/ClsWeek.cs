/*
 * Maps a weekday name to 0 for Sunday through 6 for Saturday, or to -1 when nothing matches. The
 * name can be the English one that DayOfWeek.ToString produces or the single-character form in
 * strYoubi. Calendar adds 2 to the index to get the grid column.
 */
using System;

namespace RenvaRel.ClsCalendar
{
    public class ClsWeek
    {
        /// <summary>
        /// 曜日名
        /// </summary>
        public string[] strWeeks = new string[] { "Sunday", "Monday", "Tuesday",
        "Wednesday", "Thursday", "Friday", "Saturday" };
        public string[] strYoubi = new string[] { "日", "月", "火",
        "水", "木", "金", "土" };

        /// <summary>
        /// 曜日名から配列番号を返す
        /// </summary>
        /// <param name="str"></param>
        /// <returns>0=日-6=土</returns>
        public int GetNo(string str)
        {
            int nn = -1;    // 見つからない
            for (int n = 0; n < 7; n++)
            {
                if (str.Equals(strWeeks[n]))
                {
                    nn = n;
                    break;
                }
                if (str.Equals(strYoubi[n]))
                {
                    nn = n;
                    break;
                }
            }
            return nn;
        }
    }
}
