/*
 * Appends text lines to a log file whose name is built once from the current date and time,
 * returning 0 on success or -1 after reporting an error through ClsSystem.Out. Init must run
 * before any Save, since Save writes to the path that Init stores.
 */
using System;
using System.IO;
using TalvaTia.ClsDateTime;
using TalvaTia.SYS;
using TalvaTia;

namespace TalvaTia.SYS
{
	/// <summary>
	/// ClsLogs の概要の説明です。
	/// </summary>
	public class ClsLogs
	{
		private string strFlnm = "";
		public ClsLogs()
		{
		}

		public void Init(string strPath)
		{
			if (!strPath.EndsWith("\\"))
			{
				strPath += "\\";
			}

			string cDateTime = DateTime.Now.ToString();
			string YMD  = ClsYMD.GetYMD(cDateTime);
			string Time = ClsTime.GetTime(cDateTime);
			string FlName = YMD + Time;

			string cTab = strPath + "Log" + FlName + ".Log";
			strFlnm = cTab;
		}

		/// <summary>
		/// Opens the file in append mode for each line and closes it again, so each call stands
		/// alone; LogOutDataAdd and LogOutDataDel prefix "ADD," or "DEL," before calling it.
		/// </summary>
		public int Save(string str)
		{
			StreamWriter objSW;
			try
			{
				objSW = new StreamWriter(strFlnm, 
					true, System.Text.Encoding.Default);
			}
			catch (FileNotFoundException exc)
			{
				ClsSystem.Out(2, strFlnm + " " + exc.ToString());
				return (-1);
			}

			try
			{
				objSW.WriteLine(str);
			}
			catch (IOException exc)
			{
				ClsSystem.Out(4, strFlnm + " " + exc.ToString());
				return (-1);
			}

			try
			{
				objSW.Close();
			}
			catch (IOException exc)
			{
				ClsSystem.Out(1, strFlnm + " " + exc.ToString());
				return (-1);
			}
			
			return (0);
		}

		public int LogOutDataAdd(string str)
		{
			string cTab = "ADD," + str;
			return (Save(cTab));
		}

		public int LogOutDataDel(string str)
		{
			string cTab = "DEL," + str;
			return (Save(cTab));
		}

	}

}
