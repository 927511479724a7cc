/*
 * Describes one person by code, class, kana and name, with a ClsDayList of their days. The year
 * and month getters forward to that list, which reads its first day.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsPerson
    {
        public string strCode = "";
        public string strClas = "";
        public string strKana = "";
        public string strName = "";

        public ClsDayList DayList = new ClsDayList();

        /// <summary>
        /// Needs at least four comma-separated fields, in the order code, class, kana, name.
        /// </summary>
        public void Set(string str)
        {
            string[] strs = str.Split(',');
            strCode = strs[0];
            strClas = strs[1];
            strKana = strs[2];
            strName = strs[3];
        }
        /// <summary>
        /// Overwrites code and name from the record and appends a new ClsDay built from it, so the
        /// record's times must meet ClsDay.Set's format.
        /// </summary>
        public void Set(ClsInOut obj)
        {
            strCode = obj.strCode;
            strName = obj.strName;
            ClsDay wDay = new ClsDay();
            wDay.Set(obj);
            DayList.Add(wDay);
        }

        public string GetYM()
        {
            string retYM = "";
            if (DayList.Count > 0)
            {
                retYM = DayList.GetYM();
            }
            return retYM;
        }
        public string GetYMW()
        {
            string retYM = "";
            if (DayList.Count > 0)
            {
                retYM = DayList.GetYMW();
            }
            return retYM;
        }
        public string GetYMD()
        {
            string retYM = "";
            if (DayList.Count > 0)
            {
                retYM = DayList.GetYMD();
            }
            return retYM;
        }
        public string GetYMS()
        {
            string retYM = "";
            if (DayList.Count > 0)
            {
                retYM = DayList.GetYMS();
            }
            return retYM;
        }
        /// <summary>
        /// Falls back to the code when no name is set.
        /// </summary>
        public string GetName()
        {
            string retName = strName;
            if (retName=="")
            {
                retName = strCode;
            }
            return retName;
        }
    }
}
