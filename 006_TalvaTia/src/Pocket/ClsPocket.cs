/*
 * Keeps an ordered list of machining figures, straight G01 segments and G02/G03 arcs, builds it
 * from text lines in SetData and derives offset contours from it. MakeOffset and MakeOffsetOpenFig
 * run the chain: GetOffset01 offsets each figure, RemoveOff drops arcs whose radius fell to zero
 * or below, and the GetOffsetFigCrossCalc methods trim neighbouring figures to their crossings.
 * Every method picks its branch by comparing the exact runtime type name with a constant, so a
 * figure of any other type is skipped. Several steps edit the list in place and return the same
 * instance, and the results feed the text, NC-line and point-list outputs.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Drawing;
using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.Pocket {

    /// <summary>
    /// An ArrayList of figure objects whose order is the contour order; neighbouring entries are
    /// treated as joined, and the closed-contour methods also join the last entry to the first.
    /// </summary>
    public class ClsPocket : System.Collections.ArrayList  {
        /// <summary>
        /// Side switches passed as SwRL: GetOffset01 maps only the value 1 to a +1 offset sign, so
        /// OffsetLeft gives +1 and OffsetRight, like any other value, gives -1.
        /// </summary>
        public const int OffsetLeft = +1;
        public const int OffsetRight = -1;
        /// <summary>
        /// Full type names compared with GetType().ToString(); a figure matches only when its
        /// runtime type is exactly the named class, not a derived one.
        /// </summary>
        public const string strClsG01= "TalvaTia.Pocket.ClsG01";	 
        public const string strClsG02= "TalvaTia.Pocket.ClsG02";	 
        public const string strClsG03= "TalvaTia.Pocket.ClsG03";
        /// <summary>
        /// Per-type counts, valid only after CountFigData has run; CheckFigData calls it itself
        /// before reading them.
        /// </summary>
        private int CtG01=0;
        private int CtG02=0;
        private int CtG03=0;
        /// <summary>
        /// Bounding box of the whole list, filled only by GetAreaMaxMin; it keeps its old value
        /// until that is called.
        /// </summary>
        public ClsMaxMin  AreaMaxMin = new ClsMaxMin();
        public ClsPocket() {
            Init();
        }
        public void Init() {
            Clear();
        }
        /// <summary>
        /// Appends the entries of dList in their order, so both lists then hold the same figure
        /// objects.
        /// </summary>
        public void AddList(ClsPocket dList) {
            foreach (object obj in dList) {
                this.Add(obj);
            }
        }
        /// <summary>
        /// Parses text lines into figures, keeping S01 as the current position: each line's point
        /// is loaded into E01, and a figure runs from S01 to E01. Example: an ORG line followed by
        /// two G01 lines gives two G01 figures, the second starting where the first ended. Every
        /// element of strList must be a string, or the foreach cast throws.
        /// </summary>
        public void SetData(ArrayList strList) {
            ClsXYZ S01 = new ClsXYZ();
            ClsXYZ E01 = new ClsXYZ();
            ClsXYZ Cp = new ClsXYZ();
            foreach (string itm in strList) {
               // Upper-casing lets the prefix tests below match lower-case input as well.
               string buff = itm.ToUpper();
                E01.Load(0, buff);
                // Origin, start and end records only move the current position and add no figure;
                // the prefix test also catches any other line beginning with ST or ED.
                if (buff.StartsWith("ORG") || buff.StartsWith("ST") || buff.StartsWith("ED")) {
                    S01.Set(E01);
                    continue;
                }
                if (buff.StartsWith("G01")) {
                    ClsG01 G01 = new ClsG01();
                    G01.Set(S01, E01);
                    this.Add(G01);
                } else if (buff.StartsWith("G02")) {
                    // Index 1 loads the arc centre into Cp; the radius is then the 2D distance
                    // from the current start to that centre, so it is measured at the start point.
                    Cp.Load(1, buff);
                    double rr = S01.Distance2D(Cp);
                    ClsG02 G02 = new ClsG02();
                    // G02 receives the end point before the start point, while G03 below receives
                    // start then end.
                    G02.Set(Cp, rr,E01,S01);
                    this.Add(G02);
                } else if (buff.StartsWith("G03")) {
                    Cp.Load(1, buff);
                    double rr = S01.Distance2D(Cp);
                    ClsG03 G03 = new ClsG03();
                    G03.Set(Cp, rr,S01,E01);
                    this.Add(G03);
                }
                // Reached for figure lines and for lines with no known prefix alike, so an
                // unrecognised line still moves the current position to its loaded point.
                S01.Set(E01);
            }
        }

        /// <summary>
        /// Builds a new list with every figure offset by ll to one side; the source list is left as
        /// it is. Lines and G02 arcs use the sign from SwRL, G03 arcs the negated sign, so with
        /// SwRL 1 a G01 or G02 gets +1 and a G03 gets -1. Each offset ClsLine or ClsArc is wrapped
        /// back into a new G01, G02 or G03.
        /// </summary>
        public ClsPocket GetOffset01(int SwRL,double ll) {
            ClsPocket Lines=new ClsPocket();
            int col;
            if (SwRL == 1) {
                col = +1;
            }else {
                col = -1;
            }
            foreach (object obj in this) {
                if (obj.GetType().ToString() == ClsFigType.strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    ClsLine G01off = G01.Offset(col, ll);
                    ClsG01 G01Item = new ClsG01();
                    G01Item.SetG01(G01off);
                    Lines.Add(G01Item);
                }else if (obj.GetType().ToString() == ClsFigType.strClsG02){
                    ClsG02 G02Off = (ClsG02)obj;
                    ClsArc ArcOff = G02Off.Offset(col, ll);
                    ClsG02 G02Item=new ClsG02();
                    G02Item.SetG02(ArcOff);
                    Lines.Add(G02Item);
                }else if (obj.GetType().ToString() ==ClsFigType.strClsG03){
                    ClsG03 G03Off = (ClsG03)obj;
                    ClsArc ArcOff = G03Off.Offset(-col , ll);
                    ClsG03 G03Item=new ClsG03();
                    G03Item.SetG03(ArcOff);
                    Lines.Add(G03Item);
                }
            }
            return Lines;
        }

        /// <summary>
        /// Returns a new list that keeps every G01 and only those arcs whose radius is above zero,
        /// so an arc whose offset radius reached zero or went negative is dropped; figures of any
        /// other type are left out.
        /// </summary>
        public ClsPocket RemoveOff() {
            ClsPocket NewList = new ClsPocket();
            foreach (object obj in this) {
                if (obj.GetType().ToString() == ClsFigType.strClsG01) {
                    NewList.Add(obj);
                } else if (obj.GetType().ToString() == ClsFigType.strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    if (G02.rr > 0) {
                        NewList.Add(G02);
                    }
                } else if (obj.GetType().ToString() == ClsFigType.strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    if (G03.rr > 0) {
                        NewList.Add(G03);
                    }
                }
            }
            return NewList;
        }

        /// <summary>
        /// Removes from this list every figure that Lines holds an IsSame match for, then returns
        /// this same instance, not a copy.
        /// </summary>
        public ClsPocket RemoveOff(ClsPocket Lines) {
            int Ct = this.Count;
            // Walking from the last index down keeps RemoveAt from shifting entries that are still
            // to be checked.
            for (int i = Ct - 1; i >= 0; i--) {
                object obj = this[i];
                bool SameFlg = Lines.IsSame(obj);
                if (SameFlg) {
                    this.RemoveAt(i);
                }
            }
            return this;
        }
        /// <summary>
        /// True when this list holds a figure of the same exact type as obj for which that type's
        /// IsSame reports a match; a G01 is never compared with an arc, and an obj of any other
        /// type gives false.
        /// </summary>
        public bool IsSame(object obj) {
            String strCls = obj.GetType().ToString() ;
            if (strCls == ClsFigType.strClsG01) {
                ClsG01 G01 = (ClsG01)obj;
                foreach (object ln in this) {
                    String strClsg = ln.GetType().ToString();
                    if (strClsg == ClsFigType.strClsG01) {
                        ClsG01 lnG01 = (ClsG01)ln;
                        if (G01.IsSame(lnG01)) {
                            return true;
                        }
                    }
                }
            } else if (strCls == ClsFigType.strClsG02) {
                ClsG02 G02 = (ClsG02)obj;
                foreach (object ln in this) {
                    String strClsg = ln.GetType().ToString();
                    if (strClsg == ClsFigType.strClsG02) {
                        ClsG02 lnG02 = (ClsG02)ln;
                        if (G02.IsSame(lnG02)) {
                            return true;
                        }
                    }                    
                }
            } else if (strCls == ClsFigType.strClsG03) {
                ClsG03 G03 = (ClsG03)obj;
                foreach (object ln in this) {
                    String strClsg = ln.GetType().ToString();
                    if (strClsg == ClsFigType.strClsG03) {
                        ClsG03 lnG03 = (ClsG03)ln;
                        if (G03.IsSame(lnG03)) {
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Trims neighbouring figures to their crossing points. With cf 0 the contour is open and
        /// only Ct-1 pairs are visited; any other cf also pairs the last figure with the first.
        /// Example with 4 figures and cf 1: pairs (0,1), (1,2), (2,3), (3,0).
        /// </summary>
        public ClsPocket GetOffsetFigCrossCalc2(int cf) {
            ClsXYZ EdgePoint = new ClsXYZ();
            int Ct = this.Count;
            int Ln = Ct;
            if (cf == 0) Ln -= 1;
            ClsCrossPoints crsPn = new ClsCrossPoints();
            int first = 0;
            for (int i = 0; i < Ln; i++ ) {
                object Fig1 = this[i];
                int inext = i + 1;
                // Wraps the last index to 0; only reached when cf is nonzero.
                if (inext >= Ct) inext -=Ct;
                object Fig2 = this[inext];
                // Only pairs for which ChkEdge returns 0 are trimmed; other pairs are left
                // untouched.
                int EdgeFlg = ClsFigA.ChkEdge(Fig1, Fig2);
                if (EdgeFlg == 0) {
                    crsPn = ClsFigA.GetFigCrossPoint(Fig1, Fig2);
                    if (crsPn.cf > 0) {
                        ClsXYZ walkp = crsPn.pa;
                        // With two crossings, the one whose summed GetMinimumLength to both
                        // figures is smaller wins; on a tie pa is kept.
                        if (crsPn.cf >1) {
                            double LimA = ClsFigA.GetMinimumLength(crsPn.pa , Fig1);
                            double LimB = ClsFigA.GetMinimumLength(crsPn.pa , Fig2);
                            double LimAa = ClsFigA.GetMinimumLength(crsPn.pb, Fig1);
                            double LimBb = ClsFigA.GetMinimumLength(crsPn.pb, Fig2);
                            if (LimA + LimB > LimAa + LimBb) walkp = crsPn.pb ;
                        }
                        // The first trimmed joint has no earlier crossing, so it uses the
                        // two-argument EditEdgePoint; later joints also pass the previous crossing
                        // held in EdgePoint.
                        if (first == 0) {
                            Fig1 = ClsFigA.EditEdgePoint(Fig1, walkp);
                            Fig2 = ClsFigA.EditEdgePoint(Fig2, walkp);
                        } else {
                            Fig1 = ClsFigA.EditEdgePoint(Fig1, walkp, EdgePoint );
                            Fig2 = ClsFigA.EditEdgePoint(Fig2, walkp, EdgePoint);
                        }
                        EdgePoint.Set(walkp);
                        if (first == 0) first++;
                    }
                }
            }            
            return this;
        }


        /// <summary>
        /// Closed-contour trimming that also looks at the previous figure: for each figure it finds
        /// the crossing with the next one (cCenter) and the one with the previous (nCenter) and
        /// cuts the figure between them. StPoint, from GetCommonPoint, is passed when a figure is
        /// cut against a single crossing. cf selects open or wrapped pairs as in
        /// GetOffsetFigCrossCalc2.
        /// </summary>
        public ClsPocket GetOffsetFigCrossCalc3(int cf) {
            int Ct = this.Count;
            int Ln = Ct;
            if (cf == 0) Ln -= 1;
            // Computed once before any figure is edited, so it reflects the end points as they
            // were on entry.
            ClsXYZList StPoint = GetCommonPoint();
            int first = 0;
            // lCenter carries the crossing found in the previous iteration; cCenter holds the
            // current one.
            ClsXYZ cCenter=new ClsXYZ();
            ClsXYZ lCenter=new ClsXYZ();
            for (int i = 0; i < Ln; i++) {
                object tFig = this[i];
                int inext = i + 1;
                if (inext >= Ct) inext -= Ct;
                object nFig = this[inext];
                int iBefore = i - 1;
                // Wraps the previous index, so at i 0 with 5 figures bFig is this[4].
                if (iBefore < 0) iBefore += Ct;
                object bFig = this[iBefore];
                int EdgeFlg = ClsFigA.ChkEdge(tFig, nFig);
                if (EdgeFlg == 0 && HasOffsetCrossPoint(tFig, nFig)) {
                    cCenter = GetOffsetCrossPoint(tFig, nFig);
                    // first is raised after iteration 0 whichever branch ran, so this path, which
                    // trims both figures against one crossing, can only run at i 0.
                    if (first == 0) {
                        tFig = ClsFigA.EditEdgePoint(tFig, cCenter, StPoint);
                        nFig = ClsFigA.EditEdgePoint(nFig, cCenter, StPoint);
                    } else {
                        // nCenter defaults to the previous iteration's crossing and is recomputed
                        // only when ChkEdge reports no edge between the previous and current
                        // figure.
                        ClsXYZ nCenter = new ClsXYZ();
                        nCenter.Set(lCenter);
                        int BeforeFlg = ClsFigA.ChkEdge(bFig, tFig);
                        if (BeforeFlg == 0) {
                            nCenter = GetOffsetCrossPoint(bFig, tFig);
                            tFig = ClsFigA.EditEdgePoint2(tFig, cCenter, nCenter);
                        }
                        tFig = ClsFigA.EditEdgePoint2(tFig, cCenter, nCenter);
                        // Closing the loop: the first figure also ends at its crossing with the last.
                        if (inext == 0) nFig = ClsFigA.EditEdgePoint(nFig, cCenter, StPoint);
                    }
                } else {
                    // No usable crossing with the next figure: cCenter is still computed and, when
                    // there is no crossing, is a freshly constructed ClsXYZ; it is stored in
                    // lCenter below and becomes the default nCenter of the next iteration.
                    ClsXYZ nCenter = new ClsXYZ();
                    cCenter = GetOffsetCrossPoint(tFig, nFig);
                    int BeforeFlg = ClsFigA.ChkEdge(bFig, tFig);
                    // The current figure can still be cut at its crossing with the previous
                    // figure.
                    if (BeforeFlg == 0) {
                        nCenter = GetOffsetCrossPoint(bFig, tFig);
                        tFig = ClsFigA.EditEdgePoint(tFig, nCenter, StPoint);
                    }
                }
                lCenter.Set(cCenter);
                if (first == 0) first++;
            }
            return this;
        }

        /// <summary>
        /// Open contour: the last figure is never joined to the first. Both branches do the same
        /// work, so every neighbouring pair that crosses is trimmed whether or not ChkEdge reports an edge.
        /// </summary>
        public ClsPocket GetOffsetFigCrossCalcExceptStEd() {
            int Ct = this.Count;
            ClsXYZ EdgePoint = new ClsXYZ();
            for (int i= 0; i < Ct -1;i++) {
                object Fig1 =this[i];
                int inext = i + 1;
                object Fig2 = this[inext];
                if (!HasOffsetCrossPoint(Fig1, Fig2)) continue;
                int EdgeFlg = ClsFigA.ChkEdge(Fig1, Fig2);
                if (EdgeFlg == 0) {
                    // EdgePoint is overwritten for each pair, so no crossing carries over from one
                    // joint to the next.
                    EdgePoint = GetOffsetCrossPoint(Fig1, Fig2);
                    Fig1 = ClsFigA.EditEdgePoint(Fig1, EdgePoint);
                    Fig2 = ClsFigA.EditEdgePoint(Fig2, EdgePoint);
                } else {
                    EdgePoint = GetOffsetCrossPoint(Fig1, Fig2);
                    Fig1 = ClsFigA.EditEdgePoint(Fig1, EdgePoint);
                    Fig2 = ClsFigA.EditEdgePoint(Fig2, EdgePoint);
                }
            }
            return this;
        }

        /// <summary>
        /// Returns the crossing to trim two figures at: pa for one crossing, and for two the one
        /// nearer both figures by summed GetMinimumLength. With no crossing it returns the freshly
        /// constructed ClsXYZ; GetOffsetFigCrossCalcExceptStEd and the first branch of
        /// GetOffsetFigCrossCalc3 test HasOffsetCrossPoint before calling it.
        /// </summary>
        private ClsXYZ GetOffsetCrossPoint(object objA, object objB) {
            ClsXYZ walkp = new ClsXYZ();
            ClsCrossPoints crsPn = new ClsCrossPoints();
            crsPn = ClsFigA.GetFigCrossPoint(objA, objB);
            if (crsPn.cf > 0) {
                walkp = crsPn.pa;
                if (crsPn.cf > 1) {
                    double LimA = ClsFigA.GetMinimumLength(crsPn.pa, objA);
                    double LimB = ClsFigA.GetMinimumLength(crsPn.pa, objB);
                    double LimAa = ClsFigA.GetMinimumLength(crsPn.pb, objA);
                    double LimBb = ClsFigA.GetMinimumLength(crsPn.pb, objB);
                    if (LimA + LimB > LimAa + LimBb) walkp = crsPn.pb;
                }
            }
            return walkp;
        }

        /// <summary>
        /// Any cf above zero, whether one or two crossings, counts as having a crossing.
        /// </summary>
        private bool HasOffsetCrossPoint(object objA, object objB) {
            return ClsFigA.GetFigCrossPoint(objA, objB).cf > 0;
        }

        /// <summary>
        /// Draws each entry with the same colour and width, choosing the call by exact runtime
        /// type; plain ClsLine and ClsArc entries are drawn too, so lists such as the one from
        /// GetMiddleDirectList can be shown. Entries of other types are skipped.
        /// </summary>
        public void Draw(Graphics Gp , ClsSetData Csd , ClsLayer CLayer ,int col , int width) {
            foreach (object obj in this) {
                if (obj.GetType().ToString()==ClsFigType.strClsLine) {
                    ClsLine Ln3 = (ClsLine)obj;
                    Ln3.Draw(Gp , Csd , CLayer , col , width);
                } else if (obj.GetType().ToString()== ClsFigType.strClsArc){
                    ClsArc Ac3 = (ClsArc)obj;
                    Ac3.Draw(Gp , Csd , CLayer , col , width);
                }else if (obj.GetType().ToString() == ClsFigType.strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    G01.Draw(Gp, Csd, CLayer, col, width);
                } else if (obj.GetType().ToString() == ClsFigType.strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    G02.Draw(Gp, Csd, CLayer, col, width);
                } else if (obj.GetType().ToString() == ClsFigType.strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    G03.Draw(Gp, Csd, CLayer, col, width);
                }
            }
        }
        
        /// <summary>
        /// For each joint between neighbours i and i+1, with no wrap from last to first, builds a
        /// line from the shared offset point toward the middle of the two offset directions and
        /// adjusts it against both offset figures. Joints whose direction lines do not start at one
        /// point are left out. An empty list gives Ct -1 and no iterations.
        /// </summary>
        public ClsPocket GetMiddleDirectList(int chk  ,int SwRL , double ll) {
            ClsPocket Lns = new ClsPocket();
            int Ct = this.Count;
            Ct -= 1;
            for (int i = 0; i < Ct; i++) {
                object objA = this[i];
                int iB = i + 1;
                object objB = this[iB];
                ClsLine Ln = GetOffsetMiddleLine(SwRL, ll, objA, objB);
                if (Ln != null) {
                    Object Fa = ClsFigA.Offset2(SwRL, ll, objA);
                    Object Fb = ClsFigA.Offset2(SwRL, ll, objB);
                    Ln = Ln.OffsetMiddleLine(Fa, Fb);
                    Lns.Add(Ln);
                }
            }
            return Lns;
        }
        public ClsLine GetOffsetMiddleLine(int SwRL , double ll , object objA , object objB) {
            ClsLine lnA=ClsFigA.GetOffsetDirectLine(ClsFigType.SwEnd , SwRL , ll , objA);
            ClsLine lnB = ClsFigA.GetOffsetDirectLine(ClsFigType.SwStart, SwRL, ll, objB);
            // The two direction lines count as meeting only when their start points lie within
            // ClsCrossPoints.EPSS of each other.
            double kyori = lnA.Sp.Distance2D(lnB.Sp);
            if (kyori < ClsCrossPoints.EPSS) {
                ClsXYZ Wpb = new ClsXYZ();
                 // Midpoint of the two end points, e.g. ends (0,10) and (10,0) give (5,5), so the
                 // returned line runs from the common start toward the middle of both directions.
                 Wpb = lnA.Ep.GetMiddlePoint(lnB.Ep);
                 ClsLine lnCross = new ClsLine();
                 lnCross.Set(lnA.Sp , Wpb);
                return lnCross;
            } else {
                return null;
            }
        }
        /// <summary>
        /// Cuts lines at their mutual crossings, checking every pair i &lt; j. A line's end point
        /// moves to the crossing only when the crossing lies closer to its start than its current
        /// length and chkOnline reports it on the line. Because the length is recomputed for each
        /// j, once a line is shortened only crossings nearer its start can shorten it again. Every
        /// entry must be a ClsLine or the cast throws.
        /// </summary>
        public ClsPocket LinesCross() {
            int Ct = this.Count;
            for (int i = 0; i < Ct - 1; i++) {
                ClsLine Lna = (ClsLine)this[i];
                for (int j = i + 1; j < Ct; j++) {
                    ClsLine Lnb = (ClsLine)this[j];
                    ClsCrossPoints crs = Lna.crsll(Lnb);
                    if (crs.cf > 0) {
                        double laL = Lna.Length();
                        double laKyoriA = Lna.Sp.Distance2D(crs.pa);
                        if (laKyoriA < laL) {
                            if (Lna.chkOnline(crs.pa) > 0) {
                                Lna.Ep.Set(crs.pa);
                            }
                        }
                        double lbL=Lnb.Length();
                        double lbKyoriA=Lnb.Sp.Distance2D(crs.pa);
                        if (lbKyoriA < lbL) {
                            if (Lnb.chkOnline(crs.pa) > 0) {
                                Lnb.Ep.Set(crs.pa);
                            }
                        }
                    }
                }
            }
            return this;
        }

        /// <summary>
        /// Like LinesCross but without the length test: both end points move to the crossing only
        /// when chkOnline accepts it on both lines. MakeOffset runs it on the GetMiddleDirectList
        /// result.
        /// </summary>
        public ClsPocket LinesCross2() {
            int Ct = this.Count;
            for (int i = 0; i < Ct - 1; i++) {
                ClsLine Lna = (ClsLine)this[i];
                for (int j = i + 1; j < Ct; j++) {
                    ClsLine Lnb = (ClsLine)this[j];
                    ClsCrossPoints crs = Lna.crsll(Lnb);
                    if (crs.cf > 0) {
                        if (Lnb.chkOnline(crs.pa) > 0) {
                                if (Lna.chkOnline(crs.pa) > 0) {
                                    Lna.Ep.Set(crs.pa);
                                    Lnb.Ep.Set(crs.pa);
                                }
                        }
                    }
                }
            }
            return this;
        }

        /// <summary>
        /// Smallest DistanceLp from any figure here to the end point of any line in Lines; Ct lets
        /// the first pair seed Distance. Returns 0 when either list is empty. Example: distances
        /// 3.2, 1.5 and 2.0 give 1.5.
        /// </summary>
        public double OffsetLimitLength(ClsPocket Lines) {
            double Distance=0;
            int Ct=0;
            foreach (object Fig in this) {
                foreach (ClsLine Line in Lines) {
                    double Kyori = ClsFigA.DistanceLp(Fig, Line.Ep);
                    if (Ct == 0) Distance = Kyori;
                    if (Distance > Kyori) Distance = Kyori;
                    Ct++;
                }
            }
            return Distance;
        }

        /// <summary>
        /// Keeps only exact G01 entries; the same figure objects end up in both lists.
        /// </summary>
        public ClsPocket GetLines() {
            ClsPocket Lines = new ClsPocket();
            foreach (object obj in this) {
                if (obj.GetType().ToString() == ClsFigType.strClsG01) {
                    Lines.Add(obj );
                }
            }
            return Lines;
        }

        /// <summary>
        /// Collects lines that chkOnLine matches. The first pass checks each pair i &lt; j and adds
        /// the later line; the second pass, for each collected line, scans the whole list, that
        /// line included, and appends every match. The same line can therefore appear several
        /// times; MakeOffset only uses the result for IsSame lookups, where a repeat gives the same
        /// answer again.
        /// </summary>
        public ClsPocket ChkOnLines() {
            ClsPocket CleasePockets = new ClsPocket();
            int Ct = this.Count;
            for (int i = 0; i < Ct - 1; i++) {
                ClsLine Line = (ClsLine)this[i];
                for (int j = Ct-1; j >i ; j--) {
                    ClsLine iLine = (ClsLine)this[j];
                    if (Line.chkOnLine(iLine)) {
                        CleasePockets.Add(iLine);
                    }
                }
            }
            ClsPocket CleasePockets2 = new ClsPocket();
            if (CleasePockets.Count > 0) {
                Ct = this.Count;
                foreach (ClsLine mLine in CleasePockets) {
                    for (int j = Ct-1; j>=0 ; j--) {
                        ClsLine jLine = (ClsLine)this[j];
                        if (mLine.chkOnLine(jLine)) {
                            CleasePockets2.Add(jLine);
                        }                        
                    }
                }
            }
            if (CleasePockets2.Count > 0) {
                foreach (ClsLine jAdd in CleasePockets2) {
                    CleasePockets.Add(jAdd);
                }
            }
            return CleasePockets;
        }
        /// <summary>
        /// Writes one comma-separated row per line, start point, end point and length to three
        /// decimals, through ClsSystem.PutStringData, then opens the file in Notepad with
        /// Process.Start. Every entry must be a ClsLine or the foreach cast throws.
        /// </summary>
        public void DataOutLines(string strFlnm) {
            ArrayList archive = new ArrayList();
            foreach (ClsLine Line in this) {
                String st = Line.Sp.toString3()+",";
                st+= Line.Ep.toString3()+",";
                st += Line.Length().ToString("0.000");
                archive.Add(st);
            }
            ClsSystem.PutStringData(strFlnm, archive );
            Process.Start("NotePad.EXE", strFlnm);
        }

        /// <summary>
        /// Text dump of the figures: G01 rows hold start, end and length; arc rows add the centre
        /// first and the radius before the length. An entry of any other type writes an empty row,
        /// so the row count always equals the list count.
        /// </summary>
        public void DataOut(string strFlnm){
            ArrayList archive = new ArrayList();
            foreach (object obj in this ){
                String st = "";
                if (obj.GetType().ToString() == strClsG01){
                    ClsG01 G01 = (ClsG01)obj;
                    st = "G01,";
                    st += G01.Sp.toString3()+",";
                    st += G01.Ep.toString3()+",";
                    st += G01.Length().ToString("0.000");
                }else if (obj.GetType().ToString() == strClsG02){
                    ClsG02 G02 = (ClsG02)obj;
                    st = "G02,";
                    st += G02.Cp.toString3() + ",";
                    st += G02.Sp.toString3() + ",";
                    st += G02.Ep.toString3() + ",";
                    st += G02.rr.ToString("0.000") + ",";
                    st += G02.Length().ToString("0.000");
               }else if (obj.GetType().ToString() == strClsG03){
                    ClsG03 G03 = (ClsG03)obj;
                    st = "G03,";
                    st += G03.Cp.toString3() + ",";
                    st += G03.Sp.toString3() + ",";
                    st += G03.Ep.toString3() + ",";
                    st += G03.rr.ToString("0.000") + ",";
                    st += G03.Length().ToString("0.000"); }
                archive.Add(st);
            }
            ClsSystem.PutStringData(strFlnm, archive);
            Process.Start("NotePad.EXE" , strFlnm);
        }
        /// <summary>
        /// Returns +1 when the list is accepted as a contour, -1 when it is rejected and 0
        /// otherwise. More than three figures is accepted outright. A single figure is accepted
        /// only if it is an arc whose IsCircle holds, and rejected if it is not an arc; a single
        /// non-circle arc and lists of zero, two or three figures give 0. MakeOffset returns null
        /// only for -1.
        /// </summary>
        public int CheckFigData() {
            int Rt = 0;
            int Ct = this.Count;
            if (Ct > 3) {
                Rt = +1;
            } else {
                CountFigData();
                if (Ct == 1) {
                    if (CtG02 == 1) {
                        ClsG02 G02 = (ClsG02)this[0];
                        if (G02.IsCircle()) Rt = +1;
                    }else if (CtG03 == 1) {
                        ClsG03 G03 = (ClsG03)this[0];
                        if (G03.IsCircle()) Rt = +1;
                    }else {
                        Rt = -1;
                    }
                }
            }
            return Rt;
        }
        /// <summary>
        /// Recounts from zero on each call, so repeated calls do not accumulate; other types are
        /// not counted.
        /// </summary>
        public void CountFigData() {
            CtG01 = 0;
            CtG02 = 0;
            CtG03 = 0;
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                if (strType == strClsG01) {
                    CtG01 += 1;
                } else if (strType == strClsG02) {
                    CtG02 += 1;
                }else if(strType == strClsG03){
                    CtG03 += 1;
                }
            }
        }
        /// <summary>
        /// Folds each figure's GetMaxMin box into AreaMaxMin: the first seeds it with Set, later
        /// ones widen it through their Max and Min corners. An entry of another type contributes a
        /// freshly constructed ClsMaxMin. An empty list leaves AreaMaxMin as it was.
        /// </summary>
        public void GetAreaMaxMin() {
            int Ct = 0;
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                ClsMaxMin Buff = new ClsMaxMin();
                if (strType == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    Buff = G01.GetMaxMin();
                }else if (strType == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    Buff = G02.GetMaxMin();
                }else if (strType == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    Buff = G03.GetMaxMin();
                }
                if (Ct == 0) {
                    AreaMaxMin.Set(Buff);
                }else {
                    AreaMaxMin.ChkMaxMin(Buff.Max);
                    AreaMaxMin.ChkMaxMin(Buff.Min);
                }
                Ct += 1;
            }
        }
    /// <summary>
    /// One NC text line per figure, its G code followed by the figure's own toString; other types
    /// give an empty string, which keeps the list aligned with the figures.
    /// </summary>
    public ArrayList GetNcList() {
            ArrayList archive = new ArrayList();
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                String strLine = "";
                if (strType == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    strLine="G01"+ G01.toString();
                }else if (strType == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    strLine = "G02" + G02.toString();
                }else if (strType == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    strLine = "G03" + G03.toString();
                }
                archive.Add(strLine);
            }
            return archive;
        }
        /// <summary>
        /// Fixed-format rows with six decimals: the G code, a point, for arcs also the centre and
        /// radius, and the two zero fields of Buffz at the end.
        /// </summary>
        public ArrayList MakeTmpList() {
            ArrayList LineList = new ArrayList();
            String Buffz = ",0.000000,0.000000";
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                String strLine = "";
                if (strType == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    strLine = "G01,"+G01.Ep.toString6()+Buffz ;
                }else if (strType == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    // The G02 line writes Sp where G01 and G03 write Ep.
                    strLine = "G02,"+G02.Sp.toString6() + "," + G02.Cp.toString6()+","+G02.rr.ToString("0.000000")+Buffz;
                }else if (strType == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    strLine = "G03," + G03.Ep.toString6() + "," + G03.Cp.toString6() + "," + G03.rr.ToString("0.000000") + Buffz;
                }
                LineList.Add(strLine);
           }
            return LineList;
        }
        /// <summary>
        /// Start point of the first figure; throws on an empty list since this[0] is read
        /// unchecked. SetData likewise passes E01 before S01 when it builds a G02.
        /// </summary>
        public ClsXYZ GetStartPoint() {
            ClsXYZ Sp = new ClsXYZ();
            object obj = this[0];
            String strType = obj.GetType().ToString();
            if (strType == strClsG01) {
                ClsG01 G01 = (ClsG01)obj;
                Sp.Set(G01.Sp);
            }else if (strType == strClsG02) {
                ClsG02 G02 = (ClsG02)obj;
                Sp.Set(G02.Ep);
            }else if (strType == strClsG03) {
                ClsG03 G03 = (ClsG03)obj;
                Sp.Set(G03.Sp);
            }
            return Sp;
        }
        /// <summary>
        /// Chains point generation through all figures: cP starts from Init, each figure's
        /// MakePointZ starts at cP, and cP then moves to the last point it produced, so each figure
        /// continues from where the previous one ended.
        /// </summary>
        public ClsXYZList MakePointZ(double pit) {
            ClsXYZList PointList = new ClsXYZList();
            ClsXYZ cP = new ClsXYZ();
            cP.Init();
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                if (strType == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    ClsXYZList addP = G01.MakePointZ(cP,pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }else if (strType == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    ClsXYZList addP = G02.MakePointZ(cP, pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }else if (strType == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    ClsXYZList addP = G03.MakePointZ(cP, pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }
            }
            return PointList;
        }
        /// <summary>
        /// Same chaining as MakePointZ, with G01 figures using their MakePointP.
        /// </summary>
        public ClsXYZList MakePointP(double pit){
            ClsXYZList PointList = new ClsXYZList();
            ClsXYZ cP = new ClsXYZ();
            cP.Init();
            foreach (object obj in this) {
                String strType = obj.GetType().ToString();
                if (strType == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    ClsXYZList addP = G01.MakePointP(cP, pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }else if (strType == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    ClsXYZList addP = G02.MakePointZ(cP, pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }else if (strType == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    ClsXYZList addP = G03.MakePointZ(cP, pit);
                    cP.Set(addP.GetEndP());
                    PointList.AddList(addP);
                }
            }
            return PointList;
        }
        /// <summary>
        /// Closed-contour offset by ll to side Offset. Offsets every figure, drops collapsed arcs,
        /// collects the straight G01s, finds overlapping ones with ChkOnLines and removes their
        /// IsSame matches from offset2 in place, then trims the loop with
        /// GetOffsetFigCrossCalc3(1). Returns null when CheckFigData rejects the result.
        /// </summary>
        public ClsPocket MakeOffset(double ll , int Offset) {
            ClsPocket locus = GetMiddleDirectList(1, Offset, ll);
            locus = locus.LinesCross2();
            ClsPocket offset = GetOffset01(Offset, ll);
            ClsPocket offset2 = offset.RemoveOff();
            ClsPocket offsetLine = offset2.GetLines();
            ClsPocket CleasePocket = offsetLine.ChkOnLines();
            // RemoveOff(Lines) edits offset2 itself and returns it, so offset and offset2 are the
            // same list afterwards and the next step sees the removal.
            offset = offset2.RemoveOff(CleasePocket);
            ClsPocket pocket = offset2.GetOffsetFigCrossCalc3(1);
            int rtn = pocket.CheckFigData();
            if (rtn < 0) return null;
            return pocket;
        }
        /// <summary>
        /// Open-contour offset: the same offset and arc removal as MakeOffset, but no overlap
        /// removal or check, and trimming that never joins the last figure to the first. Returns
        /// the trimmed list, never null.
        /// </summary>
        public ClsPocket MakeOffsetOpenFig(double ll, int Offset) {
            ClsPocket offset = GetOffset01(Offset, ll);
            ClsPocket offset2 = offset.RemoveOff();
            ClsPocket pocket = offset2.GetOffsetFigCrossCalcExceptStEd();
            return pocket;
        }
        /// <summary>
        /// Puts every point of every figure, arc centres included, at height zz; other types keep
        /// their values.
        /// </summary>
        public void SetZ(double zz) {
            foreach (object obj in this) {
                String strCls = obj.GetType().ToString();
                if (strCls == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    G01.Sp.z = zz;
                    G01.Ep.z = zz;
                } else if (strCls == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    G02.Cp.z = zz;
                    G02.Sp.z = zz;
                    G02.Ep.z = zz;
                } else if (strCls == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    G03.Cp.z = zz;
                    G03.Sp.z = zz;
                    G03.Ep.z = zz;
                }
            }
        }

        /// <summary>
        /// Generates points at the tool's Pt pitch, then hands them to OffsetXZ with Tr and Rr
        /// negated.
        /// </summary>
        public ClsXYZList MakePointP(ClsTool cTool) {
            ClsXYZList lst = new ClsXYZList();
            ClsXYZList buff = MakePointP(cTool.Pt);
            lst = buff.OffsetXZ(-cTool.Tr , -cTool.Rr);
            return lst;
        }
        /// <summary>
        /// Gathers every start and end point with GetPointList and reduces them with GetSameList;
        /// GetOffsetFigCrossCalc3 passes the result as StPoint.
        /// </summary>
        public ClsXYZList GetCommonPoint() {
            ClsXYZList StP=new ClsXYZList();
            StP=GetPointList();
            ClsXYZList CommP=StP.GetSameList();
            return CommP;
        }
        /// <summary>
        /// Two points per figure, start then end, in list order, so three figures give six points;
        /// other types add none.
        /// </summary>
        public ClsXYZList GetPointList() {
            ClsXYZList Buff = new ClsXYZList();
            foreach (object obj in this) {
                string strCls = obj.GetType().ToString();
                if (strCls == strClsG01) {
                    ClsG01 G01 = (ClsG01)obj;
                    Buff.Add(G01.Sp);
                    Buff.Add(G01.Ep);
                } else if (strCls == strClsG02) {
                    ClsG02 G02 = (ClsG02)obj;
                    Buff.Add(G02.Sp);
                    Buff.Add(G02.Ep);
                } else if (strCls == strClsG03) {
                    ClsG03 G03 = (ClsG03)obj;
                    Buff.Add(G03.Sp);
                    Buff.Add(G03.Ep);
                }
            }
            return Buff;
        }

    }
}
