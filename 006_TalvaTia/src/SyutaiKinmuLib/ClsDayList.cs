/*
 * Collects ClsDay objects and answers year and month questions from the first one only; on an
 * empty list each getter returns an empty string.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsDayList : System.Collections.ArrayList
    {
        public void Init() { this.Clear(); }
        public string GetYM()
        {
            string strDate = "";
            if (Count > 0)
            {
                ClsDay wDay = (ClsDay)this[0];
                strDate = wDay.GetYM();
            }
            return strDate;
        }

        public string GetYMW()
        {
            string strDate = "";
            if (Count > 0)
            {
                ClsDay wDay = (ClsDay)this[0];
                strDate = wDay.GetYMW();
            }
            return strDate;
        }

        /// <summary>
        /// Returns strDate as stored, which is already in slash form if GetYM, GetYMW or GetDay has
        /// run on that day.
        /// </summary>
        public string GetYMD()
        {
            string strDate = "";
            if (Count > 0)
            {
                ClsDay wDay = (ClsDay)this[0];
                strDate = wDay.strDate;
            }
            return strDate;
        }

        /// <summary>
        /// Unlike GetYM, this does not call ChkDate, so a date still written with 年/月 is split
        /// on those characters as well as on '/'.
        /// </summary>
        public string GetYMS()
        {
            string strDate = "";
            if (Count > 0)
            {
                ClsDay wDay = (ClsDay)this[0];
                string wStrDate = wDay.strDate;
                // "Y年M月D日" splits into Y, M and D日, giving "Y/M". Text with no separator at all
                // makes strs[1] throw.
                string[] strs = wStrDate.Split(new char[] { '/', '年', '月' });
                strDate = strs[0] + "/" + strs[1];
            }
            return strDate;
        }
    }
}
