/*
 * Reads a POINT record into one coordinate and returns it as a ClsPoint.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsASC
{
	//========================================================
	//
	// POINT	(bs,be,bp)
	//
	//========================================================
	public class ClsAscPoint
	{
		public ClsElm Em = new ClsElm();
		public ClsXYZ Sp = new ClsXYZ();
		public ClsAscPoint()
		{
			Init();
		}

		public void Init()
		{
			Em.Init();
			Sp.Init();
		}
		/// <summary>
		/// Token 3 is read as z here, so a POINT line needs at least four space-separated tokens.
		/// </summary>
		public void Set(string str)
		{
			string ss = str.Trim();
			string[] sss = new string[10];
			sss = ss.Split(' ');
			Sp.x = double.Parse(sss[1]);
			Sp.y = double.Parse(sss[2]);
			Sp.z = double.Parse(sss[3]);
		}
		public ClsPoint GetPoint()
		{
			ClsPoint vPoint = new ClsPoint();
			vPoint.Sp.Set(Sp);

			return vPoint;
		}
	}
}
