/*
 * Turns lists of text rows into geometry lists and joins points into line figures. GetAscData
 * reads space-separated POINT, LINE, ARC and CIRCLE records through the ClsAsc* record parsers.
 * The Csv and text readers take comma rows, and a '(' in a row selects the parenthesised form
 * handled by Load. GetCsvPointB nests points into one sub-list per run of equal row numbers.
 * MakeLine chains the points inside each list, and MakeLineB links the points of neighbouring
 * sub-lists to their nearest partners.
 */
using System;
using System.Collections;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.ClsStr;

namespace TalvaTia.ClsASC
{
	public class ClsAsc
	{
		public ClsAsc()
		{
		}
		/// <summary>
		/// Each row is tested against every keyword, not in an else chain. Rows matching none are
		/// skipped, and a matching record with too few or non-numeric tokens throws from the
		/// parser's double.Parse.
		/// </summary>
		public ClsFigList GetAscData(ArrayList strList)
		{
			ClsFigList vFig = new ClsFigList();

			int cnt = strList.Count;
			int no = 0;
			while(no < cnt)
			{
				string str = (string)strList[no];
				//--< POINT >--
				if(str.StartsWith("POINT") == true)
				{
					ClsAscPoint ascPoint = new ClsAscPoint();
					ascPoint.Set(str);
					vFig.Add(ascPoint.GetPoint());
				}
				//--< LINE >--
				if(str.StartsWith("LINE") == true)
				{
					ClsAscLine ascLine = new ClsAscLine();
					ascLine.Set(str);
					vFig.Add(ascLine.GetLine());
				}
				//--< ARC >--
				if(str.StartsWith("ARC") == true)
				{
					ClsAscArc ascArc = new ClsAscArc();
					ascArc.Set(str);
					vFig.Add(ascArc.GetArc());
				}
				//--< CIRCLE >--
				if(str.StartsWith("CIRCL") == true)
				{
					ClsAscCircle ascCircle = new ClsAscCircle();
					ascCircle.Set(str);
					vFig.Add(ascCircle.GetArc());
				}
				no++;
			}

			return vFig;
		}

		/// <summary>
		/// A row whose three coordinate fields are all empty, e.g. "5,,,", yields no point. Every
		/// comma row needs at least four fields or indexing ss[3] throws.
		/// </summary>
		public ClsFigList GetCsvPoint(ArrayList strList)
		{
			ClsFigList vFig = new ClsFigList();

			foreach(string str in strList)
			{
				int chrCnt = ClsString.ChkStrInChar(str,'(');
				ClsPoint fig = new ClsPoint();
				fig.Init();
				if(chrCnt > 0)
				{
					//--< Point(a,b,c) >--
					fig.Sp.Load(0,str);
				}
				else
				{
					//--< No.,x,y,[z] >--
					string[] ss = str.Split(',');
					int cnt = ss[1].Length;
					cnt += ss[2].Length;
					cnt += ss[3].Length;
					if(cnt > 0)
					{
						fig.Sp.x = ClsValue.StrToDouble(ss[1]);
						fig.Sp.y = ClsValue.StrToDouble(ss[2]);
						fig.Sp.z = ClsValue.StrToDouble(ss[3]);
					}
					else
					{
						//--< No. only >--
						fig = null;
					}
				}
				if(fig != null) vFig.Add(fig);
			}

			return vFig;
		}

		/// <summary>
		/// Parenthesised rows go straight into the result as single points. Comma rows are grouped
		/// by the number in their first field into nested ClsFigList entries, one per run of equal
		/// numbers: rows 1,0,0,0 / 1,1,0,0 / 2,5,5,0 give [[p0,p1],[p2]]. Numbers group only when
		/// adjacent, so 1,2,1 gives three groups.
		/// </summary>
		public ClsFigList GetCsvPointB(ArrayList strList)
		{
			ClsFigList vFigList = new ClsFigList();
			ClsFigList vFig = new ClsFigList();

			int chk = 0;
			int chkIns = 0;
			foreach(string str in strList)
			{
				int chrCnt = ClsString.ChkStrInChar(str,'(');
				ClsPoint fig = new ClsPoint();
				fig.Init();
				if(chrCnt > 0)
				{
					//--< 1,Point(a,b,c) >--
					fig.Sp.Load(0,str);
					if(fig != null) vFigList.Add(fig);
				}
				else
				{
					//--< Ins,x,y,[z] >--
					string[] ss = str.Split(',');
					int cnt = ss[1].Length;
					cnt += ss[2].Length;
					cnt += ss[3].Length;
					if(cnt > 0)
					{
						fig.Sp.x = ClsValue.StrToDouble(ss[1]);
						fig.Sp.y = ClsValue.StrToDouble(ss[2]);
						fig.Sp.z = ClsValue.StrToDouble(ss[3]);
					}
					else
					{
						//--< No. only >--
						fig = null;
					}

					if(fig != null)
					{
						//--< Inf chk >--
						string insstr = ClsValue.strValB(ss[0]);
						int insno = ClsValue.StrToInt(insstr);
						// Seeding chkIns from the first kept row stops an empty group being pushed
						// when that row's number is not 0.
						if(chk == 0)
						{
							chk += 1;
							chkIns = insno;
						}
						if(chkIns == insno)
						{
							//--< Same >--
							vFig.Add(fig);
						}
						else
						{
							//--< NOT Same >--
							chkIns = insno;
							vFigList.Add(vFig);
							vFig = new ClsFigList();
							vFig.Add(fig);
						}
					}
				}
			}
			// The last group is closed only here, after the loop; the count check avoids adding an
			// empty list when no comma row produced a point.
			if(vFig.Count > 0) vFigList.Add(vFig);


			return vFigList;
		}

		/// <summary>
		/// Chains consecutive points of one list into lines: A, B, C give AB and BC, and a single
		/// point gives none. Nested lists are handled recursively and added as a nested list in
		/// place; they do not break the chain between the points around them.
		/// </summary>
		public ClsFigList MakeLine(ClsFigList vFig)
		{
			ClsFigList vFigList = new ClsFigList();
			int chk = 0;
			ClsPoint vPoint = new ClsPoint();

			foreach(Object fig in vFig)
			{
				string km = fig.GetType().ToString();
				if(km == ClsFigType.strClsFigList)
				{
					ClsFigList vFigL = (ClsFigList)fig;
					ClsFigList vFigLL = MakeLine(vFigL);

					vFigList.Add(vFigLL);
				}
				else if(km == ClsFigType.strClsPoint)
				{
					ClsPoint vPoint2 = (ClsPoint)fig;
					if(chk == 0)
					{
						vPoint.Set(vPoint2);
					}
					else
					{
						ClsLine vLine = new ClsLine(vPoint.Sp, vPoint2.Sp);
						vFigList.Add(vLine);

						vPoint = new ClsPoint();
						vPoint.Set(vPoint2);
					}
					chk++;
				}
			}

			return vFigList;
		}

		/// <summary>
		/// Pairs each nested list with the next one and collects the lines between them. With n
		/// lists there are n-1 pairs; a pair containing a non-list element or yielding no lines is
		/// skipped.
		/// </summary>
		public ClsFigList MakeLineB(ClsFigList vFig)
		{
			ClsFigList vLine = new ClsFigList();

			int i;
			int cnt = vFig.Count;
			for(i=0; i<(cnt-1); i++)
			{
				Object fig = vFig[i];
				Object nfig = vFig[i+1];
				if(fig.GetType().ToString() == ClsFigType.strClsFigList)
				{
					if(nfig.GetType().ToString() == ClsFigType.strClsFigList)
					{
						ClsFigList vFigL = (ClsFigList)fig;
						ClsFigList vFigLn = (ClsFigList)nfig;
						ClsFigList vLineL = MakeLineB(vFigL, vFigLn);
						if(vLineL.Count > 0)
						{
							vLine.Add(vLineL);
						}
					}
				}
			}
			return vLine;
		}

		/// <summary>
		/// Each point of vFigA gets a line to its nearest point in vFigB. Then each point of vFigB
		/// that LinePointExist does not report in those lines gets a line to its nearest point in
		/// vFigA.
		/// </summary>
		public ClsFigList MakeLineB(ClsFigList vFigA, ClsFigList vFigB)
		{
			ClsFigList vLine = new ClsFigList();

			foreach(Object fig in vFigA)
			{
				string km = fig.GetType().ToString();
				if(km == ClsFigType.strClsPoint)
				{
					ClsPoint vSPoint = (ClsPoint)fig;
					ClsLine vLines = MakeLineB(vSPoint, vFigB);
					if(vLines != null) vLine.Add(vLines);
				}
			}

			foreach(Object fig in vFigB)
			{
				string km = fig.GetType().ToString();
				if(km == ClsFigType.strClsPoint)
				{
					ClsPoint vSPoint = (ClsPoint)fig;
					if(vLine.LinePointExist(vSPoint.Sp) == false)
					{
						ClsLine vLines = MakeLineB(vSPoint, vFigA);
						if(vLines != null) vLine.Add(vLines);
					}
				}
			}
			return vLine;
		}

		/// <summary>
		/// Returns a line from Pp to the nearest point of vFig by Distance3D, or null when vFig
		/// holds no point.
		/// </summary>
		public ClsLine MakeLineB(ClsPoint Pp, ClsFigList vFig)
		{
			int ptr = -1;
			double distS = 0.0;
			ClsPoint vPoint = new ClsPoint();

			int i = 0;
			foreach(Object fig in vFig)
			{
				string km = fig.GetType().ToString();
				if(km == ClsFigType.strClsPoint)
				{
					ClsPoint nPoint = (ClsPoint)fig;
					double dist = Pp.Sp.Distance3D(nPoint.Sp);

					// ptr == -1 accepts the first point found; the strict comparison keeps the
					// earliest of equally near points.
					if((ptr == -1)||(distS > dist))
					{
						ptr = i;
						distS = dist;
						vPoint.Set(nPoint);
					}
				}
				i++;
			}

			ClsLine vLine = new ClsLine();
			if(ptr != -1)
			{
				vLine.Set(Pp.Sp,vPoint.Sp);
			}
			else
			{
				vLine = null;
			}
			return vLine;
		}

		/// <summary>
		/// Dispatches on the first letter: P point, L line, C circle, A arc, and anything else a
		/// bare point whose x, y, z are the first three comma fields. The tests run in that order,
		/// so a row starting with P is always read as a point.
		/// </summary>
		public ClsFigList GetAscTextData(ArrayList strList)
		{
			ClsFigList vFig = new ClsFigList();

			foreach(string str in strList)
			{
				if(str.StartsWith("P") == true)
				{
					int chrCnt = ClsString.ChkStrInChar(str,'(');
					ClsPoint fig = new ClsPoint();
					fig.Init();
					if(chrCnt > 0)
					{
						fig.Sp.Load(0, str);
					}
					else
					{
						string[] ss = str.Split(',');
						fig.Sp.x = ClsValue.StrToDouble(ss[1]);
						fig.Sp.y = ClsValue.StrToDouble(ss[2]);
						fig.Sp.z = ClsValue.StrToDouble(ss[3]);
					}
					vFig.Add(fig);
				}
				else if(str.StartsWith("L") == true)
				{
					int chrCnt = ClsString.ChkStrInChar(str,'(');
					ClsLine fig = new ClsLine();
					fig.Init();
					if(chrCnt > 0)
					{
						fig.Sp.Load(0, str);
						fig.Ep.Load(1, str);
					}
					else
					{
						string[] ss = str.Split(',');
						fig.Sp.x = ClsValue.StrToDouble(ss[1]);
						fig.Sp.y = ClsValue.StrToDouble(ss[2]);
						fig.Sp.z = ClsValue.StrToDouble(ss[3]);
						fig.Ep.x = ClsValue.StrToDouble(ss[4]);
						fig.Ep.y = ClsValue.StrToDouble(ss[5]);
						fig.Ep.z = ClsValue.StrToDouble(ss[6]);
					}
					vFig.Add(fig);
				}
				else if(str.StartsWith("C") == true)
				{
					int chrCnt = ClsString.ChkStrInChar(str,'(');
					ClsArc fig = new ClsArc();
					fig.Init();
					string[] ss = str.Split(',');
					// The radius always comes from the fifth comma field, so the parenthesised
					// form also needs at least five fields.
					if(chrCnt > 0)
					{
						fig.Cp.Load(0, str);
						fig.rr = ClsValue.StrToDouble(ss[4]);
					}
					else
					{
						fig.Cp.x = ClsValue.StrToDouble(ss[1]);
						fig.Cp.y = ClsValue.StrToDouble(ss[2]);
						fig.Cp.z = ClsValue.StrToDouble(ss[3]);
						fig.rr = ClsValue.StrToDouble(ss[4]);
					}
					vFig.Add(fig);
				}
				else if(str.StartsWith("A") == true)
				{
					int chrCnt = ClsString.ChkStrInChar(str,'(');
					ClsArc fig = new ClsArc();
					fig.Init();
					if(chrCnt > 0)
					{
						fig.Cp.Load(0, str);
						fig.Sp.Load(1, str);
						fig.Ep.Load(2, str);
						// Here the radius is derived as the XY distance from centre to start, e.g.
						// centre (0,0) and start (3,4) give 5.
						fig.rr = fig.Cp.Distance2D(fig.Sp);
					}
					else
					{
						string[] ss = str.Split(',');
						fig.Cp.x = ClsValue.StrToDouble(ss[1]);
						fig.Cp.y = ClsValue.StrToDouble(ss[2]);
						fig.Cp.z = ClsValue.StrToDouble(ss[3]);
						fig.rr = ClsValue.StrToDouble(ss[4]);
						fig.Sp.x = ClsValue.StrToDouble(ss[5]);
						fig.Sp.y = ClsValue.StrToDouble(ss[6]);
						fig.Sp.z = ClsValue.StrToDouble(ss[7]);
						fig.Ep.x = ClsValue.StrToDouble(ss[8]);
						fig.Ep.y = ClsValue.StrToDouble(ss[9]);
						fig.Ep.z = ClsValue.StrToDouble(ss[10]);
					}
					vFig.Add(fig);
				}
				else
				{
					int chrCnt = ClsString.ChkStrInChar(str,'(');
					ClsPoint fig = new ClsPoint();
					fig.Init();
					if(chrCnt > 0)
					{
						fig.Sp.Load(0, str);
					}
					else
					{
						string[] ss = str.Split(',');
						fig.Sp.x = ClsValue.StrToDouble(ss[0]);
						fig.Sp.y = ClsValue.StrToDouble(ss[1]);
						fig.Sp.z = ClsValue.StrToDouble(ss[2]);
					}
					vFig.Add(fig);
				}
			}

			return vFig;
		}
	}
}
