/*
 * Reads a LINE record into start and end points and builds a ClsLine from them.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsASC
{
	//========================================================
	//
	// LINE		(as,ae) → (bs,be)
	//
	//========================================================
	public class ClsAscLine
	{
		public ClsElm Em = new ClsElm();
		public ClsXYZ Sp = new ClsXYZ();
		public ClsXYZ Ep = new ClsXYZ();
		public ClsAscLine()
		{
			Init();
		}
		public void Init()
		{
			Em.Init();
			Sp.Init();
			Ep.Init();
		}
		/// <summary>
		/// Tokens 1 and 2 are the start and 4 and 5 the end, counted after splitting on single
		/// spaces. Token 3 is not read, and z keeps its Init value.
		/// </summary>
		public void Set(string str)
		{
			string ss = str.Trim();
			string[] sss = new string[10];
			sss = ss.Split(' ');
			Sp.x = double.Parse(sss[1]);
			Sp.y = double.Parse(sss[2]);
			Ep.x = double.Parse(sss[4]);
			Ep.y = double.Parse(sss[5]);
		}
		public ClsLine GetLine()
		{
			ClsLine vLine = new ClsLine();
			vLine.Sp.Set(Sp);
			vLine.Ep.Set(Ep);

			return vLine;
		}
	}
}
