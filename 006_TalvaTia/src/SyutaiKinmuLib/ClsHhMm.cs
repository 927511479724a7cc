/*
 * Holds a time of day or a duration both as text (strHM) and as the numbers hh and mm, which are
 * kept in step by hand. Set(string) and SetHM parse the text into the numbers, and GetHM formats
 * the numbers back into text. Plus and Minus reparse this object's text, combine it with the other
 * value, and return a new object with minutes carried or borrowed into 0–59. Hours are not wrapped
 * at 24.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsHhMm
    {
        //'時刻クラス。
        //'  	時刻 strHM,
        //'   	時 hh,
        //'   	分 mm,

        public string strHM = "00:00";
        public int hh = 0;
        public int mm = 0;

        public ClsHhMm()
        {
            strHM = "00:00";
            hh = 0;
            mm = 0;
        }
        /// <summary>
        /// Only the first two ':'-separated parts are used, so any seconds part is dropped; text
        /// without ':' makes strs[1] throw.
        /// </summary>
        public ClsHhMm(String str)
        {
            string[] strs = str.Split(':');
            Set(strs[0] + ":" + strs[1]);
        }
        public void Set(String str)
        {
            string[] strs = str.Split(':');
            strHM = strs[0] + ":" + strs[1];
            SetHM();
        }
        /// <summary>
        /// Copies all three fields as they are, without reparsing.
        /// </summary>
        public void Set(ClsHhMm obj)
        {
            strHM = obj.strHM;
            hh = obj.hh;
            mm = obj.mm;
        }
        public void Set(string strH, string strM)
        {
            Set(strH + ":" + strM);
        }

        //'加算
        public ClsHhMm Plus(String str)
        {
            ClsHhMm retHHmm = new ClsHhMm();

            // Reparses strHM, so this object's text, not its hh and mm, decides the result.
            SetHM();
            ClsHhMm wHHmm = new ClsHhMm(str);

            retHHmm.hh = wHHmm.hh + hh;
            retHHmm.mm = wHHmm.mm + mm;

            // Carries whole hours out of the minutes: 08:45 plus 01:30 gives 9 h 75 min, then
            // 10:15; 23:30 plus 01:00 gives 24:30.
            while (retHHmm.mm >= 60)
            {
                retHHmm.mm = retHHmm.mm - 60;
                retHHmm.hh++;
            }
            retHHmm.GetHM();
            return retHHmm;
        }

        //'加算
        public ClsHhMm Plus(ClsHhMm cHM)
        {
            ClsHhMm retHHmm = new ClsHhMm();

            SetHM();
            // cHM's hh and mm are used directly; its text is not reparsed.
            retHHmm.hh = cHM.hh + hh;
            retHHmm.mm = cHM.mm + mm;

            while (retHHmm.mm >= 60)
            {
                retHHmm.mm = retHHmm.mm - 60;
                retHHmm.hh++;
            }
            retHHmm.GetHM();
            return retHHmm;
        }

        //'減算
        public ClsHhMm Minus(String str)
        {
            ClsHhMm retHHmm = new ClsHhMm();

            SetHM();
            ClsHhMm wHHmm = new ClsHhMm(str);

            retHHmm.hh = hh - wHHmm.hh;
            retHHmm.mm = mm - wHHmm.mm;
            // Borrows an hour while the minutes are negative. An end before the start gives
            // negative hours: 08:00 minus 09:30 is -1 h -30 min, then -2 h 30 min, formatted as
            // -02:30.
            while (retHHmm.mm < 0)
            {
                retHHmm.hh = retHHmm.hh - 1;
                retHHmm.mm = retHHmm.mm + 60;
            }
            retHHmm.GetHM();
            return retHHmm;
        }

        //'減算
        public ClsHhMm Minus(ClsHhMm cHM)
        {
            ClsHhMm retHHmm = new ClsHhMm();

            SetHM();
            retHHmm.hh = hh - cHM.hh;
            retHHmm.mm = mm - cHM.mm;
            while (retHHmm.mm < 0)
            {
                retHHmm.hh--;
                retHHmm.mm = retHHmm.mm + 60;
            }
            retHHmm.GetHM();
            return retHHmm;
        }

        public void SetHM()
        {
            string[] strs = strHM.Split(':');

            // short.Parse throws FormatException on a non-numeric part and OverflowException
            // beyond the short range.
            hh = short.Parse(strs[0]);
            mm = short.Parse(strs[1]);
        }

        public string GetHM()
        {
            string aHM = hh.ToString("00");
            aHM = aHM + ":" + mm.ToString("00");
            strHM = aHM;
            return aHM;
        }

        public int GetMin()
        {
            int ret = hh * 60 + mm;
            return ret;
        }

        /// <summary>
        /// Returns 1 when this time is earlier than obj, 0 when equal and -1 when later, comparing
        /// hh and then mm rather than the text.
        /// </summary>
        public int Chk(ClsHhMm obj)
        {
            int ret = 0;
            if (hh < obj.hh)
            {
                ret = 1;
            }
            else if (hh == obj.hh)
            {
                if (mm < obj.mm)
                {
                    ret = 1;
                }
                else if (mm == obj.mm)
                {
                    ret = 0;
                }
                else
                {
                    ret = -1;
                }
            }
            else
            {
                ret = -1;
            }
            return ret;
        }
    }
}
