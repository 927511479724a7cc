/*
 * Parses one space-separated ARC record into centre, radius, start and end, and copies them into a
 * new ClsArc on request; z values stay as Init leaves them.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsASC
{
	//========================================================
	//
	// ARC		(Cx, Cy) R=* (ob, os) (as, ae)
	//
	//						    Cx,Cy=Center((ob,os)=(as,ae))
	//					
	//	(as,ae)	→	(ob,os)
	//
	//========================================================
	public class ClsAscArc
	{
		public ClsElm Em = new ClsElm();
		public double rr = 0.0;
		public ClsXYZ Cp = new ClsXYZ();
		public ClsXYZ Sp = new ClsXYZ();
		public ClsXYZ Ep = new ClsXYZ();
		public ClsAscArc()
		{
			Init();
		}
		public void Init()
		{
			Em.Init();
			rr = 0.0;
			Cp.Init();
			Sp.Init();
			Ep.Init();
		}
		/// <summary>
		/// Fields are taken by position after splitting on single spaces: 1 and 2 centre, 4 radius,
		/// 9 and 10 start, 12 and 13 end. Repeated spaces create empty tokens that shift these
		/// positions.
		/// </summary>
		public void Set(string str)
		{
			string ss = str.Trim();
			string[] sss = new string[15];
			sss = ss.Split(' ');
			Cp.x = double.Parse(sss[1]);
			Cp.y = double.Parse(sss[2]);
			rr = double.Parse(sss[4]);
			Sp.x = double.Parse(sss[9]);
			Sp.y = double.Parse(sss[10]);
			Ep.x = double.Parse(sss[12]);
			Ep.y = double.Parse(sss[13]);
		}
		public ClsArc GetArc()
		{
			ClsArc vArc = new ClsArc();
			vArc.rr = rr;
			vArc.Cp.Set(Cp);
			vArc.Sp.Set(Sp);
			vArc.Ep.Set(Ep);

			return vArc;
		}
	}
}
