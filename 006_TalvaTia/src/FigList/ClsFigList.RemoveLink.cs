/*
 * Builds, filters, converts and chains drawing elements held in this ArrayList-based figure list,
 * which holds lines, arcs, points and nested figure lists. One group of methods appends fixed
 * outlines made of lines and arcs, all sharing the caller's element attributes. Another removes
 * matching items, or builds new lists that keep live lines and arcs, points by type, parallel
 * copies or merged arcs, recursing into nested lists. The chaining path starts in GetFigList: it
 * picks a seed item and calls GetLinkFigList from each of the seed's ends. GetLinkFigList
 * repeatedly pulls out the item touching the current tip, so the source list loses every item it
 * collects. GetStartEnd then finds the chain's free ends so the result can be re-chained from one
 * of them.
 */
using System.Diagnostics;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.ClsNC.WjFlow;
using TalvaTia.Dim;
using TalvaTia.Chinretsu;
using TalvaTia.SYS;
using System.Collections;
using System;
using TalvaTia.SET;

namespace TalvaTia.FigList
{
	public partial class ClsFigList : ArrayList
	{
		/// <summary>
		/// Appends nine elements offset from pc, alternating lines and radius-4 arcs, from pc up to
		/// pc.y+100 and out to pc.x+45. The y values mirror about pc.y+50: 1.38/98.62, 5.36/94.64,
		/// 9.14/90.86 and 13.12/86.88. Each new element copies an end point from the previous one,
		/// so neighbouring pieces meet exactly.
		/// </summary>
		public void AddCornerR(ClsElm em, ClsXYZ pc)
		{
			// 直線１
			ClsLine Acen = new ClsLine();
			Acen.Em.Set(em);
			Acen.Sp.Set(pc.x, pc.y, pc.z);
			Acen.Ep.Set(pc.x, pc.y + 1.38, pc.z);
			Add(Acen);
			// 円弧
			ClsArc Bcen = new ClsArc();
			Bcen.Em.Set(em);
			// Both arc ends lie on the radius-4 circle: the end (x, y+1.38) is 4 left of the
			// centre, and the start (x+3.6, y+5.36) gives sqrt(0.16 + 15.84) = 4.
			Bcen.Cp.Set(pc.x + 4, pc.y + 1.38, pc.z);
			Bcen.Sp.Set(pc.x + 3.6, pc.y + 5.36, pc.z);
			Bcen.Ep.Set(Acen.Ep);
			Bcen.rr = 4;
			Add(Bcen);
			// 直線
			ClsLine Acen02 = new ClsLine();
			Acen02.Em.Set(em);
			Acen02.Sp.Set(Bcen.Sp);
			Acen02.Ep.Set(pc.x + 41.4, pc.y + 9.14, pc.z);
			Add(Acen02);
			// 円弧
			ClsArc Bcen02 = new ClsArc();
			Bcen02.Em.Set(em);
			Bcen02.Cp.Set(pc.x + 41, pc.y + 13.12, pc.z);
			Bcen02.Sp.Set(Acen02.Ep);
			Bcen02.Ep.Set(pc.x + 45, pc.y + 13.12, pc.z);
			Bcen02.rr = 4;
			Add(Bcen02);
			// 直線
			ClsLine Acen03 = new ClsLine();
			Acen03.Em.Set(em);
			Acen03.Sp.Set(Bcen02.Ep);
			Acen03.Ep.Set(pc.x + 45, pc.y + 86.88, pc.z);
			Add(Acen03);
			// 円弧
			ClsArc Bcen03 = new ClsArc();
			Bcen03.Em.Set(em);
			Bcen03.Cp.Set(pc.x + 41, pc.y + 86.88, pc.z);
			Bcen03.Sp.Set(Acen03.Ep);
			Bcen03.Ep.Set(pc.x + 41.4, pc.y + 90.86, pc.z);
			Bcen03.rr = 4;
			Add(Bcen03);
			// 直線
			ClsLine Acen04 = new ClsLine();
			Acen04.Em.Set(em);
			Acen04.Sp.Set(Bcen03.Ep);
			Acen04.Ep.Set(pc.x + 3.6, pc.y + 94.64, pc.z);
			Add(Acen04);
			// 円弧
			ClsArc Bcen04 = new ClsArc();
			Bcen04.Em.Set(em);
			Bcen04.Cp.Set(pc.x + 4, pc.y + 98.62, pc.z);
			Bcen04.Sp.Set(pc.x, pc.y + 98.62, pc.z);
			Bcen04.Ep.Set(Acen04.Ep);
			Bcen04.rr = 4;
			Add(Bcen04);
			// 直線2
			ClsLine Acen2 = new ClsLine();
			Acen2.Em.Set(em);
			Acen2.Sp.Set(Bcen04.Sp);
			Acen2.Ep.Set(pc.x, pc.y + 100, pc.z);
			Add(Acen2);
		}

		/// <summary>
		/// Appends four lines that form an angled corner profile, and pc itself is not on the
		/// outline. With len=50 and wid=5 the points run (x+50,y), (x+45,y-5), (x+5,y-5),
		/// (x+5,y-45), (x,y-50). The mirror method below flips the x offsets.
		/// </summary>
		public void AddCornerAngleLU(ClsElm em, ClsXYZ pc, double len, double wid)
		{
			// 直線１
			ClsLine line1 = new ClsLine();
			line1.Em.Set(em);
			line1.Sp.Set(pc.x + len, pc.y, pc.z);
			line1.Ep.Set(pc.x + len - wid, pc.y - wid, pc.z);
			Add(line1);
			// 直線２
			ClsLine line2 = new ClsLine();
			line2.Em.Set(em);
			line2.Sp.Set(line1.Ep);
			line2.Ep.Set(pc.x + wid, pc.y - wid, pc.z);
			Add(line2);
			// 直線
			ClsLine line3 = new ClsLine();
			line3.Em.Set(em);
			line3.Sp.Set(line2.Ep);
			line3.Ep.Set(pc.x + wid, pc.y - len + wid, pc.z);
			Add(line3);
			// 直線
			ClsLine line4 = new ClsLine();
			line4.Em.Set(em);
			line4.Sp.Set(line3.Ep);
			line4.Ep.Set(pc.x, pc.y - len, pc.z);
			Add(line4);
		}

		public void AddCornerAngleRU(ClsElm em, ClsXYZ pc, double len, double wid)
		{
			// 直線１
			ClsLine line1 = new ClsLine();
			line1.Em.Set(em);
			line1.Sp.Set(pc.x - len, pc.y, pc.z);
			line1.Ep.Set(pc.x - len + wid, pc.y - wid, pc.z);
			Add(line1);
			// 直線２
			ClsLine line2 = new ClsLine();
			line2.Em.Set(em);
			line2.Sp.Set(line1.Ep);
			line2.Ep.Set(pc.x - wid, pc.y - wid, pc.z);
			Add(line2);
			// 直線
			ClsLine line3 = new ClsLine();
			line3.Em.Set(em);
			line3.Sp.Set(line2.Ep);
			line3.Ep.Set(pc.x - wid, pc.y - len + wid, pc.z);
			Add(line3);
			// 直線
			ClsLine line4 = new ClsLine();
			line4.Em.Set(em);
			line4.Sp.Set(line3.Ep);
			line4.Ep.Set(pc.x, pc.y - len, pc.z);
			Add(line4);
		}

		/// <summary>
		/// Appends five separate lines: two outer verticals at pc.x ± wid/2 spanning pc.y-hei to
		/// pc.y, and an inner U inset by 5. Only the three inner lines share end points. With
		/// wid=30 and hei=20 the inner sides sit at x±10, from y-15 up to y-5. The inner top only
		/// runs left to right when wid is greater than 10.
		/// </summary>
		public void AddUnderCap(ClsElm em, ClsXYZ pc, double wid, double hei)
		{
			ClsLine line = new ClsLine();
			line.Em.Set(em);
			line.Sp.Set(pc.x - 0.5 * wid, pc.y - hei, pc.z);
			line.Ep.Set(pc.x - 0.5 * wid, pc.y, pc.z);
			Add(line);
			ClsLine line02 = new ClsLine();
			line02.Em.Set(em);
			line02.Sp.Set(pc.x - 0.5 * wid + 5, pc.y - hei + 5, pc.z);
			line02.Ep.Set(pc.x - 0.5 * wid + 5, pc.y - 5, pc.z);
			Add(line02);
			ClsLine line03 = new ClsLine();
			line03.Em.Set(em);
			line03.Sp.Set(line02.Ep);
			line03.Ep.Set(pc.x + 0.5 * wid - 5, pc.y - 5, pc.z);
			Add(line03);
			ClsLine line04 = new ClsLine();
			line04.Em.Set(em);
			line04.Sp.Set(line03.Ep);
			line04.Ep.Set(pc.x + 0.5 * wid - 5, pc.y - hei + 5, pc.z);
			Add(line04);
			ClsLine line05 = new ClsLine();
			line05.Em.Set(em);
			line05.Sp.Set(pc.x + 0.5 * wid, pc.y, pc.z);
			line05.Ep.Set(pc.x + 0.5 * wid, pc.y - hei, pc.z);
			Add(line05);
		}

		/// <summary>
		/// リストに含まれたデータをリストから削除する
		/// </summary>
		/// <param name="VecDat">削除するオブジェクト(ClsArc,ClsLine,ClsFigList)のリスト</param>
		public ClsFigList Remove(ClsFigList VecDat)
		{
			// Removes from this list each item that Equals an entry of VecDat, and removes that
			// entry from VecDat too. VecDat is left holding only the unmatched entries. Each
			// VecDat entry removes at most one occurrence, so duplicates need matching duplicates.
			// The list is returned so calls can be chained.
			int fgc = Count;
			int hic = VecDat.Count;
			int i, j;
			int removed;
			do
			{
				removed = 0;
				hic = VecDat.Count;
				// Both loops run from the back, so RemoveAt on the current index never shifts an
				// element that is still to be visited.
				for (j = hic - 1; j >= 0; j--)
				{
					object datj = VecDat[j];
					fgc = Count;
					for (i = fgc - 1; i >= 0; i--)
					{
						object dati = this[i];
						if (dati.Equals(datj))
						{
							RemoveAt(i);
							VecDat.RemoveAt(j);
							removed++;
							break;
						}
					}
				}
			} while (VecDat.Count > 0 && removed > 0);
			// The outer pass repeats until VecDat is empty or a whole pass removes nothing.
			return this;
		}

		/// <summary>
		/// Gives the same result as Remove but scans forward.
		/// </summary>
		public ClsFigList Remove02(ClsFigList VecDat)
		{
			int fgc = Count;
			int hic = VecDat.Count;
			int i, j;
			int removed;
			do
			{
				removed = 0;
				for (j = 0; j < VecDat.Count; j++)
				{
					object datj = VecDat[j];
					for (i = 0; i < Count; i++)
					{
						object dati = this[i];
						if (dati.Equals(datj))
						{
							RemoveAt(i);
							// After this RemoveAt the next entry shifts into index j and the
							// loop's j++ passes over it. The outer repeat picks such entries up on
							// a later pass.
							VecDat.RemoveAt(j);
							removed++;
							break;
						}
					}
				}
			} while (VecDat.Count > 0 && removed > 0);
			return this;
		}

		/// <summary>
		/// Removes only the last item that ClsFigA.IsSame reports as the same as dat or that Equals
		/// dat. Nothing happens if no item matches.
		/// </summary>
		public void RemoveObj(object dat)
		{
			int kk = Count;
			for (int k = kk - 1; k >= 0; k--)
			{
				object datk = this[k];
				if (ClsFigA.IsSame(datk, dat) == true)
				{
					RemoveAt(k);
					break;
				}
				else
				{
					if (datk.Equals(dat) == true)
					{
						RemoveAt(k);
						break;
					}
				}
			}
		}

		/// <summary>
		/// Same test as RemoveObj, but it removes the first match instead of the last.
		/// </summary>
		public void RemoveObj02(object dat)
		{
			int kk = Count;
			for (int k = 0; k < kk; k++)
			{
				object datk = this[k];
				if (ClsFigA.IsSame(datk, dat) == true)
				{
					RemoveAt(k);
					break;
				}
				else
				{
					if (datk.Equals(dat) == true)
					{
						RemoveAt(k);
						break;
					}
				}
			}
		}

		/// <summary>
		/// Returns a new flat list of the lines and arcs whose Em.Del is 0, with nested lists
		/// expanded recursively. Items are matched by exact type name, so other types are dropped
		/// and this list is left unchanged.
		/// </summary>
		public ClsFigList GetNcDataFigList()
		{
			ClsFigList OutList = new ClsFigList();
			int i;
			for (i = 0; i < Count; i++)
			{
				object dat = new object();
				dat = this[i];
				int ff = 0;
				if (dat.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine aa_line = (ClsLine)dat;
					if (aa_line.Em.Del == 0) ff = 1;
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc bb_arc = (ClsArc)dat;
					if (bb_arc.Em.Del == 0) ff = 1;
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList dd_Fig = (ClsFigList)dat;
					OutList.AddList(dd_Fig.GetNcDataFigList());
				}
				if (ff == 1) OutList.Add(dat);
			}
			return OutList;
		}

		/// <summary>
		/// Returns a new flat list of the points whose tp is non-zero, collected from this list and
		/// from nested lists recursively.
		/// </summary>
		public ClsFigList GetNcPointList()
		{
			ClsFigList OutList = new ClsFigList();
			int i;
			for (i = 0; i < Count; i++)
			{
				object dat = new object();
				dat = this[i];
				int ff = 0;
				if (dat.GetType().ToString() == ClsFigType.strClsPoint)
				{
					ClsPoint aa_line = (ClsPoint)dat;
					if (aa_line.tp != 0) ff = 1;
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList bb_Fig = (ClsFigList)dat;
					OutList.AddList(bb_Fig.GetNcPointList());
				}
				if (ff == 1) OutList.Add(dat);
			}
			return OutList;
		}

		/// <summary>
		/// Returns a new list holding only the points whose tp is not 3. Lines, arcs and nested
		/// lists are left out, and this list itself is not modified.
		/// </summary>
		public ClsFigList RemoveRetPoint()
		{
			ClsFigList OutList = new ClsFigList();
			foreach (object dat in this)
			{
				int ff = 0;
				if (dat.GetType().ToString() == ClsFigType.strClsPoint)
				{
					ClsPoint aa_line = (ClsPoint)dat;
					if (aa_line.tp != 3) ff = 1;
				}
				if (ff == 1) OutList.Add(dat);
			}
			return OutList;
		}

		/// <summary>
		/// Collects the parallel counterparts from getPararellLine and getPararellArc, called with
		/// pt and ll, and flattens nested lists recursively. Other item types are skipped.
		/// </summary>
		public ClsFigList getPararell(ClsXYZ pt, double ll)
		{
			ClsFigList fgList = new ClsFigList();
			int n = Count;
			for (int i = 0; i < n; i++)
			{
				object dat = this[i];
				if (dat.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine aa_line = (ClsLine)dat;
					fgList.Add(aa_line.getPararellLine(pt, ll));
				}
				if (dat.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc aa_arc = (ClsArc)dat;
					fgList.Add(aa_arc.getPararellArc(pt, ll));
				}
				if (dat.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList aa_fgList = (ClsFigList)dat;
					fgList.AddList(aa_fgList.getPararell(pt, ll));
				}
			}
			return fgList;
		}

		/// <summary>
		/// Every item must be a ClsArc, or the cast throws. An empty list returns null rather than
		/// an empty list.
		/// </summary>
		public ClsFigList GetArcDataSeiri()
		{
			ClsFigList OutList = new ClsFigList();
			int i;
			int kaz = Count;
			if (kaz == 0) return null;
			else if (kaz == 1)
			{
				ClsArc aa_arc = (ClsArc)this[0];
				OutList.Add(aa_arc);
			}
			else
			{
				ClsArc aa_arc = (ClsArc)this[0];
				ClsArc bb_arc = (ClsArc)this[kaz - 1];
				// The first and last arcs are joined only when their radii are exactly equal, and
				// only when the first arc's start touches the last arc's end within EPSS. The
				// first arc then takes over the last arc's start, and the last arc is removed from
				// this list as well as from the result.
				if (aa_arc.rr == bb_arc.rr)
				{
					if (aa_arc.Sp.Distance3D(bb_arc.Ep) < ClsCrossPoints.EPSS)
					{
						aa_arc.Sp = bb_arc.Sp;
						RemoveAt(kaz - 1);
					}
				}
				OutList.Add(aa_arc);
				kaz = Count;
				for (i = 1; i < kaz; i++)
				{
					ClsArc cc_arc = (ClsArc)this[i];
					OutList.Add(cc_arc);
				}
			}
			return OutList;
		}

		/// <summary>
		/// Merges runs of consecutive arcs into single arcs, working from a copy of each run's
		/// first arc. The next arc joins the current one when their centres match in 2D, their
		/// radii match within EPSS, the current end touches the next start, and the current end
		/// angle is below the next end angle. An empty list returns null.
		/// </summary>
		public ClsFigList GetArcDataLink()
		{
			ClsFigList OutList = new ClsFigList();
			int i, j;
			int kaz = Count;
			if (kaz == 0) return null;
			i = 0;
			ClsArc aa_arc = new ClsArc((ClsArc)this[i]);
			for (j = 1; j < kaz; j++)
			{
				int opn = 1;
				ClsArc bb_arc = (ClsArc)this[j];
				if (aa_arc.Cp.Distance2D(bb_arc.Cp) < ClsCrossPoints.EPSS)
				{
					if (System.Math.Abs(aa_arc.rr - bb_arc.rr) < ClsCrossPoints.EPSS)
					{
						if (aa_arc.Ep.Distance3D(bb_arc.Sp) < ClsCrossPoints.EPSS)
						{
							double d1 = aa_arc.getAngle(aa_arc.Ep);
							double d2 = bb_arc.getAngle(bb_arc.Ep);
							if (d1 < d2)
							{
								aa_arc.Ep = bb_arc.Ep;
								opn = 0;
							}
						}
					}
				}
				// When no merge happens, the finished arc is emitted and a copy of the next arc
				// starts a new run.
				if (opn > 0)
				{
					OutList.Add(aa_arc);
					aa_arc = new ClsArc(bb_arc);
				}
			}
			// The last run is never emitted inside the loop, so it is added here.
			OutList.AddChk(aa_arc);
			return OutList;
		}

		/// <summary>
		/// Writes one string per arc and line, nested lists included through GetStringDataList, to
		/// flnm. It then opens flnm in Notepad. Points, texts and other item types are not written.
		/// </summary>
		public void PutStringData(string flnm)
		{
			ArrayList ArrS = new ArrayList();
			int nn = Count;
			for (int n = 0; n < nn; n++)
			{
				object dat = this[n];
				if (dat.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc aa_arc = (ClsArc)dat;
					ArrS.Add(aa_arc.toString());
				}
				if (dat.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine aa_line = (ClsLine)dat;
					ArrS.Add(aa_line.toString());
				}
				if (dat.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList aa_FgList = (ClsFigList)dat;
					ArrayList ArrG = aa_FgList.GetStringDataList();
					foreach (string ss in ArrG)
					{
						ArrS.Add(ss);
					}
				}
			}
			ClsSystem.PutStringData(flnm, ArrS);
			Process.Start("Notepad.exe", flnm);
		}

		/// <summary>
		/// Produces the same strings as PutStringData in the same order, but only returns them.
		/// </summary>
		public ArrayList GetStringDataList()
		{
			ArrayList ArrS = new ArrayList();
			int nn = Count;
			for (int n = 0; n < nn; n++)
			{
				object dat = this[n];
				if (dat.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc aa_arc = (ClsArc)dat;
					ArrS.Add(aa_arc.toString());
				}
				if (dat.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine aa_line = (ClsLine)dat;
					ArrS.Add(aa_line.toString());
				}
				if (dat.GetType().ToString() == ClsFigType.strClsFigList)
				{
					ClsFigList aa_FgList = (ClsFigList)dat;
					ArrayList ArrG = aa_FgList.GetStringDataList();
					foreach (string ss in ArrG)
					{
						ArrS.Add(ss);
					}
				}
			}
			return ArrS;
		}

		/// <summary>
		/// Writes the lines returned by Save to strFlnm.
		/// </summary>
		public void SaveData(string strFlnm)
		{
			ArrayList tmpBf = Save();
			ClsSystem.PutStringData(strFlnm, tmpBf);
		}

		/// <summary>
		/// Builds a chain from tip Tp by moving each item found by getSearchEdgeFig out of this
		/// list and into the result. The loop ends when the search returns -1. Removing items as
		/// they are taken means an item can never be collected twice.
		/// </summary>
		public ClsFigList GetLinkFigList(ClsXYZ Tp)
		{
			ClsFigList OutList = new ClsFigList();
			object PoDs = new object();
			int pp = 0;
			while (pp != -1)
			{
				pp = getSearchEdgeFig(Tp);
				if (pp != -1)
				{
					PoDs = this[pp];
					OutList.Add(PoDs);
					RemoveAt(pp);
					if (PoDs.GetType().ToString() == ClsFigType.strClsLine)
					{
						ClsLine dd_L = (ClsLine)PoDs;
						// A result of 2 moves the tip to the item's start point, 1 moves it to the
						// end point, and 0 stops the chain. A taken item that is neither a line
						// nor an arc leaves the tip where it is.
						int n = dd_L.searchEdge(Tp, ClsCrossPoints.EPSS);
						if (n == 0)
						{
							break;
						}
						if (n == 2) Tp = dd_L.Sp;
						if (n == 1) Tp = dd_L.Ep;
					}
					else if (PoDs.GetType().ToString() == ClsFigType.strClsArc)
					{
						ClsArc dd_A = (ClsArc)PoDs;
						int s = dd_A.searchEdge(Tp, ClsCrossPoints.EPSS);
						if (s == 0)
						{
							break;
						}
						if (s == 2) Tp = dd_A.Sp;
						if (s == 1) Tp = dd_A.Ep;
					}
				}
			}
			return OutList;
		}

		/// <summary>
		/// Chains from pe toward ps on a local copy of pe, so the caller's point object is not
		/// moved. The chain stops on reaching ps, on a searchEdge result of 0, when no touching
		/// item remains, or once more than two items with Fl false have been taken.
		/// </summary>
		public ClsFigList GetLinkFigList(ClsXYZ ps, ClsXYZ pe)
		{
			ClsFigList OutList = new ClsFigList();
			ClsXYZ Tp = new ClsXYZ();
			Tp.Set(pe);
			object PoDs = new object();
			int ppp = 0;
			int pp = 0;
			while (pp != -1)
			{
				pp = getSearchEdgeFig(Tp);
				if (pp != -1)
				{
					PoDs = this[pp];
					OutList.Add(PoDs);
					RemoveAt(pp);
					int ss = 0;
					if (PoDs.GetType().ToString() == ClsFigType.strClsLine)
					{
						ClsLine dd_L = (ClsLine)PoDs;
						ss = dd_L.searchEdge(Tp, ClsCrossPoints.EPSS);
						if (ss == 0)
						{
							break;
						}
						if (ss == 2)
						{
							Tp = dd_L.Sp;
							// The item that reaches ps is already in the result when the loop
							// stops here.
							if (dd_L.Sp.Distance3D(ps) < ClsCrossPoints.EPSS)
							{
								break;
							}
						}
						if (ss == 1)
						{
							Tp = dd_L.Ep;
							if (dd_L.Ep.Distance3D(ps) < ClsCrossPoints.EPSS)
							{
								break;
							}
						}
						if (!dd_L.Fl) ppp++;
					}
					else if (PoDs.GetType().ToString() == ClsFigType.strClsArc)
					{
						ClsArc dd_A = (ClsArc)PoDs;
						ss = dd_A.searchEdge(Tp, ClsCrossPoints.EPSS);
						if (ss == 0)
						{
							break;
						}
						if (ss == 2)
						{
							Tp = dd_A.Sp;
							if (dd_A.Sp.Distance3D(ps) < ClsCrossPoints.EPSS)
							{
								break;
							}
						}
						if (ss == 1)
						{
							Tp = dd_A.Ep;
							if (dd_A.Ep.Distance3D(ps) < ClsCrossPoints.EPSS)
							{
								break;
							}
						}
						if (!dd_A.Fl) ppp++;
					}
					// If the third item with Fl false arrives at step 3, ppp becomes 3 and the
					// chain stops with that item included.
					if (ppp > 2)
					{
						break;
					}
				}
			}
			return OutList;
		}

		/// <summary>
		/// Walks the items in order, starting the two free ends at the first item's start and end
		/// points. Each later item that touches the start end moves that end to the item's far
		/// point; otherwise it is tested against the other end. Items touching neither end are
		/// ignored, so the list should already be in chain order. An empty list returns two fresh
		/// ClsXYZ points.
		/// </summary>
		public ClsCrossPoints GetStartEnd()
		{
			ClsXYZ ptS = new ClsXYZ();
			ClsXYZ ptE = new ClsXYZ();
			int kzz = Count;
			for (int i = 0; i < kzz; i++)
			{
				object datS = this[i];
				if (i == 0)
				{
					ptS = ClsFigA.GetStartPoint(datS);
					ptE = ClsFigA.GetEndPoint(datS);
				}
				else
				{
					int kk = ClsFigA.chkEdge(datS, ptS);
					if (kk == 1) ptS = ClsFigA.GetEndPoint(datS);
					if (kk == 2) ptS = ClsFigA.GetStartPoint(datS);
					if (kk == 0)
					{
						kk = ClsFigA.chkEdge(datS, ptE);
						if (kk == 1) ptE = ClsFigA.GetEndPoint(datS);
						if (kk == 2) ptE = ClsFigA.GetStartPoint(datS);
					}
				}
			}
			ClsCrossPoints Sta = new ClsCrossPoints();
			Sta.pa = ptS;
			Sta.pb = ptE;
			return Sta;
		}

		/// <summary>
		/// Returns null when getNearFig finds no item near pp. Otherwise it gathers the connected
		/// run around the nearest item, removing every gathered item from this list.
		/// </summary>
		public ClsFigList GetFigList(ClsXYZ pp)
		{
			ClsFigList dt = new ClsFigList();
			int pos = this.getNearFig(pp);
			if (pos < 0) return null;
			object dat = new object();
			dat = this[pos];
			dt.Add(dat);
			this.RemoveAt(pos);
			ClsXYZ pp02 = new ClsXYZ();
			pp02 = ClsFigA.GetStartPoint(dat);
			ClsXYZ pp03 = new ClsXYZ();
			pp03 = ClsFigA.GetEndPoint(dat);
			ClsXYZ pp04 = new ClsXYZ();
			pp04.Set(pp02);
			ClsFigList aa_Fg = new ClsFigList();
			// The first pass follows the seed's start side; the second pass follows its end side.
			aa_Fg = GetLinkFigList(pp04);
			dt.AddChk(aa_Fg);
			pp04.Set(pp03);
			aa_Fg = GetLinkFigList(pp04);
			if (aa_Fg.Count > 0)
			{
				// The ends are read before merging, so out_StaEnd covers only the seed and the
				// start-side items.
				ClsCrossPoints aa_StaEnd = aa_Fg.GetStartEnd();
				ClsCrossPoints out_StaEnd = dt.GetStartEnd();
				dt.AddChk(aa_Fg);
				// The four tests find where the end-side chain joins the rest and set pa to its
				// free end. For example, if aa_StaEnd.pb touches out_StaEnd.pa, then pa stays at
				// aa_StaEnd.pa. If no test matches, pa also stays at aa_StaEnd.pa.
				if (aa_StaEnd.pa.Distance3D(out_StaEnd.pa) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pa = aa_StaEnd.pb;
					aa_StaEnd.pb = out_StaEnd.pb;
				}
				else if (aa_StaEnd.pa.Distance3D(out_StaEnd.pb) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pa = aa_StaEnd.pb;
					aa_StaEnd.pb = out_StaEnd.pa;
				}
				else if (aa_StaEnd.pb.Distance3D(out_StaEnd.pa) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pb = out_StaEnd.pb;
				}
				else if (aa_StaEnd.pb.Distance3D(out_StaEnd.pb) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pb = out_StaEnd.pa;
				}
				ClsFigList bb_Fg = new ClsFigList();
				// Re-chaining dt from that free end puts all the gathered items in one order. This
				// only happens when the end side found something; otherwise dt stays as seed
				// followed by the start-side items.
				bb_Fg = dt.GetLinkFigList(aa_StaEnd.pa);
				dt = bb_Fg;
			}
			return dt;
		}

		/// <summary>
		/// Works like GetFigList(ClsXYZ) but seeds from objS, which is added to the result even if
		/// this list does not hold it.
		/// </summary>
		public ClsFigList GetFigList(object objS)
		{
			ClsFigList dt = new ClsFigList();
			dt.Add(objS);
			// With an object argument this call resolves to ArrayList.Remove, which drops the
			// first Equals match and does nothing if none exists.
			Remove(objS);
			ClsXYZ pp02 = new ClsXYZ();
			pp02 = ClsFigA.GetStartPoint(objS);
			ClsXYZ pp03 = new ClsXYZ();
			pp03 = ClsFigA.GetEndPoint(objS);
			ClsXYZ pp04 = new ClsXYZ();
			pp04.Set(pp02);
			ClsFigList aa_Fg = new ClsFigList();
			aa_Fg = GetLinkFigList(pp04);
			dt.AddChk(aa_Fg);
			pp04.Set(pp03);
			aa_Fg = GetLinkFigList(pp04);
			if (aa_Fg.Count > 0)
			{
				ClsCrossPoints aa_StaEnd = aa_Fg.GetStartEnd();
				ClsCrossPoints out_StaEnd = dt.GetStartEnd();
				dt.AddChk(aa_Fg);

				if (aa_StaEnd.pa.Distance3D(out_StaEnd.pa) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pa = aa_StaEnd.pb;
					aa_StaEnd.pb = out_StaEnd.pb;
				}
				else if (aa_StaEnd.pa.Distance3D(out_StaEnd.pb) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pa = aa_StaEnd.pb;
					aa_StaEnd.pb = out_StaEnd.pa;
				}
				else if (aa_StaEnd.pb.Distance3D(out_StaEnd.pa) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pb = out_StaEnd.pb;
				}
				else if (aa_StaEnd.pb.Distance3D(out_StaEnd.pb) < ClsCrossPoints.EPSS)
				{
					aa_StaEnd.pb = out_StaEnd.pa;
				}
				ClsFigList bb_Fg = new ClsFigList();
				bb_Fg = dt.GetLinkFigList(aa_StaEnd.pa);
				dt = bb_Fg;
			}
			return dt;
		}

		/// <summary>
		/// Clears the deleted mark on the item at index no by calling Em.SetUnDel for the listed
		/// element types, matched by exact type name. Items of other types are left unchanged.
		/// </summary>
		public void SetUnDel(int no)
		{
			int kk = Count;
			if (no >= 0 && no < kk)
			{
				object dat = this[no];
				if (dat.GetType().ToString() == ClsFigType.strClsPoint)
				{
					ClsPoint dat02 = new ClsPoint();
					dat02 = (ClsPoint)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsLine)
				{
					ClsLine dat02 = new ClsLine();
					dat02 = (ClsLine)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsArc)
				{
					ClsArc dat02 = new ClsArc();
					dat02 = (ClsArc)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsText)
				{
					ClsText dat02 = new ClsText();
					dat02 = (ClsText)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsText2)
				{
					ClsText2 dat02 = new ClsText2();
					dat02 = (ClsText2)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsDim)
				{
					ClsDimension dat02 = new ClsDimension();
					dat02 = (ClsDimension)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsNcData)
				{
					ClsNcData dat02 = new ClsNcData();
					dat02 = (ClsNcData)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsTana)
				{
					ClsChinretsu dat02 = new ClsChinretsu();
					dat02 = (ClsChinretsu)dat;
					dat02.Em.SetUnDel();
				}
				else if (dat.GetType().ToString() == ClsFigType.strClsWjFjLeed)
				{
					ClsLeed dat02 = (ClsLeed)dat;
					dat02.Em.SetUnDel();
				}
			}
			else
			{
				// An out-of-range index shows a message box rather than throwing.
				MessageBox.Show("SetUnDel Error ");
			}
		}
	}
}
