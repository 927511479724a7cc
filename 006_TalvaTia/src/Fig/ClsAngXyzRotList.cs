/*
 * Keeps an ordered list of ClsAngXyzRot records: Load reads text lines through
 * ClsSystem.GetStringData into Set, and Save and CsvList write one GetCsv line per record.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Fig
{
	/// <summary>
	/// ClsAngXyzRotList の概要の説明です。
	/// </summary>
	public class ClsAngXyzRotList : System.Collections.ArrayList
	{

		public void Init()
		{
			Clear();
		}
		public void Set(ArrayList strList)
		{
			foreach(string st in strList)
			{
				// Parentheses are stripped, so "(1,2,3,4,5,6,7)" parses like "1,2,3,4,5,6,7";
				// records are appended, so call Init first to replace the list.
				string str = st.Replace("(" , "");
				str = str.Replace(")" , "");
				ClsAngXyzRot ad = new ClsAngXyzRot();
				ad.Set(str);
				Add(ad);
			}
		}
		public void Load(string strFlnm)
		{
			ArrayList al = ClsSystem.GetStringData(0 , strFlnm);
			Set(al);
		}
		public void Save(string strFlnm)
		{
			ArrayList al = new ArrayList();
			foreach(ClsAngXyzRot ad in this)
			{
				string st = ad.GetCsv();
				al.Add(st);
			}
			ClsSystem.PutStringData(strFlnm , al);
		}
		public ArrayList CsvList()
		{
			ArrayList al = new ArrayList();
			foreach(ClsAngXyzRot ad in this)
			{
				string st = ad.GetCsv();
				al.Add(st);
			}
			return(al);
		}
	}
}
