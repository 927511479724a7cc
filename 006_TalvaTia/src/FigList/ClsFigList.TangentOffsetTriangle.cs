/*
 * Builds and reshapes lists of drawing figures: lines, arcs, points, arrays of nested lists and a
 * few other element kinds, held in an ArrayList-derived container. Almost every method walks the
 * elements and dispatches on the runtime type name compared with ClsFigType constants, so an
 * element whose name matches no case is passed over silently. Several methods recurse into nested
 * ClsFigList elements and flatten what they find into one new list. Tangent construction runs from
 * CalcTanLine through SubTanLinepp, SubTanLinepc and SubTanLinecc, where the circle-to-circle case
 * is reduced to the point-to-circle case. MakeLineList and SortLine turn a run of lines into a
 * chain where each line starts where the previous one ends.
 */
using System;
using TalvaTia.Offset;
using TalvaTia.Fig;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Chinretsu;

namespace TalvaTia.FigList
{
	public partial class ClsFigList: System.Collections.ArrayList
	{
		/// <summary>
		/// For each line in the list, builds up to four arcs of radius rr with one end at pp and
		/// keeps those whose two endpoints both pass the line's chkOnline test. Elements that are
		/// not lines add nothing.
		/// </summary>
		public ClsFigList MakeCornerDList(ClsXYZ pp, double rr)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
				switch(obj.GetType().ToString())
				{
				case ClsFigType.strClsLine:
					ClsLine linObj = (ClsLine)obj;
					// cp1 is derived from pp, and sp1 from cp1, by the same Vector(vec, rr) step,
					// so pp, cp1 and sp1 all lie along vec; the arc about cp1 runs between pp and
					// sp1.
					ClsXYZ vec = linObj.Sp.GetNormalVector(linObj.Ep);
					ClsXYZ cp1 = pp.Vector(vec, rr);
					ClsXYZ sp1 = cp1.Vector(vec, rr);
					ClsArc arc1 = new ClsArc(cp1, rr, pp, sp1);
					// The two nested tests act as an AND: chkOnline must be positive for both the
					// start and the end point.
					if(linObj.chkOnline(arc1.Sp) > 0)
					{
						if(linObj.chkOnline(arc1.Ep) > 0)
						{
							list.Add(arc1);
						}
					}
					// Same centre and endpoints with start and end swapped, so the other arc
					// between pp and sp1 is tried too.
					ClsArc arc11 = new ClsArc(cp1, rr, sp1, pp);
					if(linObj.chkOnline(arc11.Sp) > 0)
					{
						if(linObj.chkOnline(arc11.Ep) > 0)
						{
							list.Add(arc11);
						}
					}
					// A second centre comes from the vector with the line's endpoints reversed,
					// giving two more candidate arcs.
					ClsXYZ vec2 = linObj.Ep.GetNormalVector(linObj.Sp);
					ClsXYZ cp2 = pp.Vector(vec2, rr);
					ClsXYZ sp2 = cp2.Vector(vec2, rr);
					ClsArc arc2 = new ClsArc(cp2, rr, pp, sp2);
					if(linObj.chkOnline(arc2.Sp) > 0)
					{
						if(linObj.chkOnline(arc2.Ep) > 0)
						{
							list.Add(arc2);
						}
					}
					ClsArc arc22 = new ClsArc(cp2, rr, sp2, pp);
					if(linObj.chkOnline(arc22.Sp) > 0)
					{
						if(linObj.chkOnline(arc22.Ep) > 0)
						{
							list.Add(arc22);
						}
					}
					break;
				}
			}
			return list;
		}
		/// <summary>
		/// Needs exactly two elements, each a point or an arc; any other count or type mix returns
		/// an empty list.
		/// </summary>
		public ClsFigList CalcTanLine()
		{
			ClsFigList list = new ClsFigList();
			int cnt = Count;
			if(cnt != 2)	return list;
			Object obj1 = this[0];
			Object obj2 = this[1];
			if(obj1.GetType().ToString() == ClsFigType.strClsPoint)
			{
				if(obj2.GetType().ToString() == ClsFigType.strClsPoint)
				{
					list = SubTanLinepp((ClsPoint)obj1, (ClsPoint)obj2);
				}
				else if(obj2.GetType().ToString() == ClsFigType.strClsArc)
				{
					list = SubTanLinepc((ClsPoint)obj1, (ClsArc)obj2);
				}
			}
			else if(obj1.GetType().ToString() == ClsFigType.strClsArc)
			{
				if(obj2.GetType().ToString() == ClsFigType.strClsPoint)
				{
					// Arc first and point second is handled by swapping the arguments, so the
					// result does not depend on element order.
					list = SubTanLinepc((ClsPoint)obj2, (ClsArc)obj1);
				}
				else if(obj2.GetType().ToString() == ClsFigType.strClsArc)
				{
					list = SubTanLinecc((ClsArc)obj1, (ClsArc)obj2);
				}
			}
			return list;
		}
		/// <summary>
		/// Returns the two lines from the point to the two tangent points on the arc's circle. A
		/// point on or inside the circle returns an empty list.
		/// </summary>
		public ClsFigList SubTanLinepc(ClsPoint Obj1, ClsArc Obj2)
		{
			ClsFigList list = new ClsFigList();
			double zz = Obj1.Sp.Distance3D(Obj2.Cp);
			if(!(zz > Obj2.rr))	return list;
			// Tangent length by Pythagoras, written as (zz+r)(zz-r) = zz²-r². Example: distance 5
			// and radius 3 give 4.
			double rr = Math.Sqrt((zz+Obj2.rr)*(zz - Obj2.rr));
			ClsArc arc = new ClsArc();
			// A circle about the point whose radius is the tangent length crosses the given circle
			// exactly at the two tangent points.
			arc.Set(Obj1.Sp, rr);
			ClsCrossPoints cp = new ClsCrossPoints();
			cp = arc.cross(Obj2);
			ClsLine line = new ClsLine();
			line.Set(Obj1.Sp, cp.pa);
			list.Add(line);
			ClsLine line2 = new ClsLine();
			line2.Set(Obj1.Sp, cp.pb);
			list.Add(line2);
			return list;
		}
		/// <summary>
		/// Two points give a single line joining them.
		/// </summary>
		public ClsFigList SubTanLinepp(ClsPoint Obj1, ClsPoint Obj2)
		{
			ClsFigList list = new ClsFigList();
			ClsLine line = new ClsLine();
			line.Set(Obj1.Sp, Obj2.Sp);
			list.Add(line);
			return list;
		}
		/// <summary>
		/// Reduces two circles to a point and a circle: the smaller circle's centre becomes the
		/// point, and the larger centre gets one circle with the radius difference and one with the
		/// radius sum. Example: radii 2 and 5 give helper radii 3 and 7. Equal radii take the else
		/// branch and give a helper radius of zero.
		/// </summary>
		public ClsFigList SubTanLinecc(ClsArc Obj1, ClsArc Obj2)
		{
			ClsFigList list = new ClsFigList();
			ClsArc arc1 = new ClsArc();
			ClsArc arc2 = new ClsArc();
			ClsPoint pp = new ClsPoint();
			if(Obj1.rr < Obj2.rr)
			{
				pp.Set(Obj1.Cp);
				arc1.Set(Obj2.Cp, Obj2.rr - Obj1.rr);
				arc2.Set(Obj2.Cp,  Obj2.rr + Obj1.rr);
			}
			else
			{
				pp.Set(Obj2.Cp);
				arc1.Set(Obj1.Cp, Obj1.rr - Obj2.rr);
				arc2.Set(Obj1.Cp, Obj1.rr + Obj2.rr);
			}
			ClsFigList listTmp = new ClsFigList();
			// SubTanLinepc uses only its arguments, so the contents of listTmp do not affect the
			// result; each batch of helper tangents is passed to chkTangentLine with both original
			// circles.
			listTmp = listTmp.SubTanLinepc(pp, arc1);
			list.chkTangentLine(listTmp, Obj1, Obj2);
			listTmp = listTmp.SubTanLinepc(pp, arc2);
			list.chkTangentLine(listTmp, Obj1, Obj2);
			return list;
		}
		/// <summary>
		/// For each arc, makes a line at angle ang in degrees that touches the arc's circle on the
		/// side nearer pd; lines are centred on the touch point and reach ll each way, 2·ll long in
		/// total.
		/// </summary>
		public ClsFigList GetTanLineAng(ClsXYZ pd, double ang, double ll)
		{
			ClsFigList list = new ClsFigList();
			double rd = ang * Math.PI / 180;
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arc = (ClsArc)obj;
					// A line in direction rd touches the circle at the points 90° either side of
					// that direction from the centre.
					ClsXYZ pa = arc.Cp.polarToRect(arc.rr, rd + Math.PI / 2);
					ClsXYZ pb = arc.Cp.polarToRect(arc.rr, rd - Math.PI / 2);
					double aa = pa.Distance2D(pd);
					double bb = pb.Distance2D(pd);
					// The point nearer pd in the XY plane wins; on a tie pb is used.
					if(aa < bb)
					{
						ClsLine line = new ClsLine();
						line.Sp = pa.polarToRect(ll, rd);
						line.Ep = pa.polarToRect(ll, rd + Math.PI);
						list.Add(line);
					}
					else
					{
						ClsLine line = new ClsLine();
						line.Sp = pb.polarToRect(ll, rd);
						line.Ep = pb.polarToRect(ll, rd + Math.PI);
						list.Add(line);
					}
				}
			}
			return list;
		}
		/// <summary>
		/// Keeps arcs whose centre gives chkInArea exactly 1; other elements and other results are
		/// dropped.
		/// </summary>
		public ClsFigList GetArcCpInArea(ClsMaxMin MaxMin)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arc = (ClsArc)obj;
					int cf = arc.Cp.chkInArea(MaxMin);
					if(cf == 1)
					{
						list.Add(arc);
					}
				}
			}
			return list;
		}
		/// <summary>
		/// Sums the lengths of top-level lines and arcs only; nested lists and other kinds are not
		/// counted, and an empty list gives 0.
		/// </summary>
		public double GetTotalLength()
		{
			double ret = 0;
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine linObj = (ClsLine)obj;
					double ll = linObj.Length();
					ret += ll;
				}
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arcObj = (ClsArc)obj;
					double ll = arcObj.Length();
					ret += ll;
				}
			}
			return ret;
		}
		/// <summary>
		/// Sets the colour on lines, arcs and leads, and recurses into nested lists; triangle and
		/// cube elements are left as they are.
		/// </summary>
		public void SetCol(int col)
		{
			int cnt = Count;
			for(int ii = 0; ii < cnt; ii++)
			{
				Object obj = this[ii];
				switch(obj.GetType().ToString())
				{
				case ClsFigType.strClsLine:		//線分
				{
					ClsLine linObj = (ClsLine)obj;
					linObj.Em.FigColor = col;
				}
					break;
				case ClsFigType.strClsArc:		//円弧
				{
					ClsArc arcObj = (ClsArc)obj;
					arcObj.Em.FigColor = col;
				}
					break;
				case ClsFigType.strClsTriAngle:
				{
				}
					break;
				case ClsFigType.strClsCube:
				{
					break;
				}
				case ClsFigType.strClsFigList:
				{
					ClsFigList fList = (ClsFigList)obj;
					fList.SetCol(col);
				}
					break;
				case ClsFigType.strClsWjFjLeed:
				{
					TalvaTia.ClsNC.WjFlow.ClsLeed WObj = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
					WObj.Em.FigColor = col;
				}
					break;
				}
			}
		}
		/// <summary>
		/// Parses each string by its leading keyword and appends the built figure to this list,
		/// keeping what is already there, then returns this list so calls can be chained. A string
		/// with any other prefix is skipped.
		/// </summary>
		public ClsFigList Load(System.Collections.ArrayList strList)
		{
			int cnt = strList.Count;
			for(int ii = 0; ii < cnt; ii++)
			{
				// Each entry must be a string; any other element makes the cast throw.
				string str = (string)strList[ii];
				if(str.StartsWith("Line"))
				{
					var line = new ClsLine();
					line.LoadStr(str);
					Add(line);
				}
				else if(str.StartsWith("Arc"))
				{
					var arc = new ClsArc();
					arc.Load(str);
					Add(arc);
				}
				else if(str.StartsWith("WjLeed"))
				{
					var WObj = new  TalvaTia.ClsNC.WjFlow.ClsLeed();
					WObj.Load(str);
					Add(WObj);
				}
				else if(str.StartsWith("TriAngle"))
				{
				}
				else if(str.StartsWith("Cube"))
				{
				}
			}
			return this;
		}
		public ClsXYZ GetFirstFigSp()
		{
			// On an empty list the ArrayList indexer throws ArgumentOutOfRangeException.
			Object obj = this[0];
			ClsXYZ pp = ClsFigA.GetStartPoint(obj);
			return pp;
		}
		/// <summary>
		/// str is compared with the full runtime type name. Matches in nested lists are found
		/// recursively and flattened into the result; if str is the list type name itself, nested
		/// lists are added whole rather than searched, because the first branch wins.
		/// </summary>
		public ClsFigList GetFigList(string str)
		{
			ClsFigList ret = new ClsFigList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == str)
				{
					ret.Add(obj);
				}
				else if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList list = dList.GetFigList(str);
					ret.AddList(list);
				}
			}
			return ret;
		}
		/// <summary>
		/// Returns a new flat list: lines and arcs are replaced by their converted results, nested
		/// lists are converted recursively and flattened, and triangles and all other kinds are
		/// dropped.
		/// </summary>
		public ClsFigList meterToMM()
		{
			ClsFigList NewList = new ClsFigList();
			foreach(Object obj in this)
			{
				switch(obj.GetType().ToString())
				{
				case ClsFigType.strClsLine:		//線分
				{
					ClsLine linObj = (ClsLine)obj;
					linObj = linObj.meterToMM();
					NewList.Add(linObj);
				}
					break;
				case ClsFigType.strClsArc:		//円弧
				{
					ClsArc arcObj = (ClsArc)obj;
					arcObj = arcObj.meterToMM();
					NewList.Add(arcObj);
				}
					break;
				case ClsFigType.strClsTriAngle:
					{
					}
					break;
				case ClsFigType.strClsFigList:
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList NewDList = dList.meterToMM();
					NewList.AddList(NewDList);
				}
					break;
				}
			}
			return NewList;
		}
		/// <summary>
		/// The inverse of meterToMM, with the same flattening and the same dropped kinds.
		/// </summary>
		public ClsFigList mmToMeter()
		{
			ClsFigList NewList = new ClsFigList();
			foreach(Object obj in this)
			{
				switch(obj.GetType().ToString())
				{
				case ClsFigType.strClsLine:		//線分
				{
					ClsLine linObj = (ClsLine)obj;
					linObj = linObj.mmToMeter();
					NewList.Add(linObj);
				}
					break;
				case ClsFigType.strClsArc:		//円弧
				{
					ClsArc arcObj = (ClsArc)obj;
					arcObj = arcObj.mmToMeter();
					NewList.Add(arcObj);
				}
					break;
				case ClsFigType.strClsTriAngle:
					{
					}
					break;
				case ClsFigType.strClsFigList:
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList NewDList = dList.mmToMeter();
					NewList.AddList(NewDList);
				}
					break;
				}
			}
			return NewList;
		}
		public ClsFigList GetOffsetList(ClsXYZ pp, double rr)
		{
			ClsFigList OList = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			if(OList.Count > 0)
			{
				ClsFigList list = OList.meterToMM();
				ClsLine SObj = (ClsLine)list[0];
				list = list.GetFigList(SObj.Ep);
				ClsXYZ newPP = pp.meterToMM();
				ClsOffset newOffset = new ClsOffset();
				newOffset.Set(list);
				newOffset = newOffset.GetOffset(newPP, rr, SObj);
				list = newOffset.Convert();
				OList = list.mmToMeter();
			}
			return OList;
		}
		public ClsFigList GetOffsetList2(ClsXYZ pp, double rr)
		{
			ClsFigList OList = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			if(OList.Count > 0)
			{
				ClsFigList list = OList.meterToMM();
				ClsLine SObj = (ClsLine)list[0];
				list = list.GetFigList(SObj.Ep);
				ClsXYZ newPP = pp.meterToMM();
				ClsOffset newOffset = new ClsOffset();
				newOffset.Set(list);
				newOffset = newOffset.GetOffset(newPP, rr, SObj);
				list = newOffset.Convert();
				OList = list.mmToMeter();
			}
			return OList;
		}
		public ClsXYZList GetOffsetPointList(ClsXYZ pp, double rr)
		{
			ClsFigList OList = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			ClsXYZList pList = new ClsXYZList();
			if(OList.Count > 0)
			{
				ClsFigList list = OList.meterToMM();
				pList = list.GetCrossPointList();
			}
			return pList;
		}
		/// <summary>
		/// Pairs each element with the next one, wrapping the last back to the first; for three
		/// elements the pairs are (0,1), (1,2) and (2,0). A single element is paired with itself.
		/// Only pairs whose crossing result has cf equal to 1 add a point, namely pa.
		/// </summary>
		public ClsXYZList GetCrossPointList()
		{
			ClsXYZList pList = new ClsXYZList();
			int cnt = Count;
			for(int ii = 0; ii < cnt; ii++)
			{
				int pp = ii + 1;
				if(pp >= cnt)	pp -= cnt;
				var obj1 = this[ii];
				var obj2 = this[pp];
				var cp = ClsFigA.GetFigCrossPoint(obj1, obj2);
				if(cp.cf == 1)
				{
					pList.Add(cp.pa);
				}
			}
			return pList;
		}
		public ClsFigList SetTriAngleLine(double zz)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			return list;
		}
		public ClsFigList SetTriAngleLine2(double zz)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			return list;
		}
		public ClsFigList GetTriangleList()
		{
			ClsFigList list = new ClsFigList();
			ClsFigList pp = new ClsFigList();
			pp.Set(this);
			if(pp.Count > 0)
			{
			}
			return list;
		}

		public ClsFigList GetLineOfTriAngleList(double zz)
		{
			ClsFigList list = new ClsFigList();
			list = SetTriAngleLine(zz);
			ClsFigList list2 = new ClsFigList();
			list2 = GetTriangleList();
			return list2;
		}
		public int SearchTriAngleEdge(ClsXYZ pp)
		{
			int pNo = -1;
			int cnt = Count;
			for(int ii = 0; ii < cnt; ii++)
			{
				Object obj = this[ii];
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return pNo;
		}
		public void GetTriangleLineData(int no, ClsXYZ pp, string strFlnm)
		{
			System.Collections.ArrayList strList = new System.Collections.ArrayList();
			int cnt = Count;
			for(int ii = 0; ii < cnt; ii++)
			{
				Object obj = this[ii];
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			// The file receives two lines: the point's toString text, then the number.
			strList.Add(pp.toString());
			strList.Add(no.ToString());
			ClsSystem.PutStringData(strFlnm, strList);
		}
		public double GetMaxDistanceFromTriangle(ClsXYZList pList, ClsXYZ pp, double rr)
		{
			double ret = rr * 50;
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return ret;
		}
		public ClsFigList GetOffsetTriangleList(ClsXYZ pp, double lr)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
			}
			return list;
		}
		public ClsXYZ GetTriAngleContactPos(ClsXYZ pc, double rr)
		{
			ClsXYZ p1 = new ClsXYZ();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return p1;
		}
		public ClsXYZ GetTriAngleContactPosBottom(ClsXYZ pc, double rr)
		{
			ClsXYZ p1 = new ClsXYZ();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return p1;
		}
		public ClsXYZ GetTriAngleContactPos2(ClsXYZ pc, double rr)
		{
			ClsXYZ p1 = new ClsXYZ();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return p1;
		}
		public void GetTriAngleOffSetLineChk()
		{
			int cnt = Count;
			for(int ii = 0; ii < cnt; ii++)
			{
					int pp = ii - 1;
					if(pp < 0)	pp += cnt;
			}
		}
		public ClsFigList GetTriAngleOfLineList()
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTriAngle)
				{
				}
			}
			return list;
		}
		/// <summary>
		/// Flattens nested lists recursively into one new list and leaves out null entries.
		/// </summary>
		public ClsFigList GetFigDataList()
		{
			ClsFigList list = new ClsFigList();

			foreach(Object obj in this)
			{
				if(obj == null)
				{
				}
				else if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList NewDList = dList.GetFigDataList();
					list.AddList(NewDList);
				}
				else
				{
					list.Add(obj);
				}
			}
			return list;
		}
		/// <summary>
		/// Nested lists are always descended. Other elements are kept only when bit 2 of Sw is set
		/// and the element is a line not flagged as deleted. Example: Sw 3 keeps such lines, while
		/// Sw 1 keeps nothing.
		/// </summary>
		public ClsFigList GetFigDataList(int Sw)
		{
			ClsFigList NewList = new ClsFigList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList list = dList.GetFigDataList(Sw);
					NewList.AddList(list);
				}
				else
				{
					int sw = Sw & 2;
					if(sw > 0)
					{
						if(obj.GetType().ToString() == ClsFigType.strClsLine)
						{
							ClsLine line = (ClsLine)obj;
							if(!line.Em.ChkDel())	NewList.Add(obj);
						}
					}
				}
			}
			return NewList;
		}
		/// <summary>
		/// Chains the lines so that each one starts where the previous one ended. Fewer than two
		/// elements gives an empty list, and every element must be a ClsLine or the cast throws.
		/// </summary>
		public ClsFigList MakeLineList()
		{
			ClsFigList pList = new ClsFigList();
			if(Count > 1)
			{
				ClsLine line0 = (ClsLine)this[0];
				ClsLine line1 = (ClsLine)this[1];
				// The first line is oriented against the second line before the chain starts.
				line0 = line0.ChkStartPoint(line1);
				ClsXYZ ep0 = new ClsXYZ();
				// ep0 holds its own copy of the current chain end and is moved forward after every
				// line.
				ep0.Set(line0.Ep);
				pList.Add(line0);
				for(int ii = 1, cnt = Count; ii < cnt; ii++)
				{
					ClsLine line = (ClsLine)this[ii];
					int sw = line.ChkEdgePoint(ep0);
					ClsLine newLine = new ClsLine(line);
					// Result 1 keeps the line's direction and moves the end to Ep; result 2
					// reverses the line and moves the end to Sp.
					if(sw == 1)
					{
						newLine.Set(line);
						ep0.Set(line.Ep);
					}
					else if(sw == 2)
					{
						newLine.Set(line.Ep, line.Sp);
						ep0.Set(line.Sp);
					}
					else
					{
						// When the line does not touch the chain end, two bridging lines are
						// added: one at ep0's height to the point level with line.Sp, then one to
						// line.Sp itself. Example: end (0,0,10) and start (5,0,0) add
						// (0,0,10)-(5,0,10) and (5,0,10)-(5,0,0).
						ClsXYZ ep1 = new ClsXYZ(line.Sp);
						ep1.z = ep0.z;
						ClsLine newLine1 = new ClsLine(ep0, ep1);
						pList.Add(newLine1);
						ClsLine newLine2 = new ClsLine(ep1, line.Sp);
						pList.Add(newLine2);
						newLine = new ClsLine(line);
						ep0.Set(line.Ep);
					}
					pList.Add(newLine);
				}
			}
			return pList;
		}
		/// <summary>
		/// Collects ClsChinretsu elements whose type name matches strClsTana and are not flagged as
		/// deleted, searching nested lists recursively.
		/// </summary>
		public ClsChinretsuList GetChinretsuList()
		{
			ClsChinretsuList list = new ClsChinretsuList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTana)
				{
					ClsChinretsu Ch = (ClsChinretsu)obj;
					if(!Ch.Em.ChkDel())	list.Add(obj);
				}
				else if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList fList = (ClsFigList)obj;
					ClsChinretsuList chList = fList.GetChinretsuList();
					foreach(ClsChinretsu pObj in chList)
					{
						list.Add(pObj);
					}
				}
			}
			return list;
		}
		/// <summary>
		/// Marks each matching element with Em.Del = 1 instead of removing it, and recurses into
		/// nested lists.
		/// </summary>
		public void DelChinretsuData()
		{
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsTana)
				{
					ClsChinretsu Ch = (ClsChinretsu)obj;
					Ch.Em.Del = 1;
				}
				else if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList fList = (ClsFigList)obj;
					fList.DelChinretsuData();
				}
			}
		}

		/// <summary>
		/// True only when the list is not empty and its last element is non-null with the strClsNop
		/// type name.
		/// </summary>
		public bool LastDataIsNop()
		{
			bool r = false;
			int n = Count;
			if(n > 0)
			{
				n--;
				Object lastElement = new object();
				lastElement = this[n];
				if(lastElement != null)
				{
					if(lastElement.GetType().ToString() == ClsFigType.strClsNop)
					{
						r = true;
					}
				}
			}
			return r;
		}
		/// <summary>
		/// Orients the lines into a chain without adding any. Needs at least two elements, both
		/// lines, since indexes 0 and 1 are read first.
		/// </summary>
		public ClsFigList SortLine()
		{
			ClsFigList ret = new ClsFigList();
			int cnt = Count;
			ClsLine line = (ClsLine)this[0];
			ClsLine line1 = (ClsLine)this[1];
			int cf = line1.ChkEdgePoint(line.Sp);
			// If the second line touches the first line's Sp, the first line is reversed so that
			// its Ep faces the rest of the chain.
			if(cf > 0)
			{
				line = line.ExchangeSE();
			}
			ret.Add(line);
			for(int ii = 1; ii < cnt; ii++)
			{
				line1 = (ClsLine)this[ii];
				cf = line1.ChkEdgePoint(line.Ep);
				// A line whose far end touches the current chain end is reversed; lines that touch
				// nothing are kept as they are, with no bridge added.
				if(cf == 2)
				{
					line1 = line1.ExchangeSE();
				}
				ret.Add(line1);
				line = line1;
			}
			return ret;
		}
		public ClsXYZList GetXyzList()
		{
			ClsXYZList list = new ClsXYZList();
			list.AddList(this);
			return list;
		}
		/// <summary>
		/// Returns a two-element list: element 0 holds the non-deleted lines and element 1 the
		/// non-deleted arcs. Nested lists are processed recursively and their two parts merged in.
		/// </summary>
		public ClsFigList PickUpFig()
		{
			ClsFigList LineList = new ClsFigList();
			ClsFigList ArcList = new ClsFigList();
			foreach(Object obj in this)
			{
				if(obj.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine line = (ClsLine)obj;
					if(!line.Em.ChkDel())	LineList.Add(obj);
				}
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arc = (ClsArc)obj;
					if(!arc.Em.ChkDel())	ArcList.Add(obj);
				}
				if(obj.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList dList = (ClsFigList)obj;
					ClsFigList fig = dList.PickUpFig();
					// Relies on the recursive call always returning this two-part layout.
					ClsFigList line2 = (ClsFigList)fig[0];
					foreach(Object obj1 in line2)
					{
						LineList.Add(obj1);
					}
					ClsFigList arc2 = (ClsFigList)fig[1];
					foreach(Object obj2 in arc2)
					{
						ArcList.Add(obj2);
					}
				}
			}
			ClsFigList list = new ClsFigList();
			list.Add(LineList);
			list.Add(ArcList);
			return list;
		}
		/// <summary>
		/// For each non-deleted line or arc, finds the first later non-deleted element of the same
		/// kind that IsSame reports equal, and adds that later one. Example: three equal lines A,
		/// B, C add B, from A, and then C, from B, so A stays out of the result.
		/// </summary>
		public ClsFigList SameFigList()
		{
			ClsFigList list = new ClsFigList();
			int n = Count;
			for(int ii = 0; ii < n - 1; ii++)
			{
				Object obj = this[ii];
				if(obj.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine line0 = (ClsLine)obj;
					if(line0.Em.ChkDel())	continue;
					for(int jj = ii + 1; jj < n; jj++)
					{
						Object objj = this[jj];
						if(objj.GetType().ToString() == ClsFigType.strClsLine)
						{
							ClsLine line1 = (ClsLine)objj;
							if(line1.Em.ChkDel())	continue;
							if(line0.IsSame(line1))
							{
								list.Add(line1);
								break;
							}
						}
					}
				}
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arc0 = (ClsArc)obj;
					if(arc0.Em.ChkDel())	continue;
					for(int jj = ii + 1; jj < n; jj++)
					{
						Object objj = this[jj];
						if(objj.GetType().ToString() == ClsFigType.strClsArc)
						{
							ClsArc arc1 = (ClsArc)objj;
							if(arc1.Em.ChkDel())	continue;
							if(arc0.IsSame(arc1))
							{
								list.Add(arc1);
								break;
							}
						}
					}
				}
			}
			return list;
		}
		/// <summary>
		/// Same search as SameFigList, but it records the indexes of the later duplicates and sorts
		/// them in ascending order.
		/// </summary>
		public System.Collections.ArrayList SameFigListNo()
		{
			System.Collections.ArrayList list = new System.Collections.ArrayList();
			int n = Count;
			for(int ii = 0; ii < n - 1; ii++)
			{
				Object obj = this[ii];
				if(obj.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine line0 = (ClsLine)obj;
					if(line0.Em.ChkDel())	continue;
					for(int jj = ii + 1; jj < n; jj++)
					{
						Object objj = this[jj];
						if(objj.GetType().ToString() == ClsFigType.strClsLine)
						{
							ClsLine line1 = (ClsLine)objj;
							if(line1.Em.ChkDel())	continue;
							if(line0.IsSame(line1))
							{
								list.Add(jj);
								break;
							}
						}
					}
				}
				if(obj.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc arc0 = (ClsArc)obj;
					if(arc0.Em.ChkDel())	continue;
					for(int jj = ii + 1; jj < n; jj++)
					{
						Object objj = this[jj];
						if(objj.GetType().ToString() == ClsFigType.strClsArc)
						{
							ClsArc arc1 = (ClsArc)objj;
							if(arc1.Em.ChkDel())	continue;
							if(arc0.IsSame(arc1))
							{
								list.Add(jj);
								break;
							}
						}
					}
				}
			}
			list.Sort();
			return list;
		}
		/// <summary>
		/// For each element of dList, the single-element overload's result is added as one nested
		/// entry, so the output keeps dList's order with one sublist per element.
		/// </summary>
		public ClsFigList GetSearchEdgeFig(ClsFigList dList)
		{
			ClsFigList list = new ClsFigList();
			foreach(Object obj in dList)
			{
				ClsFigList pList = GetSearchEdgeFig(obj);
				list.Add(pList);
			}
			return list;
		}
	}
}
