/*
 * Computes child allowance figures for a year. Get_Nenrei gives the age on April 1. Chk_Gakunen
 * places a child in a stage for the allowance year, which runs from February to the next January.
 * Get_Year_Teate turns that stage into twelve monthly amounts using five rates that Get_Gaku reads
 * from the first row of the 児童手当額 table.
 */
using System;
using System.Data;
using PrjStaff2.DB;

namespace PrjStaff2.Jidouteate
{
    /// <summary>
    /// 児童手当の計算。年度 year の手当は2月分から翌年1月分まで（6月・10月・2月支給）
    /// </summary>
    static class ClsCommonJidou
    {
        /// <summary>
        /// 年度初め（4月1日）の年齢。まだ生まれていなければ null
        /// </summary>
        public static int? Get_Nenrei(DateTime birthday, int year)
        {
            DateTime kijun = new DateTime(year, 4, 1);
            // A child born on April 1 gets age 0; one born later gets null.
            if (birthday > kijun) return null;
            return ClsCommon.GetAge(birthday, kijun);
        }

        /// <summary>
        /// 手当の年（2月～翌年1月）での在学区分。学年は4月1日の年度で決まる
        /// </summary>
        public static Zaigaku Chk_Gakunen(DateTime birthday, int year)
        {
            DateTime start = new DateTime(year, 2, 1);
            DateTime end = new DateTime(year + 1, 2, 1);
            if (birthday >= end) return Zaigaku.生まれてない;
            if (birthday >= start) return Zaigaku.誕生年;
            // Example: born 2021-05-10, year 2024; plus three years is 2024-05-10, which is before
            // the end but not before the start, so the child falls in 三歳誕生年.
            if (birthday.AddYears(3) >= end) return Zaigaku.三歳未満;
            if (birthday.AddYears(3) >= start) return Zaigaku.三歳誕生年;

            // 4月2日から翌年4月1日生まれが同じ学年
            int nendo = (birthday.Month > 4 || (birthday.Month == 4 && birthday.Day >= 2)) ? birthday.Year : birthday.Year - 1;
            int k = year - nendo;
            if (k < 7) return Zaigaku.小学入学前;
            if (k > 18) return Zaigaku.成人;
            return (Zaigaku)((int)Zaigaku.小学１年 + k - 7);
        }

        /// <summary>
        /// 月ごとの手当額。添字1～12が1月～12月分（1月分は翌年）
        /// </summary>
        public static int[] Get_Year_Teate(Zaigaku zaigaku, DateTime birthday, int childCount, bool tokurei)
        {
            int[] gaku = Get_Gaku();
            int[] teate = new int[13];
            for (int i = 1; i <= 12; i++)
            {
                // 手当の年での並び（2月=0 … 1月=11）
                int order = (i + 10) % 12;
                int birthOrder = (birthday.Month + 10) % 12;
                Zaigaku z = zaigaku;
                // 2月・3月分は前の学年
                if ((i == 2 || i == 3) && z >= Zaigaku.小学１年) z = z - 1;

                int kubun;
                if (z == Zaigaku.生まれてない || z > Zaigaku.中学３年)
                    kubun = 0;
                else if (z == Zaigaku.誕生年)
                    kubun = order > birthOrder ? 1 : 0;
                else if (z == Zaigaku.三歳未満 || (z == Zaigaku.三歳誕生年 && order <= birthOrder))
                    kubun = 1;
                else if (z <= Zaigaku.小学６年)
                    kubun = childCount >= 3 ? 3 : 2;
                else
                    kubun = 4;

                // With tokurei set, rate 5 replaces every nonzero rate.
                teate[i] = kubun == 0 ? 0 : (tokurei ? gaku[5] : gaku[kubun]);
            }
            return teate;
        }

        /// <summary>
        /// 児童手当額（Gaku1～Gaku5）。添字1～5
        /// </summary>
        private static int[] Get_Gaku()
        {
            int[] gaku = new int[6];
            DataTable dataTable = ClsDB.SelectDB(DBName.児童手当額);
            // With no rows, every rate stays 0, so all computed amounts are 0.
            if (dataTable.Rows.Count == 0) return gaku;
            for (int i = 1; i <= 5; i++)
            {
                // A non-numeric GakuN column leaves that rate at 0.
                int.TryParse(dataTable.Rows[0]["Gaku" + i].ToString(), out gaku[i]);
            }
            return gaku;
        }
    }
}
