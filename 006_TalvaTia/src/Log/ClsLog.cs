using System;
using System.IO;

using TalvaTia.SYS;

namespace TalvaTia.Log {
	/// <summary>
	/// LOG class
	/// </summary>
	public class ClsLog {
		public string strFlnmLog = "";	// log file name
		public string strFlnmErr = "";	// err file name

		public ClsLog() {
		}
		/// <summary>
		/// Initialize
		/// </summary>
		/// <param name="strPath">Error File Path</param>
		public void Init(string strPath) {
			// Adds a trailing backslash so the Log folder name can be joined directly.
			if(! strPath.EndsWith(@"\")) {
				strPath = strPath +  @"\";
			}
			DateTime DT = DateTime.Today;

			if(!Directory.Exists(strPath + "Log")) {
				Directory.CreateDirectory(strPath + "Log");
			}
			// The name holds only the day of the month, so the same file comes back each month.
			strFlnmLog = strPath  + @"Log\Log" + DT.Day.ToString("00") + ".Log";
			if(File.Exists(strFlnmLog)) {
				DateTime DT1 = File.GetLastWriteTime(strFlnmLog);
				string str1 = DT.ToString("yyyy/MM/dd");
				string str2 = DT1.ToString("yyyy/MM/dd");
				// A file last written on an earlier date is from an older month, so it is deleted
				// to start the day fresh.
				if(! str1.Equals(str2)){
					File.Delete(strFlnmLog);
				}
			} 
			strFlnmErr = strPath + @"Log\Log" + DT.Day.ToString("00") + ".Err";
			if(File.Exists(strFlnmErr)) {
				DateTime DT1 = File.GetLastWriteTime(strFlnmErr);
				string str1 = DT.ToString("yyyy/MM/dd");
				string str2 = DT1.ToString("yyyy/MM/dd");
				if(! str1.Equals(str2)){
					File.Delete(strFlnmErr);
				}
			} 
		}
		/// <summary>
		/// Sequence Log output
		/// </summary>
		/// <param name="strMsg">Log message</param>
		public void LogOut(string strMsg) {
			// Each line carries a date and time stamp, because the file name holds only the day.
			string str = DateTime.Now.ToString("[yyyyMMdd]HH:mm:ss ")+strMsg;

			ClsSystem.AppendData(strFlnmLog,str);
		}
		/// <summary>
		/// Error log
		/// </summary>
		/// <param name="strMsg">Error message</param>
		public void LogOutErr(string strMsg) {
			string str = DateTime.Now.ToString("[yyyyMMdd]HH:mm:ss ")+strMsg;
			ClsSystem.AppendData(strFlnmErr,str);
		}
	} // End of class ClsLog
} // End of namespace Log
