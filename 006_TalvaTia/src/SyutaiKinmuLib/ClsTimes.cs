/*
 * Holds the table of ClsTime slots and the totals from the last GetTimes call. GetTimes clips one
 * working period to every slot, sums the fees into Money and the minutes outside slot index 2 into
 * OtMin, and returns the clipped slots carrying the same totals. Save, Load and GetCSV move the
 * table to and from comma-separated lines.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System.Collections;

    public class ClsTimes : System.Collections.ArrayList
    {
        public int Money = 0;
        public int OtMin = 0;

        public void Init()
        {
            // Appends the built-in table without clearing first, so a second call duplicates it.
            // Slot index 2 is the one GetTimes leaves out of OtMin.
            ClsTime time1 = new ClsTime("07:00", "07:59", 10, 30, 200);
            Add(time1);
            ClsTime time2 = new ClsTime("08:00", "08:29", 5, 15, 100);
            Add(time2);
            ClsTime time3 = new ClsTime("08:30", "17:30", 0, 0, 0);
            Add(time3);
            ClsTime time4 = new ClsTime("17:31", "18:00", 5, 15, 100);
            Add(time4);
            ClsTime time5 = new ClsTime("18:01", "18:30", 5, 15, 150);
            Add(time5);
            ClsTime time6 = new ClsTime("18:31", "19:00", 5, 15, 200);
            Add(time6);
            ClsTime time7 = new ClsTime("19:01", "19:30", 5, 15, 200);
            Add(time7);
            ClsTime time8 = new ClsTime("19:31", "20:00", 5, 15, 300);
            Add(time8);
        }

        public void Init(ClsTimes TimeList)
        {
            // The ClsTime objects of TimeList are shared, not copied.
            this.Clear();
            foreach (ClsTime t2 in TimeList)
            {
                this.Add(t2);
            }
        }

        public void Save(string strFlnm)
        {
            //'  	データファイルを記録する。

            ArrayList wTxt = new ArrayList();
            foreach (ClsTime t2 in this)
            {
                string st = t2.GetCSV();

                wTxt.Add(st);
            }
            TalvaTia.SYS.ClsSystem.PutStringData(strFlnm, wTxt);
        }
        public void Load(string strFlnm)
        {
            //'	データファイルを読み込む。

            ArrayList wTxt = TalvaTia.SYS.ClsSystem.GetStringData(0,strFlnm);
            // An empty result keeps the current table rather than clearing it.
            if (wTxt.Count > 0)
            {
                Clear();
                foreach (string str in wTxt)
                {
                     ClsTime t2 = new ClsTime();
                    t2.Set(str);
                    this.Add(t2);
                }
            }
        }

        public ArrayList GetCSV()
        {
            ////'	データファイルの文字リストを返す。
            ArrayList strList = new ArrayList();
            foreach (ClsTime obj in this)
            {
                string st = obj.GetCSV();

                strList.Add(st);
            }
            return strList;
        }

        public  ClsTimes GetTimes(ClsHhMm StTime, ClsHhMm EdTime)
        {
            ClsTimes ret = new ClsTimes();
            int iNo = 0;
            Money = 0;
            OtMin = 0;
            foreach (ClsTime obj in this)
            {
                ClsTime w = obj.Chk(StTime, EdTime);
                w.Calc();
                Money += w.ryokin;
                ret.Add(w);
                // Index 2 is positional, so a loaded table must keep its slots in the same order.
                // With the built-in table and work from 08:00 to 18:10, three slots contribute 29
                // min for 100, 29 min for 100 and 9 min for 75, so Money is 275 and OtMin is 67,
                // which GetMin shows as 01:07.
                if (iNo != 2)
                {
                    OtMin += w.min;
                }
                iNo++; 
            }
            ret.OtMin = this.OtMin;
            ret.Money = this.Money;
            return ret;

        }

        public string GetMin()
        {
            int ii = OtMin;
            string strMin = ii.ToString("00"); ;
            int iHH = 0;
            if (ii > 60)
            {
                iHH = ii / 60;
                ii = ii - (iHH * 60);
                strMin = iHH.ToString("00") + ":" + ii.ToString("00");
            }
            return strMin;
        }
    }
}
