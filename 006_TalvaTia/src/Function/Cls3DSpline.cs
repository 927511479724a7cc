/*
 * Samples a curve through the points in pList, building each span from four neighbouring points
 * with cubic Lagrange weights b1 to b4 at nodes -1, 0, 1 and 2.
 */
using TalvaTia.Fig;

namespace TalvaTia.Function
{
	/// <summary>
	/// Cls3DSpline の概要の説明です。
	/// </summary>
	public class Cls3DSpline
	{
		public ClsXYZList pList = new ClsXYZList();

		public Cls3DSpline()
		{
		}
		public ClsXYZList GetPointList(int no)
		{
			ClsXYZList dat = new ClsXYZList();
			int maxCnt = pList.Count;
			// Spans run from pList[1] to pList[maxCnt-2]: 5 points with no = 4 give two spans of
			// four samples plus pList[3], nine points in all; with fewer than four points only
			// that last point is returned.
			int lp = maxCnt - 2;
			for(int ii = 1 ; ii < lp ; ii++)
			{
				ClsXYZ p0 = (ClsXYZ)pList[ii - 1];
				ClsXYZ p1 = (ClsXYZ)pList[ii];
				ClsXYZ p2 = (ClsXYZ)pList[ii + 1];
				ClsXYZ p3 = (ClsXYZ)pList[ii + 2];

				for(int jj = 0 ; jj < no ; jj++)
				{
					ClsXYZ p = new ClsXYZ();
					// At dt = 0, b2 is 1 and the other weights are 0, so every span starts exactly
					// on p1.
					double dt = jj / (double)no;
					double dt1 = b1(dt);
					double dt2 = b2(dt);
					double dt3 = b3(dt);
					double dt4 = b4(dt);
					p.x = p0.x * dt1 + p1.x * dt2 + p2.x * dt3 + p3.x * dt4;
					p.y = p0.y * dt1 + p1.y * dt2 + p2.y * dt3 + p3.y * dt4;
					p.z = p0.z * dt1 + p1.z * dt2 + p2.z * dt3 + p3.z * dt4;
					dat.Add(p);
				}
			}
			ClsXYZ pf = (ClsXYZ)pList[maxCnt - 2];
			dat.Add(pf);
			return(dat);
		}
		double b1(double xx)
		{
			double rt = -xx * (xx - 1.0) * (xx - 2.0) / 6.0;
			return(rt);
		}
		double b2(double xx)
		{
			double rt = (xx + 1.0) * (xx - 1.0) * (xx - 2.0) / 2.0;
			return(rt);
		}
		double b3(double xx)
		{
			double rt = -(xx + 1.0) * (xx) * (xx - 2.0) / 2.0;
			return(rt);
		}
		double b4(double xx)
		{
			double rt = (xx + 1.0) * (xx) * (xx - 1.0) / 6.0;
			return(rt);
		}
		
	}
}
