/*
 * Converts date-time text and DateTime values into several string forms, and orders two date-time
 * strings. Compare ranks by the value ClsYMD.GetVal gives and falls back to ClsTime.GetVal only on
 * a tie. The string methods split at spaces into a date part and a time part. Some of them rewrite
 * 年 and 月 to slashes and drop 日. Time parts are cut at colons and used only when at least three
 * fields exist; otherwise the input usually comes back unchanged.
 */
using System;

namespace TalvaTia.ClsDateTime
{
	/// <summary>
	/// 年月日時分秒の操作関連
	/// </summary>
	public class ClsYMDHMS
	{
		/// <summary>
		/// 日付の比較
		/// </summary>
		/// <param name="strDateA"></param>
		/// <param name="strDateB"></param>
		/// <returns></returns>
		static public int Compare(string strDateA, string strDateB) {
			int iRet = -1;
			double dA = ClsYMD.GetVal(strDateA);
			double dB = ClsYMD.GetVal(strDateB);
			iRet = 0;
			// A tie on the date value falls through to the time value, so same-day strings are
			// ordered by time of day.
			if (dA < dB) {
				iRet = -1;
			} else if (dA > dB) {
				iRet = 1;
			} else {
				dA = ClsTime.GetVal(strDateA);
				dB = ClsTime.GetVal(strDateB);
				if (dA < dB) {
					iRet = -1;
				} else if (dA > dB) {
					iRet = 1;
				}
			}
			return iRet;
		}
		/// <summary>
		/// 時刻抽出
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetYMDHM(string strDateTime) {
			string stkai = strDateTime;
			// Example: "2009/09/08 12:34:56" gives "2009/09/08 12:34". A time with only two fields
			// such as "12:34", or no space at all, returns the whole input.
			string[] strs = strDateTime.Split(' ');
			if (strs.Length > 1) {
				string[] strTimes = strs[1].Split(':');
				if (strTimes.Length > 2) {
					stkai = strs[0] + " " + strTimes[0] + ":" + strTimes[1];
				}
			}
			return stkai;
		}
		/// <summary>
		/// 時刻抽出
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetYMDHMs(string strDateTime) {
			string stkai = strDateTime;
			string[] strs = strDateTime.Split(' ');
			// Example: "2009年9月8日" has no space and gives "2009/9/8 00:00:00".
			strs[0] = strs[0].Replace("年", "/");
			strs[0] = strs[0].Replace("月", "/");
			strs[0] = strs[0].Replace("日", "");

			if (strs.Length > 1) {
				string[] strTimes = strs[1].Split(':');
				// When a time part exists but has fewer than three fields, the original input is
				// returned without the 年月日 rewrite.
				if (strTimes.Length > 2) {
					stkai = strs[0] + " " + strTimes[0] + ":" + strTimes[1] + ":" + strTimes[2];
				}
			} else {
				// A date with no time part gets midnight appended, so the result always carries
				// seconds in this branch.
				stkai = strs[0] + " 00:00:00";
			}
			return stkai;
		}
		/// <summary>
		/// 日付抽出
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetYMD(string strDateTime) {
			string stkai = strDateTime;
			string[] strs = strDateTime.Split(' ');
			strs[0] = strs[0].Replace("年", "/");
			strs[0] = strs[0].Replace("月", "/");
			strs[0] = strs[0].Replace("日", "");

			// Anything after the first space is discarded, so "2009年9月8日 12:34" gives "2009/9/8".
			return strs[0];
		}
		/// <summary>
		/// 日付抽出 ＆　時刻 00:00:00 付き
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetYMD0(string strDateTime) {
			string stkai = strDateTime;
			string[] strs = strDateTime.Split(' ');
			strs[0] = strs[0].Replace("年", "/");
			strs[0] = strs[0].Replace("月", "/");
			strs[0] = strs[0].Replace("日", "");
			// Midnight is appended even when the input had its own time, which is dropped.
			stkai = strs[0] + " 00:00:00";
			return stkai;
		}
		/// <summary>
		/// 時刻抽出
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetHM(string strDateTime) {
			string stkai = strDateTime;
			string[] strs = strDateTime.Split(' ');
			if (strs.Length > 1) {
				string[] strTimes = strs[1].Split(':');
				if (strTimes.Length > 2) {
					// Seconds are dropped, so "2009/09/08 12:34:56" gives "12:34".
					stkai = strTimes[0] + ":" + strTimes[1];
				}
			}
			return stkai;
		}
		/// <summary>
		/// 時刻＆　秒付き
		/// </summary>
		/// <param name="strDateTime"></param>
		/// <returns></returns>
		static public string GetHMS(string strDateTime) {
			string stkai = strDateTime;
			string[] strs = strDateTime.Split(' ');
			if (strs.Length > 1) {
				string[] strTimes = strs[1].Split(':');
				if (strTimes.Length > 2) {
					stkai = strTimes[0] + ":" + strTimes[1] +  ":" + strTimes[2];
				}
			}
			return stkai;
		}
		/// <summary>
		/// 日付・時刻出力
		/// </summary>
		/// <param name="dTime"></param>
		/// <returns></returns>
		public static string GetYmdHms(DateTime dTime) {
			// Example: 2009-09-08 12:34:56 gives "20090908-123456". Hours are 24-hour, padded to
			// two digits.
			string strYMD = dTime.Year.ToString("0000");
			strYMD += dTime.Month.ToString("00");
			strYMD += dTime.Day.ToString("00");
			strYMD += "-";
			strYMD += dTime.Hour.ToString("00");
			strYMD += dTime.Minute.ToString("00");
			strYMD += dTime.Second.ToString("00");
			return strYMD;
		}
		/// <summary>
		/// 年月取得
		/// </summary>
		/// <param name="dt"></param>
		/// <returns></returns>
		public string GetYM(DateTime dt) {
			// Unlike the methods above, this and the following formatters are instance methods and
			// need a ClsYMDHMS object; September 2009 gives "200909".
			string str = dt.ToString("yyyyMM");
			return str;
		}
		/// <summary>
		/// 年月日の取得　20090908
		/// </summary>
		/// <param name="dt"></param>
		/// <returns></returns>
		public string GetYMD(DateTime dt) {
			string str = dt.ToString("yyyyMMdd");
			return str;
		}
		/// <summary>
		/// 年月日の取得　2009/09/08
		/// </summary>
		/// <param name="dt"></param>
		/// <returns></returns>
		public string GetYMDb(DateTime dt) {
			string str = dt.ToString("yyyy/MM/dd");
			return str;
		}
		/// <summary>
		/// 時分取得　12:34
		/// </summary>
		/// <param name="dt"></param>
		/// <returns></returns>
		public string GetHHMM(DateTime dt) {
			// HH is the 24-hour clock, so 1 pm gives "13:00".
			string str = dt.ToString("HH:mm");
			return str;
		}
		/// <summary>
		/// 時分取得　12時34分
		/// </summary>
		/// <param name="dt"></param>
		/// <returns></returns>
		public string GetHHMMb(DateTime dt) {
			string str = dt.ToString("HH時mm分");
			return str;
		}
	}
}
