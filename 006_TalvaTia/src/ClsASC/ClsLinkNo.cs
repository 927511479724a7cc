/*
 * Holds a pair of integers and converts it to and from comma text.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.ClsStr;

namespace TalvaTia.ClsASC
{
	public class ClsLinkNo
	{
		public int Na = 0;
		public int Nb = 0;
		public ClsLinkNo()
		{
		}
		public void Init()
		{
			Na = 0;
			Nb = 0;
		}
		public void Set(int na,int nb)
		{
			Na = na;
			Nb = nb;
		}
		public void Set(ClsLinkNo obj)
		{
			Na = obj.Na;
			Nb = obj.Nb;
		}
		/// <summary>
		/// Each number is zero-padded to three digits, e.g. 7 and 12 give "007,012", so text
		/// sorting follows numeric order for values 0 to 999.
		/// </summary>
		public string GetData()
		{
			string km = Na.ToString("000") + ","
				+ Nb.ToString("000");
			return km;
		}
		public void SetData(string str)
		{
			string[] ss = str.Split(',');
			Na = ClsValue.StrToInt(ss[0]);
			Nb = ClsValue.StrToInt(ss[1]);
		}
		public bool Same(ClsLinkNo obj)
		{
			bool bl = false;
			if(Na == obj.Na)
			{
				if(Nb == obj.Nb) bl = true;
			}
			return bl;
		}
	}
}
