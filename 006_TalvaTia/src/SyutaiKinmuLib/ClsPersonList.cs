/*
 * Keeps one ClsPerson per code and reads the month of the first person's first day.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;
    using System.Collections;

    public class ClsPersonList : System.Collections.ArrayList
    {
        public void Init() { this.Clear(); }

        /// <summary>
        /// For a code already present, obj's days are appended to the stored person and obj itself,
        /// including its name and class, is not kept; otherwise obj is added. The search is linear.
        /// </summary>
        public void ChkAdd(ClsPerson obj)
        {
            bool bx = false;
            foreach (ClsPerson PerList in this)
            {
                if (PerList.strCode.Equals(obj.strCode))
                {
                    foreach (ClsDay day in obj.DayList)
                    {
                        PerList.DayList.Add(day);
                    }
                    bx = true;
                    break;

                }
            }
            if (!bx)
            {
                this.Add(obj);
            }
        }

        /// <summary>
        /// Returns an empty string when there is no person or the first person has no days.
        /// </summary>
        public string GetYM()
        {
            string strDate = "";
            int jj = Count;
            if (jj > 0)
            {
                ClsPerson person = (ClsPerson)this[0];
                ClsDayList wDL = person.DayList;
                int ii = wDL.Count;

                if (ii > 0)
                {
                    ClsDay day = (ClsDay)wDL[0];
                    strDate = day.GetYM();
                }
            }
            return strDate;
        }
    }
}
