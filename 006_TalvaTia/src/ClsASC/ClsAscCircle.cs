/*
 * Reads a CIRCLE record and represents the full circle as a ClsArc whose start and end are the
 * same point.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsASC
{
	//========================================================
	//
	// CIRCLE	(Cx, Cy) R=*
	//
	//========================================================
	public class ClsAscCircle
	{
		public ClsElm Em = new ClsElm();
		public double rr = 0.0;
		public ClsXYZ Cp = new ClsXYZ();
		public ClsXYZ Sp = new ClsXYZ();
		public ClsXYZ Ep = new ClsXYZ();
		public ClsAscCircle()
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
		/// Tokens 1 and 2 give the centre and 4 the radius. Start and end are both set to the
		/// rightmost point, e.g. centre (10,5) with R 2 gives (12,5).
		/// </summary>
		public void Set(string str)
		{
			string ss = str.Trim();
			string[] sss = new string[15];
			sss = ss.Split(' ');
			Cp.x = double.Parse(sss[1]);
			Cp.y = double.Parse(sss[2]);
			rr = double.Parse(sss[4]);
			Sp.x = Cp.x + rr;			// STARTx = Cx + R
			Sp.y = Cp.y;				// STARTy = Cy
			Ep.Set(Sp);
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
