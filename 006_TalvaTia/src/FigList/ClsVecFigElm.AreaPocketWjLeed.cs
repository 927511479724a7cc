/*
 * Handles interactive picking on the drawing: each method searches vecFigElm for figures near the
 * picked point pp, draws a preview through Graphics, and commits its result only when cf > 0.
 * figArea works across two calls: a picking call (fieldNo < 3) holds one figure in vecHoj, and a
 * later call computes an area from it. figPocket and figSrch build one ClsNcData move from sp
 * toward a picked line or arc, keep it in vecDrF, and on commit return the output of NcTmpOut.
 * figWjLeedArc and figWjLeedLine create a pair of ClsLeed objects tied to a picked edge, and
 * figWjOrdOut chains start leeds, edges and end leeds into an ordered list. vecDrF, vecHoj and
 * vecCsl are shared between calls, so what one call leaves there is what a later call reads or
 * draws.
 */
using System;
using System.Collections;
using System.Drawing;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.ClsNC.WjFlow;
using TalvaTia.SET;
namespace TalvaTia.FigList
{
    public partial class ClsVecFigElm
    {
        /************************************************/
        /* 領域基準線作成                               */
        /************************************************/
        public void figArea(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                int fieldNo, ClsXYZ pp, double pit, int cf)
        {
            int i = 0;
            int j = 0;
            // The value 6 is passed unchanged to wL2.search for every figure; getL(Csd) supplies
            // l, which goes to the same call together with pp.
            int type = 6;
            ClsFigList wL2 = vecFigElm.getSrchFigLC();
            double l = getL(Csd);
            int blok = 0;
            // fieldNo 0 to 2 is the picking step and empties vecDrF and vecHoj first; fieldNo 3 or
            // more keeps them, so the area step can read the figure the picking step held.
            if (fieldNo < 3) { blok = 0; vecDrF.Clear(); vecHoj.Clear(); }
            else blok = 1;
            if (blok == 0)
            {
                int LL2 = wL2.Count;
                // Walks the list from last index to first and draws every figure, using mode -1
                // where search returns a positive value and 0 otherwise. With cf > 0 each match
                // replaces the held figure, so after several matches at indices 5 and 2, vecHoj
                // ends holding the figure at index 2.
                for (i = LL2 - 1; i >= 0; i--)
                {
                    Object fw = new Object();
                    fw = wL2[i];
                    j = wL2.search(type, i, pp, l);
                    if (0 < j)
                    {
                        if (cf > 0)
                        {
                            // Clearing before Add keeps at most one figure in vecHoj.
                            vecHoj.Clear();
                            vecHoj.Add(fw);
                        }
                        ClsFigA.Draw(0, fw, Gp, Csd, CLayer, -1);
                    }
                    else
                        ClsFigA.Draw(0, fw, Gp, Csd, CLayer, 0);
                }
            }
            else
            {
                // The area step depends on a figure held by an earlier picking call; when vecHoj
                // is empty no area is computed.
                if (vecHoj.Count > 0)
                {
                    // The held figure selects a sub-list wL3, and the max and min bounds of that
                    // sub-list, together with pit, are passed to GetArea on the full list.
                    ClsFigList wL3 = wL2.GetFigList(vecHoj[0]);
                    ClsMaxMin mM = wL3.GetMaxMin();
                    double AA = wL2.GetArea(pit, mM.Max, mM.Min);
                }
                // Committing empties both vectors, so the next picking call starts fresh and the
                // Draw below shows nothing.
                if (cf > 0)
                {
                    vecDrF.Clear();
                    vecHoj.Clear();
                }
            }
            // Runs after either branch and redraws whatever vecHoj still holds, with mode -1.
            vecHoj.Draw(Gp, Csd, CLayer, -1);
        }
        /************************************************/
        /* ポケットモード                               */
        /************************************************/
        public ArrayList figPocket(Graphics Gp, ClsSetData Csd,
                ClsLayer CLayer, ClsNcEnv NcEnv,
                ClsXYZ sp, ClsXYZ pp, ClsXYZ pd, int cf)
        {
            double l = getL(Csd);
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsFigList wkL = new ClsFigList();
            //
            wkL = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            ClsFigList wkL2 = new ClsFigList();
            wkL2 = vecFigElm.GetNcDataFigList();
            ClsFigList wkL3 = new ClsFigList();
            Object drF = new Object();
            //
            if (wkL.Count > 0)
            {
                ClsXYZ p1 = new ClsXYZ();
                ClsXYZ p2 = new ClsXYZ();
                // Each line or arc in wkL overwrites p1 and p2. When several are found, the last
                // one in list order decides the move, and figures of any other type are skipped.
                foreach (object of in wkL)
                {
                    if (of.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ln = new ClsLine();
                        // The cast makes ln refer to the figure object held in wkL itself.
                        ln = (ClsLine)of;
                        // p1 is the point that getVerticalPoint returns for sp on the line; p2 is
                        // a direction point from sp and p1, taken to the left when NcDef.Offset is
                        // 1 and to the right for any other value.
                        p1 = ln.getVerticalPoint(sp);
                        if (NcEnv.NcDef.Offset == 1)
                            p2 = ln.getDirectionPLeft(sp, p1);
                        else
                            p2 = ln.getDirectionPRight(sp, p1);
                        // Only when pd lies more than EPSS from pp is p2 replaced by an end of the
                        // figure: Ep when whichNearEdge(pd) is positive, Sp otherwise.
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int kk = ln.whichNearEdge(pd);
                            pd = p2;
                            p2 = ln.Sp;
                            if (kk > 0) p2 = ln.Ep;
                        }
                        drF = ln;
                        continue;
                    }
                    if (of.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc ar = new ClsArc();
                        ar.Set((ClsArc)of);
                        // A full circle is replaced by the result of DivideArc(pp), and the
                        // projection and direction below are computed on that result.
                        if (ar.IsCircle()) ar = ar.DivideArc(pp);
                        p1 = ar.getVerticalPoint3(sp, pp);
                        if (NcEnv.NcDef.Offset == 1)
                            p2 = ar.getDirectionPLeft(sp, p1);
                        else
                            p2 = ar.getDirectionPRight(sp, p1);
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int kk = ar.whichNearEdge(pd);
                            pd = p2;
                            p2 = ar.Sp;
                            if (kk > 0) p2 = ar.Ep;
                        }
                        drF = ar;
                        continue;
                    }
                }
                //
                ClsNcData ns = new ClsNcData();
                ns.NcDef.Set(NcEnv.NcDef);
                ns.setPoint(sp, p1, p2);
                ns.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE, ClsColor.BackWidth);
                vecDrF.Clear();
                vecDrF.Add(ns);
            }
            //
            ArrayList NcData = new ArrayList();
            // On commit the first entry of vecDrF is used even when this call found nothing, so a
            // preview left by an earlier call can be committed.
            if (cf > 0)
            {
                if (vecDrF.Count > 0)
                {
                    Object ds = new Object();
                    ds = vecDrF[0];
                    // vecDrF is also filled by the leed methods, so only a ClsNcData entry is
                    // turned into NC output.
                    if (ds.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        ClsNcData dn = (ClsNcData)ds;
                        // NcDef is reloaded from NcEnv and its NcType is set to EDIT_SYM_MOVEP
                        // just before output, so the committed data follows the current
                        // environment.
                        dn.NcDef.Set(NcEnv.NcDef);
                        dn.NcDef.NcType = EDIT_SYM_MOVEP;
                        NcData = dn.NcTmpOut(wkL2, wkL3);
                    }

                }
            }
            // The list is empty unless cf > 0 and vecDrF starts with a ClsNcData entry.
            return NcData;
        }
        /************************************************/
        /* 探り押し 移動方向                           */
        /************************************************/
        public ArrayList figSrch(Graphics Gp, ClsSetData Csd,
                ClsLayer CLayer, ClsNcEnv NcEnv,
                ClsXYZ sp, ClsXYZ pp, ClsXYZ pd, int cf)
        {
            // Follows the same flow as figPocket; only the line case differs, where p1 is the
            // picked point itself instead of a projection from sp.
            double l = getL(Csd);
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsFigList wkL = new ClsFigList();
            //
            wkL = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            ClsFigList wkL2 = new ClsFigList();
            wkL2 = vecFigElm.GetNcDataFigList();
            ClsFigList wkL3 = new ClsFigList();
            Object drF = new Object();
            //
            if (wkL.Count > 0)
            {
                ClsXYZ p1 = new ClsXYZ();
                ClsXYZ p2 = new ClsXYZ();
                foreach (object of in wkL)
                {
                    if (of.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ln = new ClsLine();
                        ln = (ClsLine)of;
                        // The line case writes pp's coordinates into p1 instead of projecting sp
                        // onto the line, so the direction point p2 is taken relative to the picked
                        // point.
                        p1.Set(pp);
                        if (NcEnv.NcDef.Offset == 1)
                            p2 = ln.getDirectionPLeft(sp, p1);
                        else
                            p2 = ln.getDirectionPRight(sp, p1);
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int kk = ln.whichNearEdge(pd);
                            pd = p2;
                            p2 = ln.Sp;
                            if (kk > 0) p2 = ln.Ep;
                        }
                        drF = ln;
                        continue;
                    }
                    if (of.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc ar = new ClsArc();
                        ar.Set((ClsArc)of);
                        // A full circle is handled as in figPocket: it is replaced by the result
                        // of DivideArc(pp) before the projection of sp.
                        if (ar.IsCircle()) ar = ar.DivideArc(pp);
                        p1 = ar.getVerticalPoint3(sp, pp);
                        if (NcEnv.NcDef.Offset == 1)
                            p2 = ar.getDirectionPLeft(sp, p1);
                        else
                            p2 = ar.getDirectionPRight(sp, p1);
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int kk = ar.whichNearEdge(pd);
                            pd = p2;
                            p2 = ar.Sp;
                            if (kk > 0) p2 = ar.Ep;
                        }
                        drF = ar;
                        continue;
                    }
                }
                //
                ClsNcData ns = new ClsNcData();
                ns.NcDef.Set(NcEnv.NcDef);
                ns.setPoint(sp, p1, p2);
                ns.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE, ClsColor.BackWidth);
                vecDrF.Clear();
                vecDrF.Add(ns);
            }
            //
            ArrayList NcData = new ArrayList();
            // The commit path matches figPocket: it uses the first entry of vecDrF and converts it
            // only when that entry is a ClsNcData.
            if (cf > 0)
            {
                if (vecDrF.Count > 0)
                {
                    Object ds = new Object();
                    ds = vecDrF[0];
                    if (ds.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        ClsNcData dn = (ClsNcData)ds;
                        dn.NcDef.Set(NcEnv.NcDef);
                        dn.NcDef.NcType = EDIT_SYM_MOVEP;
                        NcData = dn.NcTmpOut(wkL2, wkL3);
                    }

                }
            }
            return NcData;
        }
        // 誘導線作成(円弧指定）
        public void figWjLeedArc(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp, ClsLeed NcDt, int cf)
        {
            double l = getL(Csd);
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsFigList wkL = new ClsFigList();
            // The leed is tied to whichever line or arc near pp comes last in wkL; when nothing is
            // found, no vector is changed.
            wkL = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            Object cX = new Object();
            if (wkL.Count > 0)
            {
                ClsXYZ p1 = new ClsXYZ();
                ClsXYZ p2 = new ClsXYZ();
                foreach (object of in wkL)
                {
                    if (of.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ln = new ClsLine();
                        // For a line, cX stores the local copy ln, while the arc branch below
                        // stores the found object of itself.
                        ln.Set((ClsLine)of);
                        // p1 is the point on the line nearest pp, and p2 is derived from p1, pp
                        // and the leed setting NcDt.rl.
                        p1 = ln.GetNearPoint(pp);
                        cX = ln;
                        p2 = ln.GetVerticalPont(p1, pp, NcDt.rl);
                        continue;
                    }
                    if (of.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc ar = new ClsArc();
                        ar.Set((ClsArc)of);
                        if (ar.IsCircle()) { };
                        // For an arc, p1 and p2 are derived in the same way as for a line, using
                        // the arc's own nearest and vertical point methods.
                        p1 = ar.GetNearPoint(pp);
                        cX = of;
                        p2 = ar.GetVertcalPoint(p1, pp, NcDt.rl);
                        continue;
                    }
                }
                // vecDrF is emptied before the pair is built, so after a commit no preview
                // remains.
                vecDrF.Clear();
                ClsLeed we = new ClsLeed();
                we.Set(NcDt);
                // Both leeds copy NcDt and share p1, p2 and the edge cX; they differ only in the
                // first SetArc argument, 1 for we and 0 for we2.
                we.SetArc(1, p1, p2);
                we.FigObj = cX;
                ClsLeed we2 = new ClsLeed();
                we2.Set(NcDt);
                we2.SetArc(0, p1, p2);
                we2.FigObj = cX;
                // Commit adds the pair to vecFigElm; otherwise the pair only goes into vecDrF as a
                // preview.
                if (cf > 0)
                {
                    vecFigElm.Add(we);
                    vecFigElm.Add(we2);
                }
                else
                {
                    vecDrF.Add(we);
                    vecDrF.Add(we2);
                }
            }
        }
        // 誘導線作成（直線指定）
        public void figWjLeedLine(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp, double lenIn, double angIn, double lenOt, double angOt, int cf)
        {
            double l = getL(Csd);
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsFigList wkL = new ClsFigList();
            wkL = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            Object cX = new Object();
            Object cY = new Object();
            if (wkL.Count > 0)
            {
                ClsXYZ p1 = new ClsXYZ();
                ClsXYZ p2 = new ClsXYZ();
                ClsXYZ p3 = new ClsXYZ();
                // The preview is cleared only when at least one figure was found near pp.
                vecDrF.Clear();
                // With exactly one figure, both leeds start at p1 on it: p2 is built from lenIn
                // and angIn, and p3 from lenOt and angOt.
                if (wkL.Count == 1) // 稜線上の指名
                {
                    Object of = wkL[0];
                    if (of.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ln = new ClsLine();
                        ln.Set((ClsLine)of);
                        p1 = ln.GetNearPoint(pp);
                        cX = ln;
                        p2 = ln.GetVerticalPont(p1, pp, lenIn, angIn);
                        p3 = ln.GetVerticalPont(p1, pp, lenOt, angOt);
                    }
                    else
                        if (of.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc ar = new ClsArc();
                            ar.Set((ClsArc)of);
                            if (ar.IsCircle()) { };
                            p1 = ar.GetNearPoint(pp);
                            cX = of;
                            p2 = ar.GetVertcalPoint(p1, pp, lenIn, angIn);
                            p3 = ar.GetVertcalPoint(p1, pp, lenOt, angOt);
                        }
                    //
                    ClsLeed we = new ClsLeed();
                    // Unlike figWjLeedArc, the leeds are not filled from a ClsLeed template; only
                    // SetLine and FigObj are set.
                    we.SetLine(1, p1, p2);
                    we.FigObj = cX;
                    ClsLeed we2 = new ClsLeed();
                    we2.SetLine(0, p1, p3);
                    we2.FigObj = cX;
                    if (cf > 0)
                    {
                        vecFigElm.Add(we);
                        vecFigElm.Add(we2);
                    }
                    else
                    {
                        vecDrF.Add(we);
                        vecDrF.Add(we2);
                    }
                }
                else
                    if (wkL.Count == 2) // 稜線上の指名
                    {
                        //catch same near figure;
                        int i = wkL.getNearFig2(pp);
                        // A negative index from getNearFig2 adds nothing, so the preview stays
                        // empty after the clear above.
                        if (0 <= i)
                        {
                            cX = wkL[i];
                            if (cX.GetType().ToString() == ClsFigType.strClsLine)
                            {
                                ClsLine ln = new ClsLine();
                                ln.Set((ClsLine)cX);
                                p1 = ln.GetNearPoint(pp);
                                // In the two-figure case p2 comes from GetExpandPoint(p1, lenIn)
                                // on the nearest figure cX.
                                p2 = ln.GetExpandPoint(p1, lenIn);
                            }
                            else
                                if (cX.GetType().ToString() == ClsFigType.strClsArc)
                                {
                                    ClsArc ar = new ClsArc();
                                    ar.Set((ClsArc)cX);
                                    p1 = ar.GetNearPoint(pp);
                                    p2 = ar.GetExpandPoint(p1, lenIn);
                                }
                            //catch target edge fig;
                            wkL = wkL.GetSrchEdgeFigP(p1, cX);
                            if (wkL.Count > 0)
                            {
                                cY = wkL[0];
                                if (cY.GetType().ToString() == ClsFigType.strClsLine)
                                {
                                    ClsLine ln = new ClsLine();
                                    ln.Set((ClsLine)cY);
                                    p3 = ln.GetExpandPoint(p1, lenOt);
                                }
                                else
                                    if (cY.GetType().ToString() == ClsFigType.strClsArc)
                                    {
                                        ClsArc ar = new ClsArc();
                                        ar.Set((ClsArc)cY);
                                        p3 = ar.GetExpandPoint(p1, lenOt);
                                    }
                            }

                            //
                            ClsLeed we = new ClsLeed();
                            // we is tied to cX and we2 to cY, so the two leeds of this pair can
                            // belong to different edges.
                            we.SetLine(1, p1, p2);
                            we.FigObj = cX;
                            ClsLeed we2 = new ClsLeed();
                            we2.SetLine(0, p1, p3);
                            we2.FigObj = cY;
                            // we2 is kept only when the edge search found a figure; otherwise only
                            // we is added.
                            if (cf > 0)
                            {
                                vecFigElm.Add(we);
                                if (wkL.Count > 0) vecFigElm.Add(we2);
                            }
                            else
                            {
                                vecDrF.Add(we);
                                if (wkL.Count > 0) vecDrF.Add(we2);
                            }
                        }

                    }
            }
        }
        // 誘導線経路出力
        public ArrayList figWjOrdOut(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp, int cf)
        {
            double lenRnd = getL(Csd);
            ClsFigList wkL = new ClsFigList();
            // Only a single start leed near pp is accepted; none or several leave the returned
            // list empty.
            wkL = vecFigElm.GetSrchWjLeedStart(Gp, Csd, CLayer, pp);
            ArrayList Lnd = new ArrayList();
            if (wkL.Count == 1)
            {
                // The marker at the leed's Ep is drawn on every call with a unique hit, whether or
                // not cf commits.
                vecCsl.Clear();
                ClsLeed wei = (ClsLeed)wkL[0];
                ClsPoint wPoint = new ClsPoint();
                wPoint.Set(wei.Ep);
                wPoint.tp = 4;
                vecCsl.Add(wPoint);
                vecCsl.Draw(Gp, Csd, CLayer);
                if (cf > 0)
                {
                    // Fresh lists of end leeds, start leeds and figures are taken here. The loop
                    // removes each item it visits, so no leed or edge is used twice.
                    ClsFigList wlEnd = vecFigElm.GetSrchWjLeedEnd();
                    ClsFigList wlStr = vecFigElm.GetSrchWjLeedStart();
                    ClsFigList wLL = vecFigElm.getSrchFigLC();
                    //
                    while (wei != null)
                    {
                        wlStr.Remove(wei);
                        // Each entry appended to Lnd is the value an OrdOut method returns, and
                        // Lnd keeps them in route order.
                        Lnd.Add(wei.OrdOutEp(1, 40, 1, -1));
                        Object objx = wei.FigObj;
                        // The leed's edge is looked up in wLL; when it is not found, the route
                        // ends after the leed's own entry.
                        objx = wLL.GetSameObj(objx);
                        if (objx == null) break;
                        ClsXYZ pp_st = new ClsXYZ();
                        //
                        wLL.RemoveObj(objx);
                        if (objx.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc aa = (ClsArc)objx;
                            // wf from ChkInOut(wei.Ep) selects the direction. When wf is 1, parts
                            // are emitted from their end with OrdOutEp(1, …, -2); for other values
                            // they are emitted from their start with OrdOutSp(-1, …, 2).
                            int wf = aa.ChkInOut(wei.Ep);
                            if (aa.IsCircle())
                            {
                                // A full circle is divided at wei.Sp into two arcs. When wf is 1
                                // they are emitted as bb[0] then bb[1], continuing at bb[1].Sp;
                                // otherwise as bb[1] then bb[0], continuing at bb[0].Ep.
                                ClsFigList bb = aa.Divide(wei.Sp);
                                //
                                if (wf == 1)
                                {// 部分円弧の半径方向から外側へ
                                    ClsArc cc = (ClsArc)bb[0];
                                    Lnd.Add(cc.OrdOutEp(1, 40, 1, -2));
                                    //
                                    ClsArc dd = (ClsArc)bb[1];
                                    Lnd.Add(dd.OrdOutEp(1, 40, 1, -2));
                                    pp_st.Set(dd.Sp);
                                }
                                else
                                {
                                    ClsArc dd = (ClsArc)bb[1];
                                    Lnd.Add(dd.OrdOutSp(-1, 40, 1, 2));
                                    //
                                    ClsArc cc = (ClsArc)bb[0];
                                    Lnd.Add(cc.OrdOutSp(-1, 40, 1, 2));
                                    pp_st.Set(cc.Ep);
                                }
                            }
                            else
                            {
                                // cc is the part of aa on one side of wei.Sp. When wei.Sp already
                                // equals that end, cc becomes null and nothing is put back; the
                                // whole of aa is emitted in either case.
                                ClsArc cc = new ClsArc();
                                cc.Set(aa);
                                if (wf == 1)
                                {
                                    if (cc.Ep.IsSame(wei.Sp))
                                    {
                                        cc = null;
                                    }
                                    else
                                        cc.Ep.Set(wei.Sp);
                                    Lnd.Add(aa.OrdOutEp(1, 40, 1, -2));
                                    pp_st.Set(aa.Sp);
                                }
                                else
                                {
                                    if (cc.Sp.IsSame(wei.Sp))
                                    {
                                        cc = null;
                                    }
                                    else
                                        cc.Sp.Set(wei.Sp);
                                    Lnd.Add(aa.OrdOutSp(-1, 40, 1, 2));
                                    pp_st.Set(aa.Ep);
                                }
                                // Putting cc back into wLL lets the chaining search below find it
                                // from pp_st.
                                if (cc != null) wLL.Add(cc);
                                // short edge figure connect 
                                ClsFigList pe;
                                // Each pass finds a figure with an edge at pp_st. ChkEdgePoint of
                                // 1 emits it from its start and moves pp_st to its Ep; any other
                                // value emits it from its end and moves to its Sp. The loop stops
                                // when no figure touches pp_st, and this chaining runs only for
                                // partial arcs, not circles.
                                do
                                {
                                    pe = new ClsFigList();
                                    pe = wLL.GetSearchEdgeFig(pp_st);
                                    if (pe.Count > 0)
                                    {
                                        Object of = new Object();
                                        of = pe[0];
                                        if (of.GetType().ToString() == ClsFigType.strClsLine)
                                        {
                                            ClsLine bb = (ClsLine)of;
                                            int cf2 = bb.ChkEdgePoint(pp_st);
                                            if (cf2 == 1)
                                            {
                                                Lnd.Add(bb.OrdOutSp(0, 40, 1, 2));
                                                pp_st.Set(bb.Ep);
                                            }
                                            else
                                            {
                                                Lnd.Add(bb.OrdOutEp(0, 40, 1, 2));
                                                pp_st.Set(bb.Sp);
                                            }
                                        }
                                        else
                                            if (of.GetType().ToString() == ClsFigType.strClsArc)
                                            {
                                                ClsArc bb = (ClsArc)of;
                                                int cf2 = bb.ChkEdgePoint(pp_st);
                                                if (cf2 == 1)
                                                {
                                                    Lnd.Add(bb.OrdOutSp(-1, 40, 1, 2));
                                                    pp_st.Set(bb.Ep);
                                                }
                                                else
                                                {
                                                    Lnd.Add(bb.OrdOutEp(1, 40, 1, -2));
                                                    pp_st.Set(bb.Sp);
                                                }
                                            }
                                        // A found figure that is neither a line nor an arc is
                                        // still removed, with no entry emitted and pp_st
                                        // unchanged.
                                        wLL.Remove(of);
                                    }
                                } while (pe.Count > 0);
                                //
                            }
                            //
                            ClsLeed weo = wlEnd.GetLeedSp(pp_st);
                            if (weo == null) break;
                            // The end leed contributes two entries, from its start and then to its
                            // end, and traversal continues at its Ep.
                            Lnd.Add(weo.OrdOutSp(1, 40, 1, 1));
                            Lnd.Add(weo.OrdOutEp(0, 0, 0, 0));
                            pp_st.Set(weo.Ep);
                            // short same edge connect 
                            ClsFigList bc;
                            // This loop only moves pp_st across lines joined at the end leed's Ep
                            // and removes them from wLL, without emitting anything; an arc found
                            // here is removed while pp_st stays put.
                            do
                            {
                                bc = wLL.GetSearchEdgeFig(pp_st);
                                if (bc.Count > 0)
                                {
                                    Object of = bc[0];
                                    if (of.GetType().ToString() == ClsFigType.strClsLine)
                                    {
                                        ClsLine bb = (ClsLine)of;
                                        int cf2 = bb.ChkEdgePoint(pp_st);
                                        if (cf2 == 1)
                                        {
                                            pp_st.Set(bb.Ep);
                                        }
                                        else
                                        {
                                            pp_st.Set(bb.Sp);
                                        }
                                    }
                                    wLL.Remove(of);
                                }
                            } while (bc.Count > 0);
                            //
                            wei = null;
                            // The next start leed is the one whose Ep equals pp_st. When none is
                            // left, wei stays null and the while loop ends.
                            if (wlStr.Count > 0)
                            {
                                wei = wlStr.GetLeedEp(pp_st);
                            }
                            // The used end leed is removed so that a later pass cannot return to
                            // it.
                            wlEnd.Remove(weo);
                        }
                        else
                            if (objx.GetType().ToString() == ClsFigType.strClsLine)
                            {
                                ClsLine aa = (ClsLine)objx;
                                // ChkEdgePoint(wei.Sp) is 1 when the leed starts at the line's Sp.
                                // The case 0 is handled by splitting the line at wei.Sp.
                                int wf = aa.ChkEdgePoint(wei.Sp);
                                if (wf == 0)
                                {
                                    ClsLine bb = new ClsLine();
                                    bb.Set(aa);
                                    // RightPt(aa) gives a point whose ChkEdgePoint result selects
                                    // which end of aa the copy bb is cut toward. bb is emitted and
                                    // also put back into wLL, and pp_st moves to the end of aa
                                    // that the branch selects.
                                    ClsXYZ pt = wei.RightPt(aa);
                                    wf = aa.ChkEdgePoint(pt);
                                    if (wf == 1)
                                    {
                                        bb.Sp.Set(wei.Sp);
                                        Lnd.Add(bb.OrdOutSp(0, 40, 1, 2));
                                        pp_st.Set(aa.Sp);
                                    }
                                    else
                                    {
                                        bb.Ep.Set(wei.Sp);
                                        Lnd.Add(bb.OrdOutEp(0, 40, 1, 2));
                                        pp_st.Set(aa.Ep);
                                    }
                                    wLL.Add(bb);
                                }
                                else
                                    if (wf == 1)
                                    {
                                        Lnd.Add(aa.OrdOutSp(0, 40, 1, 2));
                                        pp_st.Set(aa.Ep);
                                    }
                                    else
                                    {
                                        // The leed starts at the line's Ep, so the line is emitted
                                        // from its end and the chain continues from its Sp.
                                        Lnd.Add(aa.OrdOutEp(0, 40, 1, 2));
                                        pp_st.Set(aa.Sp);
                                    }
                                // short edge figure connect 
                                ClsFigList pe;
                                // Edge chaining, end leed lookup, skipping of joined lines and the
                                // choice of the next start leed repeat the arc branch's steps for
                                // a line edge.
                                do
                                {
                                    pe = new ClsFigList();
                                    pe = wLL.GetSearchEdgeFig(pp_st);
                                    if (pe.Count > 0)
                                    {
                                        Object of = new Object();
                                        of = pe[0];
                                        if (of.GetType().ToString() == ClsFigType.strClsLine)
                                        {
                                            ClsLine bb = (ClsLine)of;
                                            int cf2 = bb.ChkEdgePoint(pp_st);
                                            if (cf2 == 1)
                                            {
                                                Lnd.Add(bb.OrdOutSp(0, 40, 1, 2));
                                                pp_st.Set(bb.Ep);
                                            }
                                            else
                                            {
                                                Lnd.Add(bb.OrdOutEp(0, 40, 1, 2));
                                                pp_st.Set(bb.Sp);
                                            }
                                        }
                                        else
                                            if (of.GetType().ToString() == ClsFigType.strClsArc)
                                            {
                                                ClsArc bb = (ClsArc)of;
                                                int cf2 = bb.ChkEdgePoint(pp_st);
                                                if (cf2 == 1)
                                                {
                                                    Lnd.Add(bb.OrdOutSp(-1, 40, 1, 2));
                                                    pp_st.Set(bb.Ep);
                                                }
                                                else
                                                {
                                                    Lnd.Add(bb.OrdOutEp(1, 40, 1, -2));
                                                    pp_st.Set(bb.Sp);
                                                }
                                            }
                                        wLL.Remove(of);
                                    }
                                } while (pe.Count > 0);
                                // 
                                ClsLeed weo = wlEnd.GetLeedSp(pp_st);
                                if (weo == null) break;
                                Lnd.Add(weo.OrdOutSp(1, 40, 1, 1));
                                Lnd.Add(weo.OrdOutEp(0, 0, 0, 0));
                                pp_st.Set(weo.Ep);
                                // short same edge connect 
                                ClsFigList bc;
                                do
                                {
                                    bc = wLL.GetSearchEdgeFig(pp_st);
                                    if (bc.Count > 0)
                                    {
                                        Object of = bc[0];
                                        if (of.GetType().ToString() == ClsFigType.strClsLine)
                                        {
                                            ClsLine bb = (ClsLine)of;
                                            int cf2 = bb.ChkEdgePoint(pp_st);
                                            if (cf2 == 1)
                                            {
                                                pp_st.Set(bb.Ep);
                                            }
                                            else
                                            {
                                                pp_st.Set(bb.Sp);
                                            }
                                        }
                                        wLL.Remove(of);
                                    }
                                } while (bc.Count > 0);
                                //
                                wei = null;
                                if (wlStr.Count > 0)
                                {
                                    wei = wlStr.GetLeedEp(pp_st);
                                }
                                wlEnd.Remove(weo);
                            }

                    }
                }
            }
            // Lnd is empty unless a unique start leed was found and cf > 0.
            return Lnd;
        }
        // 誘導線接続開始点取得
        public ClsXYZ figWjOrdConnectStart(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp)
        {
            double lenRnd = getL(Csd);
            ClsFigList wkL = new ClsFigList();
            // Accepts only a single start leed near pp; otherwise it returns null and leaves
            // vecCsl and its marker unchanged.
            wkL = vecFigElm.GetSrchWjLeedStart(Gp, Csd, CLayer, pp);
            ClsXYZ pp2 = new ClsXYZ();
            pp2 = null;
            if (wkL.Count == 1)
            {
                vecCsl.Clear();
                ClsLeed wei = (ClsLeed)wkL[0];
                ClsPoint wPoint = new ClsPoint();
                wPoint.Set(wei.Ep);
                pp2 = new ClsXYZ();
                // The result is a new point holding the leed's Ep, and the marker drawn through
                // vecCsl sits at the same place.
                pp2.Set(wei.Ep);
                wPoint.tp = 4;
                vecCsl.Add(wPoint);
                vecCsl.Draw(Gp, Csd, CLayer);
            }
            return pp2;
        }
        // 誘導線接続終了点取得
        public ClsXYZ figWjOrdConnectEnd(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp)
        {
            double lenRnd = getL(Csd);
            ClsFigList wkL = new ClsFigList();
            // Works like figWjOrdConnectStart but searches end leeds, and returns a new point at
            // the Ep of the single matching end leed.
            wkL = vecFigElm.GetSrchWjLeedEnd(Gp, Csd, CLayer, pp);
            ClsXYZ pp2 = new ClsXYZ();
            pp2 = null;
            if (wkL.Count == 1)
            {
                vecCsl.Clear();
                ClsLeed wei = (ClsLeed)wkL[0];
                ClsPoint wPoint = new ClsPoint();
                wPoint.Set(wei.Ep);
                pp2 = new ClsXYZ();
                pp2.Set(wei.Ep);
                wPoint.tp = 4;
                vecCsl.Add(wPoint);
                vecCsl.Draw(Gp, Csd, CLayer);
            }
            return pp2;
        }
        // 誘導線接続点取得
        public ClsXYZ figWjOrdConnect(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                ClsXYZ pp)
        {
            double lenRnd = getL(Csd);
            ClsFigList wkL = new ClsFigList();
            // Searches leeds of either kind and, for a single hit, returns the point from
            // NearPoint(pp) on that leed instead of its Ep.
            wkL = vecFigElm.GetSrchWjLeed(Gp, Csd, CLayer, pp);
            ClsXYZ pp2 = new ClsXYZ();
            pp2 = null;
            if (wkL.Count == 1)
            {
                vecCsl.Clear();
                ClsLeed wei = (ClsLeed)wkL[0];
                pp2 = wei.NearPoint(pp);
                ClsPoint wPoint = new ClsPoint();
                // The marker is drawn at the returned point, so the highlight shows exactly where
                // the connection would be made.
                wPoint.Set(pp2);
                wPoint.tp = 4;
                vecCsl.Add(wPoint);
                vecCsl.Draw(Gp, Csd, CLayer);
            }
            return pp2;
        }

    }
}
