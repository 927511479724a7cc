/*
 * Gives the number of days in a month, working out February from a year/month text.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsYearMonth
    {

        int[] Days = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31 };

        /// <summary>
        /// nn is a month from 1 to 12; any other value throws IndexOutOfRangeException.
        /// </summary>
        public int GetDays(int nn)
        {
            return Days[nn - 1];
        }

        //  年と月数がわかっているときに、その月の日数を返す
        public int GetDays(string strYM)
        {
            string[] ss;
            ss = strYM.Split('/');
            int ii = short.Parse(ss[1]);
            int id = Days[ii - 1];
            // For February, parses day 28 of that year and month, steps forward one day and
            // rereads the month; if it is still 2, the year has a 29th. DateTime.Parse follows the
            // current culture.
            if (ii == 2)
            {
                string w = ss[0] + "/" + ss[1] + "/" + "28";
                DateTime dt = DateTime.Parse(w);
                DateTime dt2 = dt.AddDays(1);
                int ij = GetMonth(dt2.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture));
                if (ii == ij) id = 29;
            }
            return id;
        }

        public int GetMonth(string strYMD)
        {
            string[] ss;
            ss = strYMD.Split('/');
            int id = short.Parse(ss[1]);
            return id;
        }
    }
}
