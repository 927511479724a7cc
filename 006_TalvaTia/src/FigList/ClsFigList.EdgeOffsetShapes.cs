/*
 * Holds a mixed list of figures (points, lines, arcs, NC data and lead objects) and works on them
 * by comparing each element's runtime type name with the ClsFigType strings, so an object of any
 * other class, subclasses included, falls through every branch. GetSrchEdgeFig walks a connected
 * chain of lines and arcs: it removes the start figure, then repeatedly asks getSearchEdgeFig for
 * a figure touching the current end point and removes that too, so the list is consumed as the
 * chain grows. offSet builds a new offset list, AddChk appends only figures without an IsSame
 * twin, and chkTangentLine uses it to collect candidate parallel lines. The remaining methods
 * append ready-made outlines: rectangles with plain, rounded or chamfered corners, holes with
 * crosshairs, and a fixed corner profile.
 */
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;
using System;
using System.Collections;
using System.Drawing;

namespace TalvaTia.FigList {
    public partial class ClsFigList : System.Collections.ArrayList {

        /// <summary>
        /// Returns the area test result for element ii, or 0 when the figure is flagged deleted by
        /// Em.ChkDel or has a type not listed here. Points and arcs use their chkInArea test, while
        /// lines, NC data and leads use chkInAreaEdge, so the meaning of a non-zero result comes
        /// from each figure class.
        /// </summary>
        public int chkInAreaEdge(int ii, ClsXYZ sp, ClsXYZ ep) {
            int rtn = 0;

            object obj = new object();
            obj = this[ii];
            if (obj.GetType().ToString() == ClsFigType.strClsPoint) {
                ClsPoint CPoint = (ClsPoint)obj;
                if (CPoint.Em.ChkDel() == false) {
                    rtn = CPoint.chkInArea(sp, ep);
                }
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsLine) {
                ClsLine CLine = (ClsLine)obj;
                if (CLine.Em.ChkDel() == false) {
                    rtn = CLine.chkInAreaEdge(sp, ep);
                }
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsArc) {
                ClsArc CArc = (ClsArc)obj;
                if (CArc.Em.ChkDel() == false) {
                    rtn = CArc.chkInArea(sp, ep);
                }
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsNcData) {
                TalvaTia.NC.ClsNcData ND = (TalvaTia.NC.ClsNcData)obj;
                if (ND.Em.ChkDel() == false) {
                    rtn = ND.chkInAreaEdge(sp, ep);
                }
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed) {
                TalvaTia.ClsNC.WjFlow.ClsLeed wjfjLeed = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                if (wjfjLeed.Em.ChkDel() == false) {
					 rtn = wjfjLeed.chkInAreaEdge(sp, ep);
                }
            }
            return rtn;
        }

        /// <summary>
        /// divAngle is in degrees and is passed on in radians to GetPointList. A ChkWhich result of
        /// 1 starts the walk at the figure's start point, and any other value starts it at the end
        /// point. The result holds the start point followed by the point lists of every chained
        /// figure in walk order. Every figure it reaches is removed from this list, so callers that
        /// still need the figures must pass a copy.
        /// </summary>
        public ClsXYZList GetSrchEdgeFig(Object fig,ClsXYZ pp, double divAngle) {
            // Degrees to radians, e.g. 10 gives about 0.1745.
            double difAng = divAngle * 3.141592653589793 / 180;
            ClsXYZList PcList = new ClsXYZList();
			int iw = ClsFigA.ChkWhich(fig, pp);
            ClsXYZ fp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            if (iw == 1) {
                fp = ClsFigA.GetStartPoint(fig);
            }
            else {
                fp = ClsFigA.GetEndPoint(fig);
            }

            PcList.Add(fp);
            ClsXYZList tmpList = TalvaTia.SET.ClsFigA.GetPointList(fig, fp, difAng);
            ep = tmpList.Last();
            PcList.AddList(tmpList);
            // Removed before searching, otherwise the first figure would be found again at its own
            // end point.
            Remove(fig);
            int ic = 1;
            // Each pass removes one element, so the loop ends once no remaining line or arc
            // touches ep, at the latest when the list is empty.
            do {
                ic = getSearchEdgeFig(ep);
                if (ic != -1) {
                    Object ecb = new Object();
                    ecb = this[ic];
                    // Removing before walking on keeps the same figure from matching again at the
                    // end point just reached.
                    RemoveAt(ic);
                    tmpList = TalvaTia.SET.ClsFigA.GetPointList(ecb, ep, difAng);
                    ep = tmpList.Last();
                    PcList.AddList(tmpList);
                }
            }while (ic != -1);

            return PcList;
        }

        /// <summary>
        /// Returns the index of the first undeleted line or arc whose searchEdge test against pp,
        /// within the ClsCrossPoints.EPSS tolerance, is positive, or -1 if there is none. Other
        /// figure types are never candidates.
        /// </summary>
        public int getSearchEdgeFig(TalvaTia.Fig.ClsXYZ pp) {
            ClsFigList VecFigTmp = new ClsFigList();
            ArrayList VecNum = new ArrayList();
            int i,ww;
            object fig;

            for (int rr = 0; rr < this.Count; rr++) {
                object obj = new object();
                obj = this[rr];
                int fsw = 0;
                if (obj.GetType().ToString() == ClsFigType.strClsLine) {
                    TalvaTia.Fig.ClsLine CLine = new TalvaTia.Fig.ClsLine();
                    CLine = (TalvaTia.Fig.ClsLine)obj;
                    if (CLine.Em.ChkDel() == false) {
                        fsw = CLine.searchEdge(pp, TalvaTia.Fig.ClsCrossPoints.EPSS);
                    }
                }
                if (obj.GetType().ToString() == ClsFigType.strClsArc) {
                    TalvaTia.Fig.ClsArc CArc = new TalvaTia.Fig.ClsArc();
                    CArc = (TalvaTia.Fig.ClsArc)obj;
                    if (CArc.Em.ChkDel() == false) {
                        fsw = CArc.searchEdge(pp, TalvaTia.Fig.ClsCrossPoints.EPSS);
                    }
                }
                // Zero and negative searchEdge results do not count as touching.
                if (fsw > 0) {
                    VecFigTmp.Add(obj);
                    VecNum.Add(rr);
                }
            }

            i = -1;
            fig = new object();
            if (VecFigTmp.Count > 0) {
                fig = VecFigTmp[0];
                // Several matches only trigger a diagnostic listing of each index and figure; the
                // lowest index is still returned.
                if (VecFigTmp.Count > 1) {
                    ClsSystem.Out(" 端点座標を共有する図形が複数\u3000存在します  " + VecFigTmp.Count.ToString());
                    for (int cc = 0; cc < VecFigTmp.Count; cc++) {
                        string fstr = VecFigTmp.toString(cc);
                        Console.Out.WriteLine(VecNum[cc].ToString() + " " + fstr);
                    }
                }
                // VecNum holds the boxed list indices in scan order, so element 0 is the lowest
                // matching index.
                ww = (int)VecNum[0];
                i = ww;
            }
            return i;
        }

		/// <summary>
		/// Draws every line and arc once in colour 2, width 5. No point is given, so no figure is
		/// picked and -1 is returned.
		/// </summary>
		public int CheckWhichFig(Graphics Gp, TalvaTia.SET.ClsSetData cp, TalvaTia.SET.ClsLayer CLayer) {
            int ll = this.Count;
            int rc = -1;
            if (rc == -1) {
                for (int ic = 0; ic < ll; ic++) {
                    object obj = new object();
                    obj = this[ic];
                    // No deleted check is made here, so each line and arc in the list is drawn,
                    // whatever its Em state.
                    if (obj.GetType().ToString() == ClsFigType.strClsLine) {
                        TalvaTia.Fig.ClsLine L = (TalvaTia.Fig.ClsLine)obj;
                        L.Draw(Gp, cp, CLayer, 2, 5);
                    }
                    if (obj.GetType().ToString() == ClsFigType.strClsArc) {
                        TalvaTia.Fig.ClsArc p = (TalvaTia.Fig.ClsArc)obj;
                        p.Draw(Gp, cp, CLayer, 2, 5);
					}
				}
			}
			return rc;
		}

		/// <summary>
		/// Returns a new list with lines and arcs replaced by their offSet(ll, pp) results and
		/// nested figure lists offset recursively and merged in flat. Other types are dropped. The
		/// loop runs from the last element to the first, so the result is in reverse order.
		/// </summary>
		public ClsFigList offSet(double ll, ClsXYZ pp) {
			ClsFigList rr = new ClsFigList();
			int ic = this.Count;
			for (int ii = ic - 1; ii >= 0; ii--) {
				object obj = new object();
				obj = this[ii];
				if (obj.GetType().ToString() == ClsFigType.strClsLine) {
					ClsLine CLine = new ClsLine();
					CLine = (ClsLine)obj;
					CLine = CLine.offSet(ll, pp);
					rr.Add(CLine);
				}
				else if (obj.GetType().ToString() == ClsFigType.strClsArc) {
					ClsArc CArc = new ClsArc();
					CArc = (ClsArc)obj;
					CArc = CArc.offSet(ll, pp);
					rr.Add(CArc);
				}
				else if (obj.GetType().ToString() == ClsFigType.strClsFigList) {
					ClsFigList frr = (ClsFigList)obj;
					rr.AddList(frr.offSet(ll, pp));
				}
			}
			return rr;
		}

		/// <summary>
		/// A negative ii returns null. An index at or beyond Count makes the ArrayList indexer
		/// throw. A figure that is neither a line nor an arc returns a new default ClsXYZ.
		/// </summary>
		public ClsXYZ getVerticalPoint(ClsXYZ pp, int ii) {
			ClsXYZ Pc = new ClsXYZ();
			int icn = this.Count;
			if (ii < 0) return null;
			object obj = new object();
			obj = this[ii];
			if (obj.GetType().ToString() == ClsFigType.strClsLine) {
				ClsLine CLine = new ClsLine();
				CLine = (ClsLine)obj;
				Pc = CLine.getVerticalPoint(pp);
			}
			if (obj.GetType().ToString() == ClsFigType.strClsArc) {
				ClsArc Carc = new ClsArc();
				Carc = (ClsArc)obj;
				Pc = Carc.getVerticalPoint(pp);
			}
			return Pc;
		}

		/// <summary>
		/// Text of element ii from its own toString, or an empty string for a type not listed here.
		/// </summary>
		public string toString(int ii) {
			string rr = "";
			object obj = new object();
			obj = this[ii];
			if (obj.GetType().ToString() == ClsFigType.strClsPoint) {
				ClsPoint cpp = new ClsPoint();
				cpp = (ClsPoint)obj;
				rr = cpp.toString();
			}
			if (obj.GetType().ToString() == ClsFigType.strClsLine) {
				ClsLine cpp = new ClsLine();
				cpp = (ClsLine)obj;
				rr = cpp.toString();
			}
			if (obj.GetType().ToString() == ClsFigType.strClsArc) {
				ClsArc cpp = new ClsArc();
				cpp = (ClsArc)obj;
				rr = cpp.toString();
			}
			if (obj.GetType().ToString() == ClsFigType.strClsNcData) {
				TalvaTia.NC.ClsNcData cpp = new TalvaTia.NC.ClsNcData();
				cpp = (TalvaTia.NC.ClsNcData)obj;
				rr = cpp.toString();
            }
            if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed) {
                TalvaTia.ClsNC.WjFlow.ClsLeed wjfjLeed = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                rr = wjfjLeed.toString();
            }
			return rr;
		}

		/// <summary>
		/// One line per element, each ending in "\n"; an empty list gives an empty string.
		/// </summary>
		public string toString() {
			string rr = "";
			int ic = this.Count;
			for (int i = 0; i < ic; i++) {
				rr = rr + toString(i) + "\n";
			}
			return rr;
		}

		/// <summary>
		/// Appends obj unless an element of the same type is IsSame with it. Returns 1 when a
		/// duplicate was found and nothing was added, or 0 after adding. Only arcs and lines are
		/// compared, so objects of any other type are always appended.
		/// </summary>
		public int AddChk(object obj) {
			int icn = this.Count;
			int ii = 0;
			for (int i = 0; i < icn; i++) {
				object rtn = new object();
				rtn = this[i];
				// Reset on every element, so only a match with the current element can stop the
				// loop.
				ii = 0;
				if (rtn.GetType().ToString() == obj.GetType().ToString()) {
					if (rtn.GetType().ToString() == ClsFigType.strClsArc) {
						ClsArc CArc = new ClsArc();
						CArc = (ClsArc)rtn;
						bool sw = CArc.IsSame((ClsArc)obj);
						if (sw == true) ii = 1;
					}
					if (rtn.GetType().ToString() == ClsFigType.strClsLine) {
						ClsLine CtLine = new ClsLine();
						CtLine = (ClsLine)rtn;
						bool sw = CtLine.IsSame((ClsLine)obj);
						if (sw == true) ii = 1;
					}
              }
              if (ii != 0) {
                  break;
              }
			}
			if (ii == 0) {
				Add(obj);
			}
			return ii;
		}

		/// <summary>
		/// Adds each element through AddChk, so a figure that repeats inside VecFigObj is also kept
		/// only once. Returns this so calls can be chained; a null argument returns null and
		/// changes nothing.
		/// </summary>
		public ClsFigList AddChk(ClsFigList VecFigObj) {
			if (VecFigObj == null) return null;
			int icn = VecFigObj.Count;
			int ii = 0;
			for (ii = 0; ii < icn; ii++) {
				object obj = new object();
				obj = VecFigObj[ii];
				int sw = this.AddChk(obj);
            }
			return this;
		}

		/// <summary>
		/// Turns the screen search distance srchl into model units: srchl 10, Scale 2 and ZoomScale
		/// 2.5 give 10 / 5 = 2. A zero scale product yields infinity or NaN, not an exception.
		/// </summary>
		public double getL(ClsSetData cp) {
			double ll = cp.srchl / (cp.Scale * cp.ZoomScale);
			return ll;
		}

		/// <summary>
		/// Offsets every line in VecTmp to both sides by the smaller arc radius; with equal radii
		/// Obj2.rr is used, which has the same value. An offset line is added, without duplicates,
		/// only when the product of the two chkLineEdge results is exactly 2, e.g. 1 and 2. Every
		/// element of VecTmp must be a ClsLine or the cast throws.
		/// </summary>
		public ClsFigList chkTangentLine(ClsFigList VecTmp, ClsArc Obj1, ClsArc Obj2) {
			int icn = 0;
			if (Obj1.rr < Obj2.rr) {
				icn = 0;
			}
			else {
				icn = 1;
			}
			if (VecTmp.Count > 0) {
				int cl = VecTmp.Count;
				for (int i = cl - 1; i >= 0; i--) {
					ClsLine CLine = new ClsLine();
					ClsLine VLine = new ClsLine();
					CLine = (ClsLine)VecTmp[i];
					int sw = 0;
					int cd = 0;
					ClsLine CtLine = new ClsLine();
					ClsLine CaLine = new ClsLine();
					double rr = Obj1.rr;
					if (icn > 0) rr = Obj2.rr;
					CtLine = CLine.getPararellLine(1, rr);
					sw = Obj1.chkLineEdge(CtLine);
					cd = Obj2.chkLineEdge(CtLine);
					if (sw * cd == 2) this.AddChk(CtLine);
   					CaLine = CLine.getPararellLine(-1, rr);
					sw = Obj1.chkLineEdge(CaLine);
					cd = Obj2.chkLineEdge(CaLine);
					if (sw * cd == 2) this.AddChk(CaLine);
				}
			}
			return this;
		}

		/// <summary>
		/// Expects sp as the top-left corner and ep as the bottom-right corner (sp.y above ep.y)
		/// and adds four straight edges inset by rr, then four quarter arcs of radius rr. For
		/// sp(0,10), ep(20,0) and rr 2, the top edge is (2,10)-(18,10), the left edge is
		/// (0,8)-(0,2), and the arcs are centred at (2,8) over π/2..π, (2,2) over π..3π/2, (18,2)
		/// over 3π/2..2π and (18,8) over 0..π/2.
		/// </summary>
		public void AddSquareR(ClsXYZ sp, ClsXYZ ep, double rr) {
			ClsXYZ spR = new ClsXYZ(sp);
			spR.x = sp.x + rr;
			ClsXYZ epR = new ClsXYZ(sp);
			epR.x = ep.x - rr;
			Add(new ClsLine(spR, epR));
			ClsXYZ spR1 = new ClsXYZ(spR);
			spR1.y = ep.y;
			ClsXYZ epR1 = new ClsXYZ(epR);
			epR1.y = ep.y;
			Add(new ClsLine(spR1, epR1));

			ClsXYZ spR2 = new ClsXYZ(sp);
			spR2.y = sp.y - rr;
 			ClsXYZ epR2 = new ClsXYZ(sp);
			epR2.y = ep.y + rr;
  			Add(new ClsLine(spR2, epR2));
 
 			ClsXYZ spR3 = new ClsXYZ(ep);
			spR3.y = sp.y - rr;
			ClsXYZ epR3 = new ClsXYZ(ep);
			epR3.y = ep.y + rr;
  			Add(new ClsLine(spR3, epR3));
 

			// The arcs are added after all four edges, so the list is not in perimeter order.
			ClsXYZ sprr = new ClsXYZ(sp);
			sprr.x = sp.x + rr;
			sprr.y = sp.y - rr;
			ClsArc carc = new ClsArc();
			carc.Set(sprr, rr, Math.PI / 2, Math.PI);
			carc.Fl = true;
			Add(carc);

			ClsXYZ spr3 = new ClsXYZ(sprr);
			spr3.y = ep.y + rr;
			ClsArc carc3 = new ClsArc();
			carc3.Set(spr3, rr, Math.PI, Math.PI * 3 / 2);
			carc3.Fl = true;
			Add(carc3);

			ClsXYZ spr2 = new ClsXYZ(spr3);
			spr2.x = ep.x - rr;
			ClsArc carc2 = new ClsArc();
			carc2.Set(spr2, rr, Math.PI * 3 / 2, Math.PI * 2);
			carc2.Fl = true;
			Add(carc2);

			ClsXYZ spr4 = new ClsXYZ(spr2);
			spr4.y = sp.y - rr;
			ClsArc carc4 = new ClsArc();
			carc4.Set(spr4, rr, 0, Math.PI / 2);
			carc4.Fl = true;
			Add(carc4);
		}
		
		/// <summary>
		/// Same inset edges as AddSquareR, but each corner is cut by a straight line built with the
		/// extra true argument. For sp(0,10), ep(20,0) and rr 2, the cuts are (2,10)-(0,8),
		/// (0,2)-(2,0), (18,0)-(20,2) and (20,8)-(18,10).
		/// </summary>
		public void AddSquareC(ClsXYZ sp, ClsXYZ ep, double rr) {
			ClsXYZ spR = new ClsXYZ(sp);
			spR.x = sp.x + rr;
			ClsXYZ epR = new ClsXYZ(sp);
			epR.x = ep.x - rr;
			ClsLine rLine = new ClsLine();
			Add(new ClsLine(spR, epR));
			ClsXYZ spR1 = new ClsXYZ(spR);
			spR1.y = ep.y;
			ClsXYZ epR1 = new ClsXYZ(epR);
			epR1.y = ep.y;
			ClsLine r1Line = new ClsLine();
			Add(new ClsLine(spR1, epR1));

			ClsXYZ spR2 = new ClsXYZ(sp);
			spR2.y = sp.y - rr;
			ClsXYZ epR2 = new ClsXYZ(sp);
			epR2.y = ep.y + rr;
			ClsLine r2Line = new ClsLine();
			Add(new ClsLine(spR2, epR2));

			ClsXYZ spR3 = new ClsXYZ(ep);
			spR3.y = sp.y - rr;
			ClsXYZ epR3 = new ClsXYZ(ep);
			epR3.y = ep.y + rr;
			ClsLine r3Line = new ClsLine();
			Add(new ClsLine(spR3, epR3));

			
			Add(new ClsLine(spR, spR2, true));
			Add(new ClsLine(epR2, spR1, true));
			Add(new ClsLine(epR1, epR3, true));
			Add(new ClsLine(spR3, epR, true));
      }

		/// <summary>
		/// Adds the four edges of the axis-aligned rectangle with opposite corners sp and ep; spR
		/// is (ep.x, sp.y) and epR is (sp.x, ep.y), so either diagonal pair of corners works.
		/// </summary>
		public void AddSquare(ClsXYZ sp, ClsXYZ ep) {
			ClsXYZ spR = new ClsXYZ();
			ClsXYZ epR = new ClsXYZ();
			spR.Set(sp);
			spR.x = ep.x;
			epR.Set(ep);
			epR.x = sp.x;
			Add(new ClsLine(sp, spR));
			Add(new ClsLine(ep, epR));
			ClsXYZ sp1 = new ClsXYZ(spR);
			ClsXYZ ep1 = new ClsXYZ(ep);
			Add(new ClsLine(sp1, ep1));
			ClsXYZ sp2 = new ClsXYZ(epR);
			ClsXYZ ep2 = new ClsXYZ(sp);
			Add(new ClsLine(sp2, ep2));
		}

		/// <summary>
		/// Same rectangle as the two-point overload, with one ClsElm carrying the given colour,
		/// line type and width passed to all four lines.
		/// </summary>
		public void AddSquare(ClsXYZ sp, ClsXYZ ep, int col, int wid, int typ) {
			ClsXYZ spR = new ClsXYZ();
			ClsXYZ epR = new ClsXYZ();
			ClsElm em = new ClsElm();
			em.FigColor = col;
			em.LineType = typ;
			em.LineWidth = wid;
			spR.Set(sp);
			spR.x = ep.x;
			epR.Set(ep);
			epR.x = sp.x;
			Add(new ClsLine(em, sp, spR));
			Add(new ClsLine(em, ep, epR));
			ClsXYZ sp1 = new ClsXYZ(spR);
			ClsXYZ ep1 = new ClsXYZ(ep);
			Add(new ClsLine(em, sp1, ep1));
			ClsXYZ sp2 = new ClsXYZ(epR);
			ClsXYZ ep2 = new ClsXYZ(sp);
			Add(new ClsLine(em, sp2, ep2));
		}

		/// <summary>
		/// Same rectangle with the caller's ClsElm passed to every line.
		/// </summary>
		public void AddSquare(ClsElm em, ClsXYZ sp, ClsXYZ ep) {
			ClsXYZ spR = new ClsXYZ();
			ClsXYZ epR = new ClsXYZ();
			spR.Set(sp);
			spR.x = ep.x;
			epR.Set(ep);
			epR.x = sp.x;
			Add(new ClsLine(em, sp, spR));
			Add(new ClsLine(em, ep, epR));
			ClsXYZ sp1 = new ClsXYZ(spR);
			ClsXYZ ep1 = new ClsXYZ(ep);
			Add(new ClsLine(em, sp1, ep1));
			ClsXYZ sp2 = new ClsXYZ(epR);
			ClsXYZ ep2 = new ClsXYZ(sp);
			Add(new ClsLine(em, sp2, ep2));
		}

		/// <summary>
		/// Adds a full circle of radius rr at pc. When sw is positive it also adds red crosshair
		/// lines (type 3, width 1) through the centre, reaching 2*rr each way: pc(10,10) and rr 1
		/// give (8,10)-(12,10) and (10,8)-(10,12).
		/// </summary>
		public void AddAna(int sw, ClsElm em, ClsXYZ pc, double rr) {
			ClsArc Ca = new ClsArc(em, pc, rr);
			Add(Ca);

			ClsElm emAs = new ClsElm();
			emAs.FigColor = ClsColor.LColor_RED;
			emAs.LineType = 3;
			emAs.LineWidth = 1;

			if (sw > 0) {
				ClsXYZ AAsp = new ClsXYZ(pc.x - 2 * rr, pc.y, pc.z);
				ClsXYZ AAep = new ClsXYZ(pc.x + 2 * rr, pc.y, pc.z);
				ClsLine AaLine = new ClsLine(emAs, AAsp, AAep);
				Add(AaLine);
				// The same two point objects are set again and reused for the vertical crosshair
				// line.
				AAsp.Set(pc); AAsp.y = pc.y - 2 * rr;
				AAep.Set(pc); AAep.y = pc.y + 2 * rr;
				ClsLine BaLine = new ClsLine(emAs, AAsp, AAep);
				Add(BaLine);
			}
		}
		
		/// <summary>
		/// Two concentric circles at pc; the crosshair is sized by the larger radius, so rr 3 and
		/// r2 5 give lines reaching 10 each way from the centre.
		/// </summary>
		public void AddAna(int sw, ClsElm em, ClsXYZ pc, double rr, double r2) {
			ClsArc Ca = new ClsArc(em, pc, rr);
			Add(Ca);
			ClsArc Ca2 = new ClsArc(em, pc, r2);
			Add(Ca2);
			
			ClsElm emAs = new ClsElm();
			emAs.FigColor = ClsColor.LColor_RED;
			emAs.LineType = 3;
			emAs.LineWidth = 1;
			
			if (sw > 0) {
				double rr3 = rr;
				if (rr3 < r2) rr3 = r2;
				ClsXYZ AAsp = new ClsXYZ(pc.x - 2 * rr3, pc.y, pc.z);
				ClsXYZ AAep = new ClsXYZ(pc.x + 2 * rr3, pc.y, pc.z);
				ClsLine AaLine = new ClsLine(emAs, AAsp, AAep);
				Add(AaLine);
				AAsp.Set(pc); AAsp.y = pc.y - 2 * rr3;
				AAep.Set(pc); AAep.y = pc.y + 2 * rr3;
				ClsLine BaLine = new ClsLine(emAs, AAsp, AAep);
				Add(BaLine);
			}
        }

		/// <summary>
		/// Two vertical lines width apart, centred on pc, each len long and running from top to
		/// bottom: pc(0,0), len 10 and width 4 give (-2,5)-(-2,-5) and (2,5)-(2,-5).
		/// </summary>
		public void AddVerticalLine2(ClsElm em, ClsXYZ pc, double len, double width) {
			ClsXYZ sp = new ClsXYZ(pc.x - 0.5 * width, pc.y + 0.5 * len, pc.z);
			ClsXYZ ep = new ClsXYZ(pc.x - 0.5 * width, pc.y - 0.5 * len, pc.z);
			ClsLine lne = new ClsLine(em, sp, ep);
			Add(lne);
			sp = new ClsXYZ(pc.x + 0.5 * width, pc.y + 0.5 * len, pc.z);
			ep = new ClsXYZ(pc.x + 0.5 * width, pc.y - 0.5 * len, pc.z);
			lne = new ClsLine(em, sp, ep);
			Add(lne);
		}

      /// <summary>
      /// Adds a fixed profile of five lines and four arcs of radius 4, placed relative to pc at
      /// constant offsets with no scaling. It rises from pc to pc.y+100 and reaches out to pc.x-45.
      /// Each piece meets its neighbour at a shared point. Arcs a2 and a3 store Sp and Ep in the
      /// opposite order to the path from pc upward, so code that follows the outline by direction
      /// must allow for that.
      /// </summary>
      public void AddCornerL(ClsElm em, ClsXYZ pc) {
          ClsLine l1 = new ClsLine();
          // The caller's element attributes are applied to every piece through Em.Set.
          l1.Em.Set(em);
          l1.Sp.Set(pc.x, pc.y, pc.z);
          l1.Ep.Set(pc.x, pc.y + 1.38, pc.z);
          Add(l1);
          ClsArc a1 = new ClsArc();
          a1.Em.Set(em);
          a1.Cp.Set(pc.x - 4.0, pc.y + 1.38, pc.z);
          a1.Sp.Set(l1.Ep);
          a1.Ep.Set(pc.x - 3.6, pc.y + 5.36, pc.z);
          a1.rr = 4.0;
          Add(a1);

          ClsLine l2 = new ClsLine();
          l2.Em.Set(em);
          l2.Sp.Set(a1.Ep);
          l2.Ep.Set(pc.x - 41.4, pc.y + 9.14, pc.z);
          Add(l2);
          ClsArc a2 = new ClsArc();
          a2.Em.Set(em);
          a2.Cp.Set(pc.x - 41.0, pc.y + 13.12, pc.z);
          a2.Sp.Set(pc.x - 45.0, pc.y + 13.12, pc.z);
          a2.Ep.Set(l2.Ep);
          a2.rr = 4.0;
          Add(a2);

          ClsLine l3 = new ClsLine();
          l3.Em.Set(em);
          l3.Sp.Set(a2.Sp);
          l3.Ep.Set(pc.x - 45.0, pc.y + 86.88, pc.z);
          Add(l3);
          ClsArc a3 = new ClsArc();
          a3.Em.Set(em);
          a3.Cp.Set(pc.x - 41.0, pc.y + 86.88, pc.z);
          a3.Sp.Set(pc.x - 41.4, pc.y + 90.86, pc.z);
          a3.Ep.Set(l3.Ep);
          a3.rr = 4.0;
          Add(a3);

          ClsLine l4 = new ClsLine();
          l4.Em.Set(em);
          l4.Sp.Set(a3.Sp);
          l4.Ep.Set(pc.x - 3.6, pc.y + 94.64, pc.z);
          Add(l4);
          ClsArc a4 = new ClsArc();
          a4.Em.Set(em);
          a4.Cp.Set(pc.x - 4.0, pc.y + 98.62, pc.z);
          a4.Sp.Set(l4.Ep);
          a4.Ep.Set(pc.x, pc.y + 98.62, pc.z);
          a4.rr = 4.0;
          Add(a4);

          ClsLine l5 = new ClsLine();
          l5.Em.Set(em);
          l5.Sp.Set(a4.Ep);
          l5.Ep.Set(pc.x, pc.y + 100, pc.z);
          Add(l5);
      }

  }
}
