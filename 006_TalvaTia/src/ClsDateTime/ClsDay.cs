/*
 * Keeps calendar data for working and non-working days and converts date and time text. Cls7Day
 * holds seven consecutive ClsDate entries that can be marked with a circle. ClsDay keeps one month
 * of per-day flags, where 0 is a working day. It loads them from a "<prefix>yyyyMM.DAT" file or,
 * when that file is absent, flags Saturdays and Sundays, and then turns the flags into lists of
 * working-day strings. Dates move through the code as "y/m/d" strings split on '/', and the flags
 * array is indexed by day of month. ClsTime, ClsWeek and ClsYM keep no state: they normalise
 * "hh:mm" text, find the Monday of a week and step year-month values. ClsDay's list methods read
 * whatever year, month and DayMax were last set by Init, Set, Load or LoadDate.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.IO;
using TalvaTia.SYS;

namespace TalvaTia.ClsDateTime
{
//----------------------
    public class Cls7Day
    {
        /// <summary>
        /// Creates fresh ClsDate objects in entries 0 to 6; until this or Set runs those entries
        /// are null, so SetSw, SetDay and GetDate would throw.
        /// </summary>
        public void Init()
        {
            for (int ii = 0; ii < 7; ii++)
            {
                Date[ii] = new ClsDate();
            }
        }
        /// <summary>
        /// Init replaces every entry, so any marks set earlier are lost.
        /// </summary>
        public void Set( DateTime value)
        {
            Init();
            for (int ii = 0; ii < 7; ii++)
            {
                Date[ii].yy     = value.Year;
                Date[ii].mm     = value.Month;
                Date[ii].dd     = value.Day;
                // The English DayOfWeek name is stored; GetDayOfWeekJap turns it into display
                // text.
                Date[ii].sWeek  = value.Date.DayOfWeek.ToString();
                // Advancing value by one day per entry keeps the seven entries consecutive across
                // month and year ends, so a start on a month's last day puts the next month's
                // first day in entry 1.
                value = value.AddDays(1);
            }
        }

        /// <summary>
        /// Only the first matching day is marked and the time of day is ignored.
        /// </summary>
        public void SetSw( DateTime value)
        {
            for (int ii = 0; ii < 7; ii++)
            {
                if (Date[ii].yy == value.Date.Year)
                {
                    if (Date[ii].mm == value.Date.Month)
                    {
                        if (Date[ii].dd == value.Date.Day)
                        {
                            Date[ii].SetSw(1);
                            // Returning here stops at the first match; because Set fills distinct
                            // consecutive days, only one entry can match anyway.
                            return;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Matches on the ClsDate's yy, mm and dd fields; a date outside the seven loaded days
        /// leaves every mark unchanged.
        /// </summary>
        public void SetDay(ClsDate dat)
        {
            for (int ii = 0; ii < 7; ii++)
            {
                if (Date[ii].yy == dat.yy)
                {
                    if (Date[ii].mm == dat.mm)
                    {
                        if (Date[ii].dd == dat.dd)
                        {
                            Date[ii].SetSw(1);
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Entry no must be 0 to 6 after Set; month 3 and day 7 give "03/07" followed by the
        /// weekday text from ClsYMD.
        /// </summary>
        public string GetDate(int no)
        {
            string str = "";
            str = Date[no].mm.ToString("00") +"/";
            str +=  Date[no].dd.ToString("00");
            str += ClsYMD.GetDayOfWeekJap(Date[no].sWeek);
            return str;
        }
        /// <summary>
        /// Set and Init fill entries 0 to 6.
        /// </summary>
        public ClsDate[] Date = new ClsDate[8];
    }
//----------------------
    public class ClsDate
    {
        public int yy=0;
        public int mm=0;
        public int dd=0;
        public string sWeek = "";
        public ClsSagyoTime sTime = new ClsSagyoTime();
        public ClsSagyoTime eTime = new ClsSagyoTime();
        /// <summary>
        /// Mark flag; SetSw(1) makes GetMark return the circle, and Cls7Day.Set resets it by
        /// creating new entries.
        /// </summary>
        public int Sw = 0;
        public string GetDate()
        {
            string str = "";
            str = mm.ToString("00") +"/";
            str +=  dd.ToString("00");
            str += ClsYMD.GetDayOfWeekJap(sWeek);
            return str;
        }
        /// <summary>
        /// A circle mark when Sw is 1; any other value shows nothing.
        /// </summary>
        public string GetMark()
        {
            string str = "";
            if (Sw == 1)
            {
                str = "○";
            }
            return str;
        }

        public void SetSw(int cf)
        {
            Sw = cf;
        }

    }
    //
    public class ClsDay
    {
        //----
        public int year;
        public int month;
        public int day;
        //----
        public const int DataMax = 32;
        /// <summary>
        /// Last day of the month, and the upper bound of the day loops below, which run over days 1
        /// to DayMax.
        /// </summary>
        public int DayMax = 0;
        /// <summary>
        /// 32 slots so that index 31 is valid.
        /// </summary>
        public int[] Day = new int[DataMax];
//-----
        public ClsDay()
        {
            Init();
        }
        
        public void Init()
        {
            year = 0;
            month = 0;
            day = 0;
            DayMax = 0;
            // Slot 0 is cleared too, and Save still writes it out.
            for (int ii = 0; ii < DataMax; ii++)Day[ii] = 0;
        }
//---- data set -----------------
        public void Set(string strDat)
        {
            // Needs three '/'-separated parts or the split indexing throws; each part goes through
            // ClsValue.StrToInt.
            string[] split = strDat.Split('/');
            year =  ClsValue.StrToInt(split[0]);
            month = ClsValue.StrToInt(split[1]);
            day = ClsValue.StrToInt(split[2]);
        }
        //--- file in ----
        public bool Load(string strPath,string strFlnm)
        {
            // Path and name are joined as they are, so strPath must already end with a separator.
            if (File.Exists(strPath+strFlnm) )
            {
                System.Collections.ArrayList stLA = SYS.ClsSystem.GetStringData(0,strPath+strFlnm);
                int count = stLA.Count;
                // Day is not cleared here, so slots the file does not name keep their earlier
                // values; LoadDate calls Init first to avoid that.
                for (int ii = 0; ii < count; ii++)
                {
                    string strData = (string)stLA[ii];
                    if (ii == 0)
                    {
                        DayMax = ClsValue.StrToInt(strData);
                    }
                    else
                    {
                        if (ii > DataMax) break;
                        string [] split = strData.Split(',');
                        int hh = ClsValue.StrToInt(split[0]);
                        // The slot comes from the line's first field, not its position, so "05,01"
                        // sets Day[5] to 1; a first field outside 0 to 31 throws.
                        Day[hh] = ClsValue.StrToInt(split[1]);
                    }
                }
            }
            else
            {
                string strLog = "File Not Found " + strPath + strFlnm + "\n";
                strLog += "休日の設定を実行してください";
                // The message names the missing file and asks the user to run the holiday setup.
                MessageBox.Show(strLog, "Check");
                return false;
            }
            return true;
        }
        //
        public void LoadDate(string strPath,string strPreFlnm,string strDate)
        {
            // Needs at least "y/m"; any day part is ignored and day stays 0 after Init.
            string[] split = strDate.Split('/');
            Init();
            year =  ClsValue.StrToInt(split[0]);
            month = ClsValue.StrToInt(split[1]);
            // DaysInMonth throws when month is outside 1 to 12, and it supplies DayMax for the
            // no-file case.
            DayMax = System.DateTime.DaysInMonth(year, month);
            // The year and month text are used exactly as split, so a month written "4" and one
            // written "04" name different files.
            string strFlnm = strPreFlnm + split[0] + split[1] + ".DAT";
            if (File.Exists(strPath + strFlnm))
            {
                // When the file exists, its first line replaces the DayMax worked out from the
                // calendar.
                Load( strPath, strFlnm );
            }
            else
            {
                // Without a file, Saturdays and Sundays get flag 1 and every other day 0.
                SetCheckOnHoliday();
            }
        }
        //---
        public int ChkNotHoliDay(string strDate)
        {
            // Reads only the day part of "y/m/d"; the year and month parts are not compared with
            // this object's month.
            string[] split = strDate.Split('/');
            int hh   = ClsValue.StrToInt(split[2]);
            return Day[hh];
        }

        public void SetCheckOnHoliday()
        {
            for (int ii = 0; ii < DayMax; ii++)
            {
                // hh runs from 1 to DayMax so that Day is indexed by day of month.
                int hh = ii + 1;
                string strDate = year.ToString("0000") + "/";
                strDate = strDate + month.ToString("00") + "/";
                strDate += hh.ToString("00");
                // Parsed with the current culture, and compared against the English DayOfWeek
                // names.
                string str = System.DateTime.Parse(strDate).DayOfWeek.ToString();
                int dat = 0;
                // Only weekends are flagged here; every weekday stays 0.
                if (str.Equals("Sunday")) dat = 1;
                if (str.Equals("Saturday")) dat = 1;
                Day[hh] = dat;
            }

        }
        //--- file out ----
        public void Save(string strPath,string strFlnm)
        {
            // The layout Load reads back: DayMax on the first line, then one two-digit
            // "index,flag" line per slot from 0 to 31, such as "07,01".
            System.Collections.ArrayList stLA = new System.Collections.ArrayList();

            string stData = DayMax.ToString("00");
            stLA.Add(stData);
            for (int ii = 0; ii < DataMax; ii ++ )
            {
                stData = ii.ToString("00") + "," + Day[ii].ToString("00");
                stLA.Add(stData);
            }
            SYS.ClsSystem.PutStringData(strPath+strFlnm, stLA);
        }
    //
        public void DayClear()
        {
            // Unlike Init, this keeps year, month, day and DayMax.
            for (int ii = 0; ii < DataMax; ii++)Day[ii] = 0;
        }

        public string GetDate()
        {
            // After LoadDate, day is 0, so the last field prints as "00".
            string str = year.ToString("0000");
            str = str + "/" + month.ToString("00");
            str = str + "/" + day.ToString("00");
            return str;
        }
        /// <summary>
        /// This uses ii as the day field.
        /// </summary>
        public string GetDate(int ii)
        {
            string str = year.ToString("0000");
            str = str + "/" + month.ToString("00");
            str = str + "/" + ii.ToString("00");
            return str;
        }
        /// <summary>
        /// Working days only, meaning the days whose flag is 0.
        /// </summary>
        public System.Collections.ArrayList GetDateList()
        {
            System.Collections.ArrayList sList = new System.Collections.ArrayList();
            // With DayMax 30 and flags on days 6 and 7, the list holds the strings for days 1 to 5
            // and 8 to 30 in order.
            for (int ii = 1; ii <= DayMax; ii++)
            {
                if (Day[ii] == 0)
                {
                    string strData = ClsYMD.GetStrYMD(year, month, ii);
                    sList.Add(strData);
                }
            }
            return sList;
        }
        //
        public System.Collections.ArrayList GetDateList(string strDat)
        {
            int dHoli = 0;
            int dYear = GetYear(strDat);
            if (year != dYear) dHoli = 1;
            int dMonth = GetMonth(strDat);
            if (month != dMonth) dHoli = 1;
            if (dHoli != 0)
            {
            }
            // Dates are built from this object's year and month, and only strDat's day part sets
            // the start; a day part of 20 lists the working days from 20 to DayMax.
            int dDay = GetDay(strDat);
            System.Collections.ArrayList sList = new System.Collections.ArrayList();
            for (int ii = dDay; ii <= DayMax; ii++)
            {
                if (Day[ii] == 0)
                {
                    string strData = ClsYMD.GetStrYMD(year, month, ii);
                    sList.Add(strData);
                }
            }
            return sList;
        }
        public DateTime[] GetDateTimeArray(System.Collections.ArrayList strList)
        {
            // Each string must be "y/m/d"; a day that does not exist in its month makes the
            // DateTime constructor throw.
            System.Collections.ArrayList dtList = new ArrayList();
            //
            foreach (string strA in strList)
            {
                int year = GetYear(strA);
                int mon  = GetMonth(strA);
                int day  = GetDay(strA);
                //
                DateTime datetime = new DateTime(year, mon, day,0,0,0,0);
                dtList.Add(datetime);
            }
            //
            int count = dtList.Count;
            // Copies the collected values into a typed array in strList order.
            DateTime[] dtArray = new DateTime[count];
            //
            for (int ii = 0; ii < count; ii++)
            {
                DateTime datetime = (DateTime)dtList[ii];
                dtArray[ii] = datetime;
            }
            return dtArray;
        }
        //
        public System.Collections.ArrayList ListOutHoliday(System.Collections.ArrayList strList)
        //---DayMax day none holiday
        {
            // Works in place and returns the same list. For each day with a flag above 0, only the
            // first entry equal to that day's GetStrYMD string is removed, so a duplicate keeps
            // its other copies, and the break stops the scan before indexes shift.
            for (int ii = 1; ii <= DayMax; ii++)
            {
                if (Day[ii] > 0)
                {
                    string strData = ClsYMD.GetStrYMD(year, month, ii);
                    int count = strList.Count;
                    for (int jj = 0; jj < count; jj++)
                    {
                        string str = (string)strList[jj];
                        if (str.Equals(strData))
                        {
                            strList.RemoveAt(jj);
                            break;
                        }
                    }
                }
            }
            return strList;
        }

        public int GetYear(string strDat)
        {
            string[] split = strDat.Split('/');
            int yy = ClsValue.StrToInt( split[0] );
            return yy;
        }
        public int GetMonth(string strDat)
        {
            string[] split = strDat.Split('/');
            int yy = ClsValue.StrToInt(split[1]);
            return yy;
        }
        public int GetDay(string strDat)
        {
            string[] split = strDat.Split('/');
            int yy = ClsValue.StrToInt(split[2]);
            return yy;
        }
        /// <summary>
        /// Removes every '/' and ':', so "12:30:00" becomes "123000"; spaces are kept.
        /// </summary>
        public static string ChangeDateTime(string strDate)
        {
            string strA = "";
            strA = strDate.Replace("/", "");
            strA = strA.Replace(":","");
            return strA;
        }
        /// <summary>
        /// Japanese year, month and day markers and '-' become '/', e.g. "2024年1月5日" gives
        /// "20240105".
        /// </summary>
        public static string ChgNeGappi2Num(string strDate)
        {
            string strA = strDate.Replace("年", "/");
            strA = strA.Replace("月", "/");
            strA = strA.Replace("日", "/");
            strA = strA.Replace("-", "/");
            string[] split = strA.Split('/');
            // A trailing '日' leaves an empty fourth part, which is ignored; fewer than three parts
            // throws.
            int ee = TalvaTia.SYS.ClsValue.StrToInt(split[0]);
            int dd = TalvaTia.SYS.ClsValue.StrToInt(split[1]);
            int ff = TalvaTia.SYS.ClsValue.StrToInt(split[2]);
            string strGappi = ee.ToString("0000") + dd.ToString("00") + ff.ToString("00");

            return strGappi;
        }
        public static string Day2( string str )
        {
            // "5" gives "05"; values of 100 or more keep all their digits.
            return ClsValue.StrToInt( str).ToString("00");
        }
    }//public class ClsDay

    public class ClsSagyoTime
    {
        public string StTime;
        public string EdTime;
        public void Init()
        {
            StTime = "";
            EdTime = "";
        }
        public void Set(string strA,string strB)
        {
            StTime = strA;
            EdTime = strB;
        }
        public string Save()
        {
            // "09:00" and "17:30" give "09:00,17:30," with a trailing comma.
            string strRet = StTime + "," + EdTime + ",";
            return strRet;
        }
        public string ChkStrTime( string str)
        {
            // Only returns the normalised text; StTime and EdTime are left unchanged.
            ClsTime dtTime = new ClsTime();
            str = dtTime.SetTime(str);
            return str;
        }
    }
//---
    public class ClsTime
    {
        /// <summary>
        /// Keeps the first four digits or left-pads with zeros, then clamps the hour to 0 to 24 and
        /// the minute to 0 to 59, e.g. "930" gives "09:30".
        /// </summary>
        public string SetTime(string str)
        {
            str = str.Replace(":", "");
            int count = str.Length;
            if (count > 4)
            {
                // Five or more digits keep the first four, so "12345" gives "12:34".
                str = str.Substring(0, 4);
            }
            else if (count < 4)
            {
                // Prefixing four zeros and keeping the last four left-pads: "930" becomes
                // "0000930", count is 3, and Substring(3) gives "0930".
                str = "0000" + str;
                count = str.Length - 4;
                str = str.Substring(count);
            }

            string strHH = str.Substring(0, 2);
            string strMM = str.Substring(2);
            int hh = ClsValue.StrToInt(strHH);
            // The hour is capped at 24, so "2400" stays "24:00" while "2575" becomes "24:59".
            if (hh > 24) hh = 24;
            if (hh < 0 ) hh = 0;
            int mm = ClsValue.StrToInt(strMM);
            if (mm > 59) mm = 59;
            if (mm < 0) mm = 0;
            string strData = hh.ToString("00") + ":" + mm.ToString("00");

            return strData;
        }
        /// <summary>
        /// Gives "hhmmss" without colons, but falls back to "00:00:00" with colons when the time
        /// does not have three parts.
        /// </summary>
        public static string GetTime(string strDateTime)
        {
            string[] split = strDateTime.Split(' ');
            string str = split[0];
            // Only with exactly one space is the part after it used; otherwise the first part is
            // taken, so text with two spaces gives the date part and falls back to "00:00:00".
            if (split.Length == 2) str = split[1];
            
            string[] split2 = str.Split(':');
            str = "00:00:00";
            if (split2.Length == 3)
            {
                int ii = ClsValue.StrToInt(split2[0]);
                int jj = ClsValue.StrToInt(split2[1]);
                int kk = ClsValue.StrToInt(split2[2]);
                str = ii.ToString("00") + jj.ToString("00") + kk.ToString("00");
            }
            return str;
        }
        /// <summary>
        /// "13:05:07" gives 130507; the fallback with colons depends on how StrToDouble treats it.
        /// </summary>
        public static double GetVal(string strDateTime)
        {
            // Parses the colon-free GetTime text, such as "130507".
            string str = GetTime(strDateTime);
            double dVal = TalvaTia.SYS.ClsValue.StrToDouble(str);
            return dVal;
        }
        //
        public static string GetTime2(string strDateTime)
        {
            string str = strDateTime;
            string[] split = strDateTime.Split(' ');
            // Text without a space comes back whole; with several spaces only the second part is
            // returned.
            if (split.Length > 1)
            {
                str = split[1];
            }
            return str;
        }
        //
        public static string GetTimeHM( string strTime )
        {
            string str    = strTime;
            string[] split = str.Split(':');
            // Only an h:m:s value is cut to h:m; "09:30" comes back unchanged.
            if (split.Length > 2)
            {
                str = split[0] + ":" + split[1];
            }
            return str;
        }
        //
        public static string GetTimeH( string strTime )
        {
            string str    = strTime;
            string[] split = str.Split(':');
            // Like GetTimeHM, only an h:m:s value is cut, here to its hour; "09:30" comes back
            // unchanged, not as "09".
            if (split.Length > 2)
            {
                str = split[0];
            }
            return str;
        }
        //
        public static string GetTimeHM2(string strDateTime)
        {
            // Takes the part after the first space, then cuts h:m:s to h:m as GetTimeHM does.
            string str = GetTime2( strDateTime );
            string[] split = str.Split(':');
            if (split.Length > 2)
            {
                str = split[0] +":"+ split[1];
            }
            return str;
        }
        //
        public static string GetTimeH2(string strDateTime)
        {
            string str = GetTime2(strDateTime);
            string[] split = str.Split(':');
            if (split.Length > 2)
            {
                str = split[0];
            }
            return str;
        }
    }//public class ClsTime

    public class ClsWeek
    {
        public static string GetDayOfWeek(DateTime Date)
        {
            // Exactly one of the seven branches matches any DayOfWeek, so the result is never left
            // empty.
            string str = "";
            //Sunday or Monday or Tuesday or Wednesday or Thursday or Friday or Saturday
            if (Date.DayOfWeek == System.DayOfWeek.Monday) str = "月";
            if (Date.DayOfWeek == System.DayOfWeek.Tuesday) str = "火";
            if (Date.DayOfWeek == System.DayOfWeek.Wednesday) str = "水";
            if (Date.DayOfWeek == System.DayOfWeek.Thursday) str = "木";
            if (Date.DayOfWeek == System.DayOfWeek.Friday) str = "金";
            if (Date.DayOfWeek == System.DayOfWeek.Saturday) str = "土";
            if (Date.DayOfWeek == System.DayOfWeek.Sunday) str = "日";
            return str;
        }
        /// <summary>
        /// Offset back to the Monday of the same week, which counts Sunday as the last day.
        /// </summary>
        public static int GetMondayDays(DateTime Date)
        {
            int Days=0;
            // Wednesday gives -2 and Sunday gives -6.
            if (Date.DayOfWeek == System.DayOfWeek.Monday) Days = 0;
            if (Date.DayOfWeek == System.DayOfWeek.Tuesday) Days = -1;
            if (Date.DayOfWeek == System.DayOfWeek.Wednesday) Days = -2;
            if (Date.DayOfWeek == System.DayOfWeek.Thursday) Days = -3;
            if (Date.DayOfWeek == System.DayOfWeek.Friday) Days = -4;
            if (Date.DayOfWeek == System.DayOfWeek.Saturday) Days = -5;
            if (Date.DayOfWeek == System.DayOfWeek.Sunday) Days = -6;
            return Days;
        }
        public static DateTime GetMonday(DateTime Date)
        {
			int Days=0;
			if (Date.DayOfWeek == System.DayOfWeek.Monday) Days = 0;
			if (Date.DayOfWeek == System.DayOfWeek.Tuesday) Days = -1;
			if (Date.DayOfWeek == System.DayOfWeek.Wednesday) Days = -2;
			if (Date.DayOfWeek == System.DayOfWeek.Thursday) Days = -3;
			if (Date.DayOfWeek == System.DayOfWeek.Friday) Days = -4;
			if (Date.DayOfWeek == System.DayOfWeek.Saturday) Days = -5;
			if (Date.DayOfWeek == System.DayOfWeek.Sunday) Days = -6;

            // AddDays keeps the time of day, so a Sunday afternoon gives the Monday six days
            // earlier at the same time.
            DateTime Monday = Date.AddDays(Days);
            return Monday;
        }
    }//public class ClsWeek
//---
//-----
    public class ClsYM
    {
        public string GetYM(int Year, int Month)
        {
            // There is no range check, so a month of 13 is written as "13".
            string strYM = Year.ToString("0000") + Month.ToString("00");
            return strYM;
        }
        public string GetYM(DateTime dt)
        {
            string strYM = dt.ToString("yyyyMM");
            return strYM;
        }
        /// <summary>
        /// Shifts the month by val across year boundaries, e.g. 2024, month 11, val +3 gives
        /// "202502".
        /// </summary>
        public string MakeYM(int val, int Year, int Month)
        {
            // Each loop moves one year per 12 months: month 1 with val -13 gives YM -12, then 0
            // and year-1, then 12 and year-2.
            int YM = Month + val;
            while (YM > 12)
            {
                Year++;
                YM -= 12;
            }
            while (YM < 1)
            {
                Year--;
                YM += 12;
            }
            string strYM = Year.ToString("0000") + YM.ToString("00");
            return strYM;
        }
        //
        public string GetCalcMonth( string strYear,string strMonth,int nn)
        {
            int yy = TalvaTia.SYS.ClsValue.StrToInt( strYear )	;
            int mm = TalvaTia.SYS.ClsValue.StrToInt( strMonth )	;
            //
            mm += nn;
            while (mm < 1)
            {
                yy--;
                mm += 12;
            }
            while (mm > 12)
            {
                yy++;
                mm -= 12;
            }
            //---
            string str = yy.ToString("0000") + mm.ToString("00");
            return str;
        }
    }//public class ClsYM
}//namespace TalvaTia.ClsDateTime
