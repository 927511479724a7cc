/*
 * Holds one day's attendance for one code: the date text, start, end and worked time as ClsHhMm,
 * and nTimes, the per-slot breakdown that ClsTimes.GetTimes produces. Set fills it from a ClsInOut
 * record and Calc derives the worked time and the breakdown. The date helpers normalise 年/月/日 to
 * '/' before splitting.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsDay
    {
        //////// 日ごとの勤務時間を保持するクラス。
        public string strCode = "";
        public string strDate = "";
        public ClsHhMm stTime = new ClsHhMm();
        public ClsHhMm edTime = new ClsHhMm();
        public ClsHhMm wkTime = new ClsHhMm();
        public const int
           Time0 = 0,
           Time1 = 1,
           Time2 = 2,
           Time3 = 3,
           Time4 = 4,
           Time5 = 5,
           Time6 = 6,
           Time7 = 7,
           Time8 = 8,
           Time9 = 9;
        public ClsTimes nTimes = new ClsTimes();

        /// <summary>
        /// Each time string must contain a ':' with numbers on either side, as ClsInOut.CalcTime
        /// leaves wkTime; an empty string makes ClsHhMm.Set throw.
        /// </summary>
        public void Set(ClsInOut obj)
        {
            strCode = obj.strCode;
            strDate = obj.strDate;
            stTime.Set(obj.stTime);
            edTime.Set(obj.edTime);
            wkTime.Set(obj.wkTime);
        }

        /// <summary>
        /// Uses the built-in slot table from ClsTimes.Init. The overload below takes a caller's
        /// table instead, and shares its ClsTime objects rather than copying them.
        /// </summary>
        public void Calc()
        {
            //// 勤務時間を計算する。
            wkTime = edTime.Minus(stTime);

            ClsTimes wTimes = new ClsTimes();
            wTimes.Init();
            nTimes = wTimes.GetTimes(stTime, edTime);
        }
        public void Calc(ClsTimes IniTimes)
        {
            //// 勤務時間を計算する。
            wkTime = edTime.Minus(stTime);
            ClsTimes wTimes = new ClsTimes();
            wTimes.Init(IniTimes); nTimes = wTimes.GetTimes(stTime, edTime);
        }
        /// <summary>
        /// Rewrites strDate in place, so later reads see the slash form; a date ending in 日 gains a
        /// trailing '/' and an empty last part.
        /// </summary>
        public void ChkDate()
        {
            strDate = strDate.Replace('年', '/');
            strDate = strDate.Replace('月', '/');
            strDate = strDate.Replace('日', '/');
        }
        public string GetYM()
        {
            ChkDate();
            string[] strList = strDate.Split('/');
            string wStrDate = strList[0] + strList[1];
            return wStrDate;
        }
        public string GetYMW()
        {
            ChkDate();
            string[] strList = strDate.Split('/');
            string wStrDate = strList[0] + "年" + strList[1] + "月";
            return wStrDate;
        }
        public int GetDay()
        {
            ChkDate();
            string[] strList = strDate.Split('/');
            // short.Parse turns a day part such as "05" into 5 and throws on text that is not a
            // number.
            int ii = short.Parse(strList[2]);
            return ii;
        }



    }
}
