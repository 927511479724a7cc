/*
 * Measures, intersects and hit-tests the figures held in a ClsFigList, an ArrayList whose entries
 * are dispatched by comparing each entry's runtime type name with the ClsFigType name strings, so
 * only an exact type match is handled. GetMaxMin folds every measurable figure into one ClsMaxMin
 * box and recurses into nested lists. The crossing methods pair figures by index, or against a
 * given line, and test candidate points with chkOnline before keeping them. The search and area
 * methods test one entry through a bit mask of figure kinds. The list-level wrappers collect hits,
 * narrow them to the nearest with getNearFig2 and, in Search1, SearchEdgeLink and the area
 * overload, redraw figures through ClsFigA.Draw.
 */
namespace TalvaTia.FigList
{
    using System.Collections;
    using System.Drawing;

    using TalvaTia.Chinretsu;
    using TalvaTia.Dim;
    using TalvaTia.Electric;
    using TalvaTia.Fig;
    using TalvaTia.NC;
    using TalvaTia.ClsNC.WjFlow;
    using TalvaTia.SET;

    public partial class ClsFigList : ArrayList
    {
        /// <summary>
        /// Returns the combined box of the whole list. The figure count from the private overload
        /// is discarded, so for a list with no measurable figure the caller receives the ClsMaxMin
        /// exactly as its constructor left it.
        /// </summary>
        public ClsMaxMin GetMaxMin()
        {
            int found;
            return GetMaxMin(out found);
        }

        /// <summary>
        /// Walks every entry once and keeps one running box, mx. The counter cf is raised only
        /// while it is 0, so the first contributing figure seeds mx through Set and every later one
        /// is folded in with ChkMaxMin. As a result, found always ends as 0 or 1 and only tells
        /// whether any figure contributed, not how many did.
        /// </summary>
        private ClsMaxMin GetMaxMin(out int found)
        {
            ArrayList trace = new ArrayList();
            ClsMaxMin mx = new ClsMaxMin();
            int cf = 0;
            for (int ii = 0; ii < this.Count; ii++)
            {
                object objA;
                objA = new object();
                objA = this[ii];
                switch (ii)
                {
                    case 10300:
                    case 10400:
                    case 10500:
                    case 10600:
                    case 10700:
                        string st = ii.ToString("0000000") + mx.Max.toString() + mx.Min.toString();
                        trace.Add(st);
                        break;
                    default:
                        break;
                }
                // Null entries are skipped. Every check below compares exact runtime type names,
                // so at most one branch applies to any entry.
                if (objA == null)
                {
                    continue;
                }
                // A line contributes the box from its own GetMaxMin, and only when that box is
                // non-null. Its Em.Del value is not consulted.
                if (objA.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine line = new ClsLine();
                    line = (ClsLine)objA;
                    ClsMaxMin mmLine = line.GetMaxMin();
                    if (mmLine != null)
                    {
                        if (cf == 0)
                        {
                            mx.Set(mmLine);
                            cf += 1;
                        }
                        mx.ChkMaxMin(mmLine);
                    }
                }
                // Points, squares and dimensions count only when Em.Del is 0. A point adds its
                // single Sp.
                if (objA.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint pt = (ClsPoint)objA;
                    if (pt.Em.Del == 0)
                    {
                        if (cf == 0)
                        {
                            mx.Set(pt.Sp);
                            cf += 1;
                        }
                        mx.ChkMaxMin(pt.Sp);
                    }
                }
                // A square is seeded from Sp, and then both corners, Sp and Ep, are folded in.
                if (objA.GetType().ToString() == ClsFigType.strClsSquare)
                {
                    ClsSquare sq = new ClsSquare();
                    sq = (ClsSquare)objA;
                    if (sq.Em.Del == 0)
                    {
                        if (cf == 0)
                        {
                            mx.Set(sq.Sp);
                            cf += 1;
                        }
                        mx.ChkMaxMin(sq.Sp);
                        mx.ChkMaxMin(sq.Ep);
                    }
                }
                // Arcs, and nodes through their Arc, supply a box computed by the figure itself.
                // The figure is skipped when that box is null.
                if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc arc = new ClsArc();
                    arc = (ClsArc)objA;
                    ClsMaxMin mmArc = new ClsMaxMin();
                    mmArc = arc.GetMaxMin();
                    if (mmArc != null)
                    {
                        if (cf == 0)
                        {
                            mx.Set(mmArc);
                            cf += 1;
                        }
                        mx.ChkMaxMin(mmArc);
                    }
                }
                if (objA.GetType().ToString() == ClsFigType.strClsNode)
                {
                    ClsNode node = new ClsNode();
                    node = (ClsNode)objA;
                    ClsMaxMin mmNode = node.Arc.GetMaxMin();
                    if (mmNode != null)
                    {
                        if (cf == 0)
                        {
                            mx.Set(mmNode);
                            cf += 1;
                        }
                        mx.ChkMaxMin(mmNode);
                    }
                }
                // A dimension's extent spans its three stored points: Sp, Ep and Op.
                if (objA.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension dim = new ClsDimension();
                    dim = (ClsDimension)objA;
                    if (dim.Em.Del == 0)
                    {
                        if (cf == 0)
                        {
                            mx.Set(dim.Sp);
                            cf += 1;
                        }
                        mx.ChkMaxMin(dim.Sp);
                        mx.ChkMaxMin(dim.Ep);
                        mx.ChkMaxMin(dim.Op);
                    }
                }
                // mmTana is computed before the Em.Del test. When this is the first contributor it
                // seeds mx directly. Otherwise its Min and Max corners are folded in as two
                // separate points rather than as one box.
                if (objA.GetType().ToString() == ClsFigType.strClsTana)
                {
                    ClsChinretsu tana = new ClsChinretsu();
                    tana = (ClsChinretsu)objA;
                    ClsMaxMin mmTana = tana.GetMaxMin();
                    if (tana.Em.Del == 0)
                    {
                        if (cf == 0)
                        {
                            mx.Set(mmTana);
                            cf += 1;
                        }
                        else
                        {
                            mx.ChkMaxMin(mmTana.Min);
                            mx.ChkMaxMin(mmTana.Max);
                        }
                    }
                }
                // A nested figure list is measured recursively, and its box counts only when the
                // sub-list found a figure with an extent.
                if (objA.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList subList;
                    subList = (ClsFigList)objA;
                    int subFound;
                    ClsMaxMin mmSub = subList.GetMaxMin(out subFound);
                    if (subFound > 0)
                    {
                        if (cf == 0)
                        {
                            mx.Set(mmSub);
                            cf += 1;
                        }
                        // A sub-list's box is then treated exactly like a single figure's box: it
                        // either seeds mx or widens it through ChkMaxMin.
                        mx.ChkMaxMin(mmSub);
                    }
                }
            }
            found = cf;
            return mx;
        }

        /// <summary>
        /// Collects every point where figure jj crosses another figure in the list. Each pair goes
        /// through getCrossPoint, which yields up to two candidates (Cps.cf of 1 or 2). A candidate
        /// is kept only if chkPointOnLine finds it on both figures within ClsCrossPoints.EPSS. The
        /// loop counter here is named cf and is separate from Cps.cf. No duplicate test is made, so
        /// a spot where several figures meet is added once per crossing pair.
        /// </summary>
        public ArrayList getVectorCrossPoint(int jj)
        {
            int cf = 0;
            int f2 = 0;
            ClsCrossPoints Cps = new ClsCrossPoints();
            ArrayList pts = new ArrayList();
            for (cf = 0; cf < this.Count; cf++)
            {
                // Skipping jj keeps the figure from being paired with itself; getCrossPoint would
                // return no points for equal indices anyway.
                if (cf == jj) continue;
                Cps = getCrossPoint(jj, cf);
                if (Cps.cf > 0)
                {
                    f2 = chkPointOnLine(jj, cf, Cps.pa);
                    if (f2 > 0) pts.Add(Cps.pa);
                    // pb carries a point only when two crossings were found.
                    if (Cps.cf > 1)
                    {
                        f2 = chkPointOnLine(jj, cf, Cps.pb);
                        if (f2 > 0) pts.Add(Cps.pb);
                    }
                }
            }
            return pts;
        }

        /// <summary>
        /// Intersects objA with every entry through ClsFigA.GetCrossPointOnLine. All returned
        /// points are kept with no further on-figure test in this method. If objA is itself an
        /// element of this list, it is paired with itself as well.
        /// </summary>
        public ArrayList getVectorCrossPoint(object objA)
        {
            ClsCrossPoints Cps = new ClsCrossPoints();
            ArrayList pts = new ArrayList();
            foreach (object objB in this)
            {
                Cps = ClsFigA.GetCrossPointOnLine(objA, objB);
                if (Cps.cf > 0)
                {
                    pts.Add(Cps.pa);
                    if (Cps.cf > 1)
                    {
                        pts.Add(Cps.pb);
                    }
                }
            }
            return pts;
        }

        /// <summary>
        /// Builds a segment from the crossings of Line with the list's lines and arcs. LL counts
        /// captured points: the first crossing becomes Line2.Sp, the second becomes Line2.Ep, and
        /// each later one goes through Line2.GetLongerLine. Example: crossings found at x = 5, then
        /// 2, then 9 set Sp to 5 and Ep to 2, and the point at 9 is then handed to GetLongerLine.
        /// Returns null when fewer than two crossings exist. Entries must be non-null here, and
        /// Em.Del is not checked.
        /// </summary>
        public ClsLine getCrossPoint(ClsLine Line)
        {
            int LL = 0;
            ClsLine Line2 = new ClsLine();
            int ii = 0;
            for (ii = 0; ii < this.Count; ii++)
            {
                object objA;
                objA = this[ii];
                ClsCrossPoints Cps = new ClsCrossPoints();
                if (objA.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine La = (ClsLine)objA;
                    // Only the list line La is tested for containing the crossing; Line itself is
                    // not checked for it here.
                    Cps = La.crsll(Line);
                    if (Cps.cf > 0)
                    {
                        // A crossing outside La's extent is discarded by setting cf to 0, which
                        // makes the recording steps below add nothing.
                        if (La.chkOnline(Cps.pa) == 0) Cps.cf = 0;
                    }
                }
                if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc Ar = (ClsArc)objA;
                    Cps = Ar.crsrl(Line);
                    // pb is tested first so that, if pa then fails, cf has already reached its
                    // final count. Trace: cf = 2 with pb on the arc and pa off gives cf 2 → 1, and
                    // pa takes pb's value. Both off gives cf 0. pb off and pa on gives cf 1 and
                    // keeps pa. After this block, cf == 1 means pa holds the valid point.
                    if (Cps.cf > 1)
                    {
                        if (Ar.chkOnline(Cps.pb) == 0) Cps.cf--;
                    }
                    if (Cps.cf > 0)
                    {
                        if (Ar.chkOnline(Cps.pa) == 0)
                        {
                            Cps.cf--;
                            if (Cps.cf == 1)
                            {
                                Cps.pa.Set(Cps.pb);
                            }
                        }
                    }
                }
                // pa is recorded whenever one or two crossings remain; any other cf value adds
                // nothing.
                if (Cps.cf == 1 || Cps.cf == 2)
                {
                    if (LL == 0) Line2.Sp.Set(Cps.pa);
                    if (LL == 1) Line2.Ep.Set(Cps.pa);
                    LL++;
                }
                // Once more than two points exist, Line2 is replaced by GetLongerLine for the new
                // point. LL is held at 2 so that every further point takes this same path.
                if (LL > 2)
                {
                    Line2 = Line2.GetLongerLine(Cps.pa);
                    LL = 2;
                }
                // The second crossing of an arc is recorded the same way, after pa.
                if (Cps.cf == 2)
                {
                    if (LL == 0) Line2.Sp.Set(Cps.pb);
                    if (LL == 1) Line2.Ep.Set(Cps.pb);
                    LL++;
                }
                if (LL > 2)
                {
                    Line2 = Line2.GetLongerLine(Cps.pb);
                    LL = 2;
                }
            }
            if (LL == 2) return Line2;
            else return null;
        }

        /// <summary>
        /// Returns the crossings of figures ii and jj for line–line, line–arc, arc–line and arc–arc
        /// pairs, calling crsll, crslr, crsrl or crsrr accordingly. The freshly constructed
        /// ClsCrossPoints is returned unchanged in these cases: any other type pair, equal indices,
        /// an index at or beyond Count, or a figure jj whose Em.Del is not 0. Only jj's Em.Del is
        /// consulted. Indices are not checked against negatives, so callers pass values from 0
        /// upward.
        /// </summary>
        public ClsCrossPoints getCrossPoint(int ii, int jj)
        {
            ClsCrossPoints Cps = new ClsCrossPoints();
            int f = this.Count;
            if (ii < f)
            {
                if (jj < f)
                {
                    if (ii != jj)
                    {
                        object objA = new object();
                        objA = this[ii];
                        object objB = new object();
                        objB = this[jj];
                        if (objA.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine La = new ClsLine();
                            La = (ClsLine)objA;
                            if (objB.GetType().ToString() == ClsFigType.strClsLine)
                            {
                                ClsLine Lb = new ClsLine();
                                Lb = (ClsLine)objB;
                                if (Lb.Em.Del == 0) Cps = La.crsll(Lb);
                            }
                            if (objB.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc ar = new ClsArc();
                                ar = (ClsArc)objB;
                                if (ar.Em.Del == 0) Cps = La.crslr(ar);
                            }
                        }
                        if (objA.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc Ara = new ClsArc();
                            Ara = (ClsArc)objA;
                            if (objB.GetType().ToString() == ClsFigType.strClsLine)
                            {
                                ClsLine l2 = new ClsLine();
                                l2 = (ClsLine)objB;
                                if (l2.Em.Del == 0) Cps = Ara.crsrl(l2);
                            }
                            if (objB.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc ar2 = new ClsArc();
                                ar2 = (ClsArc)objB;
                                if (ar2.Em.Del == 0) Cps = Ara.crsrr(ar2);
                            }
                        }
                    }
                }
            }
            return Cps;
        }

        /// <summary>
        /// First gets figure ii's chkOnline result for pp. If that is positive and figure jj is a
        /// line or an arc, the result is replaced with jj's, so a positive return then means pp
        /// lies on both figures. If jj is some other type, ii's result stands alone. If ii is
        /// neither a line nor an arc, or ii equals jj, 0 is returned.
        /// </summary>
        public int chkPointOnLine(int ii, int jj, ClsXYZ pp)
        {
            ClsCrossPoints Cps = new ClsCrossPoints();
            int SS = 0;
            if (ii != jj)
            {
                object objA = new object();
                objA = this[ii];
                object objB = new object();
                objB = this[jj];
                if (objA.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine La = new ClsLine();
                    La = (ClsLine)objA;
                    // Both figures are tested with the same tolerance, ClsCrossPoints.EPSS.
                    SS = La.chkOnline(pp, ClsCrossPoints.EPSS);
                    if (SS > 0)
                    {
                        if (objB.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine l2 = new ClsLine();
                            l2 = (ClsLine)objB;
                            SS = l2.chkOnline(pp, ClsCrossPoints.EPSS);
                        }
                        if (objB.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc ar2 = new ClsArc();
                            ar2 = (ClsArc)objB;
                            SS = ar2.chkOnline(pp, ClsCrossPoints.EPSS);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc Ara = new ClsArc();
                    Ara = (ClsArc)objA;
                    SS = Ara.chkOnline(pp, ClsCrossPoints.EPSS);
                    if (SS > 0)
                    {
                        if (objB.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine l2 = new ClsLine();
                            l2 = (ClsLine)objB;
                            SS = l2.chkOnline(pp, ClsCrossPoints.EPSS);
                        }
                        if (objB.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc ar2 = new ClsArc();
                            ar2 = (ClsArc)objB;
                            SS = ar2.chkOnline(pp, ClsCrossPoints.EPSS);
                        }
                    }
                }
            }
            return SS;
        }

        /// <summary>
        /// Hit-tests entry ii against pp with radius rr and returns the figure's own search result;
        /// callers count it as a hit only when it equals 1. Chk is a bit mask: 1 for points, 2 for
        /// lines, 4 for arcs, 8 for ClsNcData, SRCH_TEXT for both text types, SRCH_DIM for
        /// dimensions and SRCH_LEED for ClsLeed. Example: Chk = 6 tests only lines and arcs. A null
        /// entry, or a kind whose bit is clear, returns 0. Em.Del is not checked here.
        /// </summary>
        public int search(int Chk, int ii, ClsXYZ pp, double rr)
        {
            int ss;
            ss = 0;

            object objA;
            objA = new object();
            objA = this[ii];
            if (objA == null) return ss;
            if (objA.GetType().ToString() == ClsFigType.strClsPoint)
            {
                if ((Chk & 1) > 0)
                {
                    ClsPoint Point;
                    Point = (ClsPoint)objA;
                    ss = Point.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsLine)
            {
                if ((Chk & 2) > 0)
                {
                    ClsLine Line;
                    Line = (ClsLine)objA;
                    ss = Line.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsArc)
            {
                if ((Chk & 4) > 0)
                {
                    ClsArc Arc;
                    Arc = (ClsArc)objA;
                    ss = Arc.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsNcData)
            {
                if ((Chk & 8) > 0)
                {
                    ClsNcData Ncd;
                    Ncd = (ClsNcData)objA;
                    ss = Ncd.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsText)
            {
                if ((Chk & FigList.ClsFigList.SRCH_TEXT) > 0)
                {
                    ClsText cText;
                    cText = (ClsText)objA;
                    ss = cText.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsText2)
            {
                if ((Chk & FigList.ClsFigList.SRCH_TEXT) > 0)
                {
                    ClsText2 cText2;
                    cText2 = (ClsText2)objA;
                    ss = cText2.search(pp, rr);
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsDim)
            {
                if ((Chk & FigList.ClsFigList.SRCH_DIM) > 0)
                {
                    ClsDimension cDim;
                    cDim = (ClsDimension)objA;
                    ss = cDim.search(pp, rr);
                }
            }
            // ClsChinretsu entries are searched whatever the mask holds.
            if (objA.GetType().ToString() == ClsFigType.strClsTana)
            {
                ClsChinretsu Tana;
                Tana = (ClsChinretsu)objA;
                ss = Tana.search(pp, rr);
            }
            if (objA.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                if ((Chk & FigList.ClsFigList.SRCH_LEED) > 0)
                {
                    ClsLeed cCWL;
                    cCWL = (ClsLeed)objA;
                    ss = cCWL.search(pp, rr);
                }
            }
            return ss;
        }

        /// <summary>
        /// Hit-tests entries from last to first, so found lists later entries first. With two or
        /// more hits, getNearFig2 picks one index and the list is cut down to that entry. If
        /// getNearFig2 returns a negative index, all hits are returned.
        /// </summary>
        public ClsFigList SearchNearestFig(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int SrcChk, ClsXYZ pp, double ll)
        {
            int ii = 0;
            int ss = 0;
            ClsFigList found = new ClsFigList();
            for (ii = this.Count - 1; ii >= 0; ii--)
            {
                object objA = new object();
                objA = this[ii];
                ss = search(SrcChk, ii, pp, ll);
                // Only a search result of exactly 1 counts as a hit.
                if (ss == 1)
                {
                    found.Add(objA);
                }
            }
            if (found.Count > 1)
            {
                // getNearFig2 runs on the collected hits, so mg indexes into found, not into this
                // list.
                int mg = found.getNearFig2(pp);
                if (mg >= 0)
                {
                    object objA = new object();
                    objA = found[mg];
                    found.Clear();
                    found.Add(objA);
                }
            }
            return found;
        }

        /// <summary>
        /// Returns at most one figure. A single hit is taken as index 0 without calling
        /// getNearFig2. With several hits, getNearFig2 chooses, and a negative choice leaves the
        /// result empty, unlike the overload above, which keeps all hits in that case.
        /// </summary>
        public ClsFigList SearchNearestFig(int SrcChk, ClsXYZ pp, double ll)
        {
            int ii = 0;
            int ss = 0;
            ClsFigList found = new ClsFigList();
            for (ii = this.Count - 1; ii >= 0; ii--)
            {
                object objA = new object();
                objA = this[ii];
                ss = search(SrcChk, ii, pp, ll);
                if (ss == 1)
                {
                    found.Add(objA);
                }
            }
            ClsFigList nearest;
            nearest = new ClsFigList();
            if (found.Count > 0)
            {
                int mg = 0;
                if (found.Count > 1)
                {
                    mg = found.getNearFig2(pp);
                }
                if (mg >= 0)
                {
                    object objA = new object();
                    objA = found[mg];
                    nearest.Add(objA);
                }
            }
            return nearest;
        }

        /// <summary>
        /// Returns arcs whose Em.ChkDel is false and whose centre Cp lies within rr of pp by
        /// Distance3D. Only Cp and rr are used, so the test covers the whole circle. Example: Cp at
        /// (0, 0, 0), rr = 10 and pp = (6, 8, 0) give a distance of 10, and the arc is included.
        /// </summary>
        public ClsFigList SearchArc(ClsXYZ pp)
        {
            ClsFigList found = new ClsFigList();
            foreach (object objA in this)
            {
                if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc ar = (ClsArc)objA;
                    if (!ar.Em.ChkDel())
                    {
                        double Dist = ar.Cp.Distance3D(pp);
                        if (Dist <= ar.rr)
                        {
                            found.Add(ar);
                        }
                    }
                }
            }
            return found;
        }

        /// <summary>
        /// Hit-tests from last to first and redraws each entry through ClsFigA.Draw, passing -1 as
        /// the final argument for hits and 0 otherwise. When anything is hit, getNearFig2 picks one
        /// figure. Every hit is then redrawn with 0, and the chosen figure is drawn last with -1.
        /// The returned list holds only that figure.
        /// </summary>
        public ClsFigList Search1(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int SrcChk, ClsXYZ pp, double ll)
        {
            int ii = 0;
            int ss = 0;
            object objA = new object();
            ClsFigList found = new ClsFigList();
            for (ii = this.Count - 1; ii >= 0; ii--)
            {
                objA = this[ii];
                ss = search(SrcChk, ii, pp, ll);
                if (ss == 1)
                {
                    found.Add(objA);
                    ClsFigA.Draw(0, objA, Gp, Csd, CLayer, -1);
                }
                else
                {
                    ClsFigA.Draw(0, objA, Gp, Csd, CLayer, 0);
                }
            }
            if (found.Count > 0)
            {
                int mg = found.getNearFig2(pp);
                if (mg >= 0)
                {
                    objA = found[mg];
                }
                foreach (object objB in found)
                {
                    ClsFigA.Draw(0, objB, Gp, Csd, CLayer, 0);
                }
                // The chosen figure is drawn after the loop above so that its -1 drawing comes
                // after the 0 redraw of every hit.
                ClsFigA.Draw(0, objA, Gp, Csd, CLayer, -1);
                found.Clear();
                found.Add(objA);
            }
            return found;
        }

        /// <summary>
        /// Performs the same hit-test, redraw and nearest pick as Search1, then hands the single
        /// chosen figure to GetSearchEdgeFig and returns its result. With no hit, an empty list is
        /// returned and GetSearchEdgeFig is not called.
        /// </summary>
        public ClsFigList SearchEdgeLink(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int SrcChk, ClsXYZ pp, double ll)
        {
            int ii;
            int ss;
            object objA;
            ClsFigList hits;
            objA = new object();
            hits = new ClsFigList();
            for (ii = this.Count - 1; ii >= 0; ii--)
            {
                objA = this[ii];
                ss = search(SrcChk, ii, pp, ll);
                if (ss == 1)
                {
                    hits.Add(objA);
                    ClsFigA.Draw(0, objA, Gp, Csd, CLayer, -1);
                }
                else
                {
                    ClsFigA.Draw(0, objA, Gp, Csd, CLayer, 0);
                }
            }
            if (hits.Count > 0)
            {
                int mg = hits.getNearFig2(pp);
                if (mg >= 0)
                {
                    objA = hits[mg];
                }
                foreach (object objB in hits)
                {
                    ClsFigA.Draw(0, objB, Gp, Csd, CLayer, 0);
                }
                ClsFigA.Draw(0, objA, Gp, Csd, CLayer, -1);
                hits.Clear();
                hits.Add(objA);
            }
            ClsFigList edges;
            edges = new ClsFigList();
            if (hits.Count > 0)
            {
                edges = GetSearchEdgeFig(hits);
            }
            return edges;
        }

        /// <summary>
        /// Edge variant of search for entry ii, used only when the figure's Em.ChkDel is false.
        /// Points use their own search with radius rr. Lines, ClsNcData and ClsLeed use searchEdge
        /// with the fixed tolerance ClsCrossPoints.EPSS, so rr affects points only. Mask bits 1, 2,
        /// 8 and SRCH_LEED select those kinds. Arcs, texts, dimensions and ClsChinretsu entries
        /// return 0.
        /// </summary>
        public int searchEdge(int Chk, int ii, ClsXYZ pp, double rr)
        {
            int ss;
            ss = 0;

            object objA;
            objA = new object();
            objA = this[ii];
            if (objA == null) return ss;

            if (objA.GetType().ToString() == ClsFigType.strClsPoint)
            {
                if ((Chk & 1) > 0)
                {
                    ClsPoint Point;
                    Point = (ClsPoint)objA;
                    if (!Point.Em.ChkDel())
                    {
                        ss = Point.search(pp, rr);
                    }
                }
            }
            if (objA.GetType().ToString() == ClsFigType.strClsLine)
            {
                if ((Chk & 2) > 0)
                {
                    ClsLine Line;
                    Line = (ClsLine)objA;
                    if (!Line.Em.ChkDel())
                    {
                        ss = Line.searchEdge(pp, ClsCrossPoints.EPSS);
                    }
                }
            }
            // Arcs are excluded before the ClsNcData and ClsLeed checks.
            if (objA.GetType().ToString() != ClsFigType.strClsArc)
            {
                if (objA.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    if ((Chk & 8) > 0)
                    {
                        ClsNcData Ncd;
                        Ncd = (ClsNcData)objA;
                        if (!Ncd.Em.ChkDel())
                        {
                            ss = Ncd.searchEdge(pp, ClsCrossPoints.EPSS);
                        }
                    }
                }

                if (objA.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    if ((Chk & FigList.ClsFigList.SRCH_LEED) > 0)
                    {
                        ClsLeed cWL;
                        cWL = (ClsLeed)objA;
                        if (!cWL.Em.ChkDel())
                        {
                            ss = cWL.searchEdge(pp, ClsCrossPoints.EPSS);
                        }
                    }
                }
            }
            return ss;
        }

        /// <summary>
        /// Tests whether entry ii lies in the area given by sp and ep, using the same mask bits as
        /// search, and returns the figure's chkInArea result. ClsChinretsu is tested whatever the
        /// mask holds. Dimensions and kinds not listed return 0. The else-if chain stops at the
        /// first matching type name, and the entry must be non-null.
        /// </summary>
        public int chkInArea(int ii, ClsXYZ sp, ClsXYZ ep, int SrcChk)
        {
            int ss;
            ss = 0;

            object objA;
            objA = new object();
            objA = this[ii];
            if (objA.GetType().ToString() == ClsFigType.strClsPoint)
            {
                if ((SrcChk & 1) > 0)
                {
                    ClsPoint Point;
                    Point = (ClsPoint)objA;
                    ss = Point.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsLine)
            {
                if ((SrcChk & 2) > 0)
                {
                    ClsLine Line;
                    Line = (ClsLine)objA;
                    ss = Line.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsArc)
            {
                if ((SrcChk & 4) > 0)
                {
                    ClsArc Arc;
                    Arc = (ClsArc)objA;
                    ss = Arc.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsText)
            {
                if ((SrcChk & ClsFigList.SRCH_TEXT) > 0)
                {
                    ClsText cText;
                    cText = (ClsText)objA;
                    ss = cText.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsText2)
            {
                if ((SrcChk & ClsFigList.SRCH_TEXT) > 0)
                {
                    ClsText2 cText;
                    cText = (ClsText2)objA;
                    ss = cText.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsNcData)
            {
                if ((SrcChk & 8) > 0)
                {
                    ClsNcData nd;
                    nd = (ClsNcData)objA;
                    ss = nd.chkInArea(sp, ep);
                }
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsTana)
            {
                ClsChinretsu cc;
                cc = (ClsChinretsu)objA;
                ss = cc.chkInArea(sp, ep);
            }
            else if (objA.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                if ((SrcChk & ClsFigList.SRCH_LEED) > 0)
                {
                    ClsLeed cWL;
                    cWL = (ClsLeed)objA;
                    ss = cWL.chkInArea(sp, ep);
                }
            }
            return ss;
        }

        /// <summary>
        /// Area selection over the whole list in forward order. An entry is tested only if its
        /// kind's mask bit is set and CLayer.ChkLayer accepts its Em.Layer; ClsChinretsu needs only
        /// the layer check. Each entry with a nonzero result is drawn through ClsFigA.Draw with -1
        /// and added to the returned list, so the result keeps list order. Unlike the index
        /// overload, this one also handles dimensions, under SRCH_DIM.
        /// </summary>
        public ClsFigList chkInArea(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, ClsXYZ ep, int SrcChk)
        {
            int ss;

            ClsFigList found;
            found = new ClsFigList();
            foreach (object objA in this)
            {
                // ss is reset for each entry so that a filtered-out kind counts as 0 instead of
                // carrying over the previous entry's result.
                ss = 0;
                if (objA.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    if ((SrcChk & 1) > 0)
                    {
                        ClsPoint pt;
                        pt = (ClsPoint)objA;
                        if (CLayer.ChkLayer(pt.Em.Layer))
                        {
                            ss = pt.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsLine)
                {
                    if ((SrcChk & 2) > 0)
                    {
                        ClsLine Line;
                        Line = (ClsLine)objA;
                        if (CLayer.ChkLayer(Line.Em.Layer))
                        {
                            ss = Line.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    if ((SrcChk & 4) > 0)
                    {
                        ClsArc Arc;
                        Arc = (ClsArc)objA;
                        if (CLayer.ChkLayer(Arc.Em.Layer))
                        {
                            ss = Arc.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsText)
                {
                    if ((SrcChk & SRCH_TEXT) > 0)
                    {
                        ClsText tx;
                        tx = (ClsText)objA;
                        if (CLayer.ChkLayer(tx.Em.Layer))
                        {
                            ss = tx.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsText2)
                {
                    if ((SrcChk & SRCH_TEXT) > 0)
                    {
                        ClsText2 tx;
                        tx = (ClsText2)objA;
                        if (CLayer.ChkLayer(tx.Em.Layer))
                        {
                            ss = tx.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    if ((SrcChk & 8) > 0)
                    {
                        ClsNcData nd;
                        nd = (ClsNcData)objA;
                        if (CLayer.ChkLayer(nd.Em.Layer))
                        {
                            ss = nd.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsTana)
                {
                    ClsChinretsu cc;
                    cc = (ClsChinretsu)objA;
                    if (CLayer.ChkLayer(cc.Em.Layer))
                    {
                        ss = cc.chkInArea(sp, ep);
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsDim)
                {
                    if ((SrcChk & FigList.ClsFigList.SRCH_DIM) > 0)
                    {
                        ClsDimension px;
                        px = (ClsDimension)objA;
                        if (CLayer.ChkLayer(px.Em.Layer))
                        {
                            ss = px.chkInArea(sp, ep);
                        }
                    }
                }
                else if (objA.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    if ((SrcChk & FigList.ClsFigList.SRCH_LEED) > 0)
                    {
                        ClsLeed pc;
                        pc = (ClsLeed)objA;
                        if (CLayer.ChkLayer(pc.Em.Layer))
                        {
                            ss = pc.chkInArea(sp, ep);
                        }
                    }
                }
                // Any nonzero chkInArea result counts as inside, not only a result of 1.
                if (ss == 0)
                {
                    continue;
                }
                ClsFigA.Draw(0, objA, Gp, Csd, CLayer, -1);
                found.Add(objA);
            }
            return found;
        }
    }
}
