/*
 * Static helpers convert dates among text forms: "yyyy/MM/dd", "yyyyMMdd", Japanese 年月日 text,
 * Japanese weekday characters and era-year pairs. Several string methods first turn 年, 月, 日 and
 * '-' into '/' through ReplaceYMDS, split on '/', and read indexes 0, 1 and 2 as year, month and
 * day, so their input needs at least three parts. Methods that add days go through DateTime.Parse
 * and ToShortDateString, whose formats follow the current culture. Era conversions rely on the
 * four private constants at the end of the class.
 */
using System;
using TalvaTia.SYS;

namespace TalvaTia.ClsDateTime
{
	/// <summary>
	/// 年月日の操作関連
	/// </summary>
	public class ClsYMD
	{

		/// <summary>
		/// Every member is static, so an instance carries no state.
		/// </summary>
		public ClsYMD() {
		}
		/// <summary>
		/// 曜日取得
		/// </summary>
		/// <param name="str"> Sunday</param>
		/// <returns></returns>
		public static string GetDayOfWeekJap(string str) {
			string s = "";
			// Maps the English names produced by DayOfWeek.ToString() to one kanji; any other
			// text, including lower-case names, returns an empty string because Equals is
			// case-sensitive.
			if (str.Equals("Sunday")) s = "日";
			else if (str.Equals("Monday")) s = "月";
			else if (str.Equals("Tuesday")) s = "火";
			else if (str.Equals("Wednesday")) s = "水";
			else if (str.Equals("Thursday")) s = "木";
			else if (str.Equals("Friday")) s = "金";
			else if (str.Equals("Saturday")) s = "土";
			return s;
		}
		/// <summary>
		/// 曜日取得
		/// </summary>
		/// <param name="strDay">2012/02/04</param>
		/// <returns>土</returns>
		public static string GetDayOfWeekJap2(string strDay) {
			// DateTime.Parse follows the current culture and throws FormatException on text it
			// cannot read; DayOfWeek.ToString() gives the culture-independent enum name
			// GetDayOfWeekJap expects, so 2012/02/04 yields Saturday and then 土.
			DateTime dt = DateTime.Parse(strDay);
			String sNameDayOfWeek = GetDayOfWeekJap(dt.DayOfWeek.ToString());
			return sNameDayOfWeek;
		}
		/// <summary>
		/// 曜日取得
		/// </summary>
		/// <param name="yy"></param>
		/// <param name="mm"></param>
		/// <param name="dd"></param>
		/// <returns></returns>
		public static string GetDayOfWeekJap2(int yy, int mm, int dd) {
			// Zero-pads into yyyy/MM/dd before parsing, so (2012, 2, 4) becomes "2012/02/04"; an
			// impossible date such as month 13 makes the parse throw.
			string strDay = yy.ToString("0000") + "/" + mm.ToString("00") + "/" + dd.ToString("00");
			string sNameDayOfWeek = GetDayOfWeekJap2(strDay);
			return sNameDayOfWeek;
		}
		/// <summary>
		/// yyyy/MM/dd
		/// </summary>
		/// <returns></returns>
		public static double GetVal(string strYMD) {
			// Example: "2006年2月9日" becomes "2006/2/9/", splits into 2006, 2, 9 and an empty fourth
			// part that is ignored, and returns 20060209.0; the padded yyyyMMdd digits make the
			// numbers compare in date order.
			String str = ReplaceYMDS(strYMD);
			String[] strs = str.Split('/');
			int len = strs.Length;
			String strDat = "";
			int year = ClsValue.StrToInt(strs[0]);
			int month = ClsValue.StrToInt(strs[1]);
			int day = ClsValue.StrToInt(strs[2]);
			strDat = year.ToString("0000") + month.ToString("00") + day.ToString("00");
			double dTag = ClsValue.StrToDouble(strDat);
			return dTag;
		}

		/// <summary>
		/// 年月日の区切りを「/」に置き換える。
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static string ReplaceYMDS(string strYMD) {
			// Each marker becomes a separator, so a trailing 日 leaves a trailing '/' and one extra
			// empty part after Split; the methods here only read the first three parts.
			string str = strYMD.Replace("年", "/");
			str = str.Replace("月", "/");
			str = str.Replace("日", "/");
			str = str.Replace("-", "/");
			return str;
		}
		/// <summary>
		/// 年度
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static int GetYear(string strYMD) {
			// Splits on '/' only, with no ReplaceYMDS step, so the year must be the text before
			// the first '/'.
			string[] strs = strYMD.Split('/');
			int iRet = ClsValue.StrToInt(strs[0]);
			return iRet;
		}
		/// <summary>
		/// 月
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static int GetMonth(string strYMD) {
			// Text without a '/' has no index 1 and throws IndexOutOfRangeException; GetDay,
			// reading index 2, needs two separators.
			string[] strs = strYMD.Split('/');
			int iRet = ClsValue.StrToInt(strs[1]);
			return iRet;
		}
		/// <summary>
		/// 日
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static int GetDay(string strYMD) {
			string[] strs = strYMD.Split('/');
			int iRet = ClsValue.StrToInt(strs[2]);
			return iRet;
		}
		/// <summary>
		/// 年月日の出力 "yyyy/MM/dd"に変換
		/// </summary>
		/// <param name="year"></param>
		/// <param name="month"></param>
		/// <param name="day"></param>
		/// <returns></returns>
		public static string GetStrYMD(int year, int month, int day) {
			// Pads without validating, so (2006, 2, 31) still yields "2006/02/31"; a year above
			// 9999 prints all its digits.
			string strRet = year.ToString("0000") + "/";
			strRet += month.ToString("00") + "/";
			strRet += day.ToString("00");
			return strRet;
		}
		/// <summary>
		/// 年月日を「/」付きで取得
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static string GetYyyyMmDdS(string strYMD) {
			// Normalises mixed separators and padding, e.g. "2006-2-9" gives "2006/02/09".
			string str = ReplaceYMDS(strYMD);
			string[] strs = str.Split('/');
			int year = ClsValue.StrToInt(strs[0]);
			int month = ClsValue.StrToInt(strs[1]);
			int day = ClsValue.StrToInt(strs[2]);
			string strRet = GetStrYMD(year, month, day);
			return strRet;
		}
		/// <summary>
		/// 年月日を「yyyyMMdd」形式で取得
		/// </summary>
		/// <param name="strYMD"></param>
		/// <returns></returns>
		public static string GetYyyyMmDd(string strYMD) {
			// Same parsing as GetYyyyMmDdS but joined without separators, so "2006年2月9日" gives
			// "20060209".
			string str = ReplaceYMDS(strYMD);
			string[] strs = str.Split('/');
			int year = ClsValue.StrToInt(strs[0]);
			int month = ClsValue.StrToInt(strs[1]);
			int day = ClsValue.StrToInt(strs[2]);
			string strRet = year.ToString("0000") + month.ToString("00")  + day.ToString("00");
			return strRet;

		}
		/// <summary>
		/// 日付セーバー 20060911 ⇒ 2006年09月11日
		/// </summary>
		/// <param name="strYyyyMmDd"></param>
		/// <returns></returns>
		public static string CnvertYyyyMmDd(  string strYyyyMmDd ) {
			// Takes fixed positions 0–3, 4–5 and 6–7 without checking, so input shorter than eight
			// characters throws ArgumentOutOfRangeException; "20060911" gives "2006年09月11日".
			string year = strYyyyMmDd.Substring(0, 4);
			string month = strYyyyMmDd.Substring(4, 2);
			string day = strYyyyMmDd.Substring(6, 2);
			string strRet = year + "年" + month + "月" + day + "日";
			return strRet;
		}
		/// <summary>
		/// 日付セーバー　DateTime ⇒　"yyyy年MM月dd日"
		/// </summary>
		/// <param name="dDate"></param>
		/// <returns></returns>
		public static string CnvertYyyyMmDd(DateTime dDate) {
			// Built from the DateTime fields, so any time of day is dropped.
			string year = dDate.Year.ToString("0000");
			string month = dDate.Month.ToString("00");
			string day = dDate.Day.ToString("00");
			string strRet = year + "年" + month + "月" + day + "日";
			return strRet;
		}
		/// <summary>
		/// 戻り値　文字
		/// dayは日数　strDateは 2006/02/14　で
		/// 指定は 4 は　４日後を取得し
		/// 2006/02/18　で返す。
		/// </summary>
		/// <param name="day">-10</param>
		/// <param name="strDate">2006/02/14</param>
		/// <returns>2006/02/14</returns>
		public static string Date(int day, string strDate) {
			// AddDays accepts negative counts, so -10 from 2006/02/14 gives 2006/02/04; the text
			// uses the current culture's short date pattern, not necessarily yyyy/MM/dd.
			DateTime dt = DateTime.Parse(strDate);
			DateTime dtAdd = dt.AddDays(day);
			string strDat = dtAdd.ToShortDateString();
			return strDat;
		}
		/// <summary>
		/// 戻り値　文字
		/// dayは日数　strDateは 2006/02/14　で
		/// 指定は 4 は　４日後を取得し
		/// 02/18　で返す。
		/// </summary>
		/// <param name="day">-10</param>
		/// <param name="strDate">2006/02/14</param>
		/// <returns>02/14</returns>
		public static string GetDate(int day, string strDate) {
			DateTime dt = DateTime.Parse(strDate);
			DateTime dtAdd = dt.AddDays(day);
			string strDat = dtAdd.ToShortDateString();
			// GetDate(string) picks parts 1 and 2 of this short date, so the result is MM/dd only
			// when the culture's pattern is year/month/day with '/'.
			strDat = GetDate(strDat);
			return strDat;
		}
		/// <summary>
		/// 日数を加えた日付を　MM/dd　にする
		/// </summary>
		/// <param name="day"></param>
		/// <param name="strDate"></param>
		/// <returns></returns>
		public static string GetDateDay(int day, string strDate) {
			DateTime dt = DateTime.Parse(strDate);
			DateTime dtAdd = dt.AddDays(day);
			string strDat = dtAdd.ToShortDateString();
			// Same steps and result as GetDate(int, string).
			strDat = GetDate(strDat);
			return strDat;
		}
		/// <summary>
		/// 日付　取得
		/// </summary>
		/// <param name="day"></param>
		/// <param name="strDate"></param>
		/// <returns></returns>
		public static int GetDateDayNo(int day, string strDate) {
			DateTime dt = DateTime.Parse(strDate);
			DateTime dtAdd = dt.AddDays(day);
			string strDat = dtAdd.ToShortDateString();
			// Day of month after the shift: 4 days from 2006/02/27 lands on 03/03 and returns 3,
			// with the same culture dependence as GetDate.
			int iRet= GetDayNo(strDat);
			return iRet;
		}
		/// <summary>
		/// 2006/02/09　を　02/09　にする
		/// </summary>
		/// <param name="dat"></param>
		/// <returns></returns>
		public static string GetDate(string dat) {
			String[] strs = dat.Split('/');
			// Keeps the parts as written, with no padding or ReplaceYMDS, so "2006/2/9" gives
			// "2/9".
			return strs[1] + "/" + strs[2];
		}
		/// <summary>
		/// 2006/02/09　を　09 にする
		/// </summary>
		/// <param name="dat"></param>
		/// <returns></returns>
		public static int GetDayNo(string dat) {
			String[] strs = dat.Split('/');
			// Reads the third '/'-separated part, so "2006/02/09" gives 9.
			int dayno = ClsValue.StrToInt(strs[2]);
			return dayno;
		}
		/// <summary>
		/// 文字列日付－t月　200602　に作る
		/// </summary>
		/// <param name="dat"></param>
		/// <returns></returns>
		public static string GetStrYM(string dat) {
			String[] strs = dat.Split('/');
			// Joins the first two parts unpadded: "2006/02/09" gives "200602" but "2006/2/9" gives
			// "20062".
			return strs[0] +  strs[1];
		}
		/// <summary>
		/// 月日のみを取得
		/// 2006/02/09　を 02/09　にする
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		public static string CvtMMDD(string str) {
			// Also accepts 年月日 or '-' separators, e.g. "2006年02月09日" gives "02/09", with padding
			// kept as written.
			str = ReplaceYMDS(str);
			string[] strs = str.Split('/');
			string strTemp = strs[1] + "/" + strs[2];
			return strTemp;
		}
		/// <summary>
		/// 年月日のみを取得　"yyyyMMdd"　形式
		/// 2006/02/09 10:00:20　を 20060209　にして返す。
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		public static string GetYMD(string str) {
			// Splitting on a space drops the time first; a date with no time has one part and
			// works the same.
			string[] strs = str.Split(' ');
			string[] YMD = strs[0].Split('/');
			int year = ClsValue.StrToInt(YMD[0]);
			int month = ClsValue.StrToInt(YMD[1]);
			int day = ClsValue.StrToInt(YMD[2]);
			string strRet = year.ToString("0000") + month.ToString("00")  + day.ToString("00");
			return strRet;
		}
		/// <summary>
		/// 年月日のみを取得　"yyyy/MM/dd"　形式
		/// 2006/02/09 10:00:20　を 2006/02/09　にして返す。
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		public static string GetYMDs(string str) {
			string[] strs = str.Split(' ');
			string[] YMD = strs[0].Split('/');
			string strRet = "";
			// A date part containing no '/' returns an empty string instead of being parsed.
			if (YMD.Length > 1) {
				int year = ClsValue.StrToInt(YMD[0]);
				int month = ClsValue.StrToInt(YMD[1]);
				int day = ClsValue.StrToInt(YMD[2]);
				strRet = year.ToString("0000") + "/" + month.ToString("00") + "/" + day.ToString("00");
			}
			return strRet;
		}
		/// <summary>
		/// 月の日数を計算する
		/// </summary>
		/// <param name="date"></param>
		/// <returns></returns>
		public static int GetDaysOfMonth(DateTime date) {
			// DaysInMonth accounts for leap years, so February 2008 gives 29.
			int year = System.DateTime.DaysInMonth(date.Year,  date.Month);
			return year;
		}
		/// <summary>
		/// 月の末日を確定する
		/// </summary>
		/// <param name="date"></param>
		/// <returns></returns>
		public static DateTime GetDaysOfMonthEnd(DateTime date) {
			// Rebuilds the date as text and parses it, so the result is the last day of the same
			// month at midnight whatever time came in; 2008/02/10 15:00 gives 2008/02/29 00:00.
			int year = System.DateTime.DaysInMonth(date.Year,  date.Month);
			DateTime retData = date;
			string strRet = GetStrYMD(date.Year, date.Month, year);
			retData = DateTime.Parse(strRet);
			return retData;
		}
		#region 
		/// <summary>
		/// 日付の変換
		/// テキストボックスが　Text　昭和 2 10　31 を 1927/10/31 の表示に計算して文字列に変換する。
		/// are  昭和　2 10 31
		/// </summary>
		/// <param name="strGengo"></param>
		/// <param name="strYear"></param>
		/// <param name="strMonth"></param>
		/// <param name="strDay"></param>
		/// <returns></returns>
		public static string CvtYMDSt(string strGengo,
			string strYear, string strMonth, string strDay) {
			int year = 1900;
			int month = 1;
			int day = 1;
			int iYear = ClsValue.StrToInt(strYear + " ");
			int iMonth = ClsValue.StrToInt(strMonth + " ");
			int iDay = ClsValue.StrToInt(strDay + " ");
			// Era year n maps to the era constant plus n, so 昭和 2 gives 1925 + 2 = 1927 and 平成 1
			// gives 1989; era year 0 counts as 1, and any other era text takes the year as
			// Gregorian, with 0 becoming 1900.
			if (strGengo.Equals("昭和")) {
				if (iYear == 0) {
					year = sYear + 1;
				} else {
					year = sYear + iYear;
				}
			} else if (strGengo.Equals("平成")) {
				if (iYear == 0) {
					year = hYear + 1;
				} else {
					year = hYear + iYear;
				}
			} else {
				if (iYear == 0) {
					year = 1900;
				} else {
					year = iYear;
				}
			}
			// A zero month or day falls back to 1, the start of the period; nonzero values are not
			// range-checked, so 13 passes through.
			if (iMonth == 0) {
				month = 1;
			} else {
				month = iMonth;
			}
			if (iDay == 0) {
				day = 1;
			} else {
				day = iDay;
			}
			String strRet = year.ToString("0000") + "/" + month.ToString("00") + "/" + day.ToString("00");
			return strRet;
		}

		/// <summary>
		/// 変換関数：日付入力
		/// 昭和 63 9 0 という指定を
		/// 1988/09/30 との計算処理に戻す。
		/// </summary>
		/// <param name="strGengo"></param>
		/// <param name="strYear"></param>
		/// <param name="strMonth"></param>
		/// <param name="strDay"></param>
		/// <returns></returns>
		public static string CvtYMDEd(string strGengo, 
			string strYear, string strMonth, string strDay) {
			int year = 1900;
			int month = 1;
			int day = 1;
			int iYear = ClsValue.StrToInt(strYear + " ");
			int iMonth = ClsValue.StrToInt(strMonth + " ");
			int iDay = ClsValue.StrToInt(strDay + " ");
			// Year handling matches CvtYMDSt; only the month and day fallbacks differ, choosing
			// the end of the period.
			if (strGengo.Equals("昭和")) {
				if (iYear == 0) {
					year = sYear + 1;
				} else {
					year = sYear + iYear;
				}
			} else if (strGengo.Equals("平成")) {
				if (iYear == 0) {
					year = hYear + 1;
				} else {
					year = hYear + iYear;
				}
			} else {
				if (iYear == 0) {
					year = 1900;
				} else {
					year = iYear;
				}
			}
			// Zero month becomes 12 and zero day becomes the month's last day, so 昭和 63 9 0 gives
			// 1988/09/30 and 昭和 63 0 0 gives 1988/12/31.
			if (iMonth == 0) {
				month = 12;
			} else {
				month = iMonth;
			}
			if (iDay == 0) {
				day = 1;
				String strX = year.ToString("0000") + "/" + month.ToString("00") + "/" + day.ToString("00");
				// DaysInMonth throws ArgumentOutOfRangeException when month is outside 1 to 12 or
				// year outside 1 to 9999.
				day = System.DateTime.DaysInMonth(year, month);
			} else {
				day = iDay;
			}
			String strRet = year.ToString("0000") + "/" + month.ToString("00") + "/" + day.ToString("00");
			return strRet;
		}
		#endregion
		/// <summary>
		/// 指定日時点の満年数を取得
		/// </summary>
		/// <param name="dateNow"></param>
		/// <param name="dateBirth"></param>
		/// <returns></returns>
		public static int GetYear(string dateNow, string dateBirth) {
			// Both strings go through DateTime.Parse, so unreadable text throws FormatException.
			DateTime dTimeNow = DateTime.Parse(dateNow);
			DateTime dTimeBirth = DateTime.Parse(dateBirth);
			int iRet = GetYear(dTimeNow, dTimeBirth);
			return iRet;
		}
		/// <summary>
		/// 指定日時点の満年数を取得
		/// </summary>
		/// <param name="dateNow"></param>
		/// <param name="dateBirth"></param>
		/// <returns></returns>
		public static int GetYear(DateTime dateNow, DateTime dateBirth) {
			// Counts completed years: the year difference drops by one when the current month is
			// earlier, or the same month with an earlier day. Birth 2000/05/20 gives 9 on
			// 2010/05/19 and 10 on 2010/05/20.
			string strNow = dateNow.ToString("yyyy/MM/dd");
			string strBirth = dateBirth.ToString("yyyy/MM/dd");
			string[] strTagBq = strNow.Split('/');
			string[] strShukH = strBirth.Split('/');
			int yynen = ClsValue.StrToInt(strTagBq[0]) - ClsValue.StrToInt(strShukH[0]);
			int mmnen = ClsValue.StrToInt(strTagBq[1]) - ClsValue.StrToInt(strShukH[1]);
			int dd2 = 0;
			if (mmnen == 0) {
				int ddnen = ClsValue.StrToInt(strTagBq[2]) - ClsValue.StrToInt(strShukH[2]);
				//日付が小さいと１歳引く
				if (ddnen < 0) dd2 = 1;
			} else if (mmnen < 0) {
				dd2 = 1;
			}
			yynen -= dd2;
			return yynen;
		}

		#region 西暦を和年に計算する
		/// <summary>
		/// 和暦取得
		/// </summary>
		/// <param name="year">和暦取得</param>
		/// <returns></returns>
		public static string GetWago(int year) {
			// Picks the era by the first constant the year exceeds: 1989 and later 平成, 1926–1988
			// 昭和, 1912–1925 大正, 1868–1911 明治, 1867 or earlier 西暦.
			string strWagocho = "西暦";
			if (year > hYear) {
				strWagocho = "平成";
			} else if (year > sYear) {
				strWagocho = "昭和";
			} else if (year > tYear) {
				strWagocho = "大正";
			} else if (year > mYear) {
				strWagocho = "明治";
			}
			return strWagocho;
		}
		/// <summary>
		/// 和暦付年取得
		/// 西暦と和年表示に計算する
		/// </summary>
		/// <param name="year"></param>
		/// <returns></returns>
		public static string GetWagoYear(int year) {
			// Subtracts the same constant for the era year, e.g. 1927 gives "昭和02年"; before 1868
			// the Gregorian year is kept, giving "西暦1850年".
			string strWagocho = "西暦";
			int iYear = year;
			if (year > hYear) {
				strWagocho = "平成";
				iYear -= hYear;
			} else if (year > sYear) {
				strWagocho = "昭和";
				iYear -= sYear;
			} else if (year > tYear) {
				strWagocho = "大正";
				iYear -= tYear;
			} else if (year > mYear) {
				strWagocho = "明治";
				iYear -= mYear;
			}
			return strWagocho + iYear.ToString("00") + "年";
		}
		/// <summary>
		/// 文字列の年を数字に変換する
		/// </summary>
		/// <param name="strY"></param>
		/// <returns></returns>
		public static int CvtWagoToYear(string strY) {
			// Strips one era prefix and returns the following number as it stands, without adding
			// any era offset, so "平成10" and "西暦10" both give 10.
			int iRet = 0;
			if (strY.StartsWith("西暦")) {
				string str1 = strY.Replace("西暦", "");
				iRet = ClsValue.StrToInt(str1);
			} else if (strY.StartsWith("平成")) {
				string str1 = strY.Replace("平成", "");
				iRet = ClsValue.StrToInt(str1);
			} else if (strY.StartsWith("昭和")) {
				string str1 = strY.Replace("昭和", "");
				iRet = ClsValue.StrToInt(str1);
			} else if (strY.StartsWith("大正")) {
				string str1 = strY.Replace("大正", "");
				iRet = ClsValue.StrToInt(str1);
			} else if (strY.StartsWith("明治")) {
				string str1 = strY.Replace("明治", "");
				iRet = ClsValue.StrToInt(str1);
			} else {
				iRet = ClsValue.StrToInt(strY);
			}
			return iRet;
		}
		/// <summary>
		/// 西暦と和暦年を取得
		/// 2006/02/09 を　和暦の年・月・日の要素に分けて変換する
		/// </summary>
		/// <param name="strReki"></param>
		/// <param name="str"></param>
		/// <returns></returns>
		private static System.Collections.ArrayList GetYearMonthDataList(string strReki, string str) {
			// Text such as "1990/02/09" or "1990年02月09" splits into three parts and takes the
			// first branch.
			string strWareki = strReki;
			int year = 0;
			string strYear = "";
			string strMonth = "";
			System.Collections.ArrayList arR = new System.Collections.ArrayList();
			str = str.Replace("年", "/");
			str = str.Replace("月", "/");
			string[] strs = str.Split('/');
			int ilen = strs.Length;
			if (ilen == 3) {
				year = ClsValue.StrToInt(strs[0]);
				if (strWareki.Equals("西暦")) {
					strYear = year.ToString("0000");
				} else {
					// For 昭和 and 平成 the era follows the Gregorian year rather than the requested
					// label: 昭和 with 1990 switches to 平成 02, and 平成 with 1980 switches to 昭和 55.
					// Any label other than 西暦, 昭和 or 平成 leaves the year text empty.
					if (strWareki.Equals("昭和")) {
						if (year > hYear) {
							strWareki = "平成";
							strYear = (year - hYear).ToString("00");
						} else {
							strYear = (year - sYear).ToString("00");
						}
					} else if (strWareki.Equals("平成")) {
						if (year < hYear) {
							strWareki = "昭和";
							strYear = (year - sYear).ToString("00");
						} else {
							strYear = (year - hYear).ToString("00");
						}
					}
				}
				strMonth = strs[1];
				// Six entries in order: era, year, 年, month, 月, day, with month and day kept as
				// written.
				arR.Add(strWareki);
				arR.Add(strYear);
				arR.Add("年");
				arR.Add(strMonth);
				arR.Add("月");
				arR.Add(strs[2]);
			} else {
				// Without three parts the list has five entries and no era: an empty year, 年,
				// "01", 月 and the whole modified text.
				arR.Add(strYear);
				arR.Add("年");
				arR.Add("01");
				arR.Add("月");
				arR.Add(str);
			}
			return arR;
		}
		/// <summary>
		/// 「:」区切りの文字列を ArrayList にして返す（末尾の最大4件）
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		public static System.Collections.ArrayList GetYearMonthDataArrayList(string str) {
			// Keeps at most the last four ':'-separated fields, so "a:b:c:d:e:f" gives c, d, e, f;
			// shorter input is kept whole, and text with no ':' gives one entry.
			string[] strs = str.Split(':');
			int len = strs.Length;
			int istart = 0;
			if (len > 4) {
				istart = len - 4;
			}
			System.Collections.ArrayList arR = new System.Collections.ArrayList();
			for (int i = istart; i < len; i++) {
				arR.Add(strs[i]);
			}
			return arR;
		}
		/// <summary>
		/// 空文字列を返す
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		public static string GetHistryData(string str) {
			string stro = "";
			return stro;
		}
		#endregion
		#region 日付の情報
		/// <summary>
		/// 月初日から日付の何週目かを取得する
		/// </summary>
		/// <param name="date"></param>
		/// <returns></returns>
		public static int GetWeeks(DateTime date) {
			// The 1st of the same month supplies the weekday the month starts on.
			string strBegin = GetStrYMD(date.Year, date.Month, 1);
			DateTime dStart = DateTime.Parse(strBegin);
			int ikosu = 0;
			// Offset = days from the Sunday of the first week to the 1st, with Sunday 0 up to Saturday 6.
			ikosu += (int)dStart.DayOfWeek;
			ikosu += date.Day - 1;
			// Week number = (offset + day - 1) / 7 + 1. For a month that starts on a Wednesday, day 10
			// gives (3 + 10 - 1) / 7 + 1 = 2.
			int istart = (ikosu / 7) + 1; 
			return istart;
		}
		/// <summary>
		/// ホームページで利用するメモ用途
		/// </summary>
		/// <param name="date"></param>
		/// <returns></returns>
		public static string GetSyoumiKigen(DateTime date) {
			// Builds two halves joined by '-': the first is year, month and day, each followed by
			// a two-character marker chosen by month, by week number from GetWeeks, and by
			// weekday; the second joins the matching digit groups chosen by the same three
			// switches with '-'.
			int iyy = date.Year;
			int imm = date.Month;
			int idd = date.Day;
			string strKey = "";  //:0000-0001-0100-0111
			string strCodeYmds = "" + iyy.ToString("0000");
			switch (imm ) {
				case 1: strCodeYmds += ". "; strKey += "0000-"; break;
				case 2: strCodeYmds += ". "; strKey += "0100-"; break;
				case 3: strCodeYmds += ". "; strKey += "0110-"; break;
				case 4: strCodeYmds += ". "; strKey += "0111-"; break;
				case 5: strCodeYmds += ". "; strKey += "0011-"; break;
				case 6: strCodeYmds += ". "; strKey += "0001-"; break;
				case 7: strCodeYmds += " ."; strKey += "0000-"; break;
				case 8: strCodeYmds += " ."; strKey += "0100-"; break;
				case 9: strCodeYmds += " ."; strKey += "0110-"; break;
				case 10: strCodeYmds += " ."; strKey += "0111-"; break;
				case 11: strCodeYmds += " ."; strKey += "0011-"; break;
				case 12: strCodeYmds += " ."; strKey += "0001-"; break;
			}
			strCodeYmds += imm.ToString("00");
			int iwk = GetWeeks(date);
			// GetWeeks returns 6 when a late day falls in a sixth calendar row, e.g. the 30th of a
			// 30-day month starting on Saturday; no case matches 6, so no marker or digit group is
			// added for it.
			switch (iwk ) {
				case 1: strCodeYmds += ". "; strKey += "00-"; break ;
				case 2: strCodeYmds += " ."; strKey += "00-"; break;
				case 3: strCodeYmds += ". "; strKey += "10-"; break;
				case 4: strCodeYmds += " ."; strKey += "10-"; break;
				case 5: strCodeYmds += ". "; strKey += "11-"; break;
			}
			strCodeYmds += idd.ToString("00");
			switch (date.DayOfWeek) {
				case DayOfWeek.Sunday: strCodeYmds += ".."; strKey += "11"; break;
				case DayOfWeek.Monday: strCodeYmds += ". "; strKey += "00"; break;
				case DayOfWeek.Tuesday: strCodeYmds += " ."; strKey += "00"; break;
				case DayOfWeek.Wednesday: strCodeYmds += ". "; strKey += "10"; break;
				case DayOfWeek.Thursday: strCodeYmds += " ."; strKey += "10"; break;
				case DayOfWeek.Friday: strCodeYmds += ". "; strKey += "01"; break;
				case DayOfWeek.Saturday: strCodeYmds += " ."; strKey += "01"; break;
			}
			return  strCodeYmds + "-" + strKey;
		}
		#endregion

		#region 変数
		/// <summary>
		/// Each constant is the Gregorian year before an era's year 1, so 1925 + 1 = 1926 is 昭和 1
		/// and 1988 + 1 = 1989 is 平成 1.
		/// </summary>
		private const int mYear = 1867;
		private const int tYear = 1911;
		private const int sYear = 1925;
		private const int hYear = 1988;
		#endregion
	}
}
