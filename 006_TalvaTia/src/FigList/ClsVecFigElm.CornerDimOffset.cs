/*
 * Builds corner shapes, dimensions, offsets and tangent circles on the figure list vecFigElm. Each
 * method both draws a rubber-band preview and, when its cf flag asks for it, commits the result.
 * Previews are collected in vecDrF and drawn from there, and picked figures wait in vecHoj between
 * calls. Committed shapes go into vecFigElm, and any source figure they replace is first passed to
 * UndoDelCmd. Pick tolerances come from getL, which turns the screen search length into model
 * units. The multi-step commands (angle dimension, offsets) need the caller to repeat calls with
 * rising cf or fieldNo values, so that vecHoj keeps its picks from one call to the next.
 */
using System;
using System.Text;

namespace TalvaTia.FigList
{
    public partial class ClsVecFigElm
    {
        #region "FIG." ここから****************************************************************************************************
        public void figCornerA(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd,
                               int fieldNo, TalvaTia.Fig.ClsXYZ pp, double rr, double ll, int cf)
        {
            TalvaTia.FigList.ClsFigList vecSrc = new ClsFigList();
            double rl = rr;

            if (rr < ll) rl = ll;
            vecSrc = this.vecFigElm.getSrchFigLC(pp, rl);
            // A list longer than two is passed through getSrchFigLC(pp, 2) again, because every
            // later step works on exactly index 0 and index 1.
            if (vecSrc.Count > 2) vecSrc = vecSrc.getSrchFigLC(pp, 2);
            if (vecSrc.Count == 2)
            {
                TalvaTia.Fig.ClsCrossPoints CrossP = vecSrc.getCrossPoint(0, 1);
                // Only a positive cf from getCrossPoint lets the corner go on; compareNearPoint
                // then picks the crossing closest to pp as the corner point Sp, so with two
                // crossings the one under the cursor is used.
                if (CrossP.cf > 0)
                {
                    TalvaTia.Fig.ClsXYZ Sp = new TalvaTia.Fig.ClsXYZ();
                    Sp = CrossP.compareNearPoint(pp);
                    TalvaTia.Fig.ClsArc arcSub = new TalvaTia.Fig.ClsArc();
                    // A circle of radius ll around Sp is crossed with each figure, with pp as
                    // reference, to give pa and pb; if either is null the command ends with no
                    // preview and no change.
                    arcSub.Set(Sp, ll);
                    TalvaTia.Fig.ClsXYZ pa = arcSub.cross(vecSrc[0], pp);
                    TalvaTia.Fig.ClsXYZ pb = arcSub.cross(vecSrc[1], pp);
                    if ((pa != null) && (pb != null))
                    {
                        TalvaTia.Fig.ClsXYZ pm; // 中心点
                        // pp2 is computed from Sp, the midpoint pm of pa and pb, the distance ll -
                        // 0.5*rr and the angle PI. For rr = 4 and ll = 10 that distance is 8, and
                        // 8 plus the arc radius 2 equals ll. lSub then runs from Sp to pp2, and
                        // its angle ang orients everything built after it.
                        pm = pa.GetMiddlePoint(pb);
                        // 中心点から座標回転して放物線3点を計算
                        TalvaTia.Fig.ClsXYZ pp2 = Sp.polarToRect(pm, ll - 0.5 * rr,
                                                          Math.PI);
                        TalvaTia.Fig.ClsLine lSub = new TalvaTia.Fig.ClsLine();
                        lSub.Set(Sp, pp2);
                        double ang = lSub.Angle();
                        // p1 and p2 sit 0.5*rr from pp2, at right angles to lSub on either side.
                        // That is the same offset used for line2P and line2M, so the arc ends land
                        // on the two side lines.
                        TalvaTia.Fig.ClsXYZ p1 = pp2.polarToRect(0.5 * rr, ang - 0.5 * Math.PI);
                        TalvaTia.Fig.ClsXYZ p2 = pp2.polarToRect(0.5 * rr, ang + 0.5 * Math.PI);
                        // 放物線計算
                        TalvaTia.Fig.ClsArc arc2P = new TalvaTia.Fig.ClsArc();
                        arc2P.Set(pp2, 0.5 * rr, p1, p2);
                        TalvaTia.Fig.ClsLine line2P = new TalvaTia.Fig.ClsLine();
                        line2P = lSub.getPararellLine(1, 0.5 * rr);
                        TalvaTia.Fig.ClsLine line2M = new TalvaTia.Fig.ClsLine();
                        line2M = lSub.getPararellLine(-1, 0.5 * rr);
                        // GetEdgePointOp gives sb1 on line2M for p1 and ea1 on line2P for p2, and
                        // each end is passed with vecSrc to getCrossPoint on its own side line.
                        TalvaTia.Fig.ClsXYZ sb1 = line2M.GetEdgePointOp(p1);
                        TalvaTia.Fig.ClsXYZ ea1 = line2P.GetEdgePointOp(p2);
                        line2P.getCrossPoint(vecSrc, ea1);
                        line2M.getCrossPoint(vecSrc, sb1);
                        // The slot parts go to vecDrF for preview on every call, whether or not cf
                        // asks for a commit.
                        vecDrF.Add(line2P);
                        vecDrF.Add(line2M);
                        vecDrF.Add(arc2P);
                        if (cf == 1)
                        {
                            object vv;
                            object vw;
                            // GetCornerA runs on vecSrc while it still holds both originals.
                            // UndoDelCmd then removes those originals from vecFigElm, and the two
                            // results, the side lines and the arc are added in their place.
                            vv = vecSrc.GetCornerA(Sp, line2P);
                            vw = vecSrc.GetCornerA(Sp, line2M);
                            vecFigElm.UndoDelCmd(vecSrc[0]);
                            vecFigElm.UndoDelCmd(vecSrc[1]);
                            vecFigElm.Add(vv); vecFigElm.Add(vw);
                            vecFigElm.Add(line2P);
                            vecFigElm.Add(line2M);
                            vecFigElm.Add(arc2P);
                        }
                    }
                }

            }
        } // 角 放物線

        /// <summary>
        /// Rounds the corner of two crossing figures near pp with an arc of radius rr. The arc
        /// centre Sp2 is the crossing of the copies getPararell makes at distance rr, a point rr
        /// from both figures, so a circle of radius rr there touches both. For two lines meeting at
        /// right angles at (0,0), with the copies on pp's side inside the corner and rr = 5, the
        /// centre is (5,5) and the touch points are (5,0) and (0,5). The full circle is only a
        /// preview; with cf == 1 the figures are trimmed and the corner arc is added.
        /// </summary>
        public void figCornerB(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd,
                               int fieldNo, TalvaTia.Fig.ClsXYZ pp, double rr, int cf)
        {
            TalvaTia.FigList.ClsFigList vecSrc = new ClsFigList();
            TalvaTia.FigList.ClsFigList vecPa = new ClsFigList();
            double rl = rr;

            // The search radius here is rr alone; figCornerA widens it to ll.
            vecSrc = this.vecFigElm.getSrchFigLC(pp, rl);
            if (vecSrc.Count > 2) vecSrc = vecSrc.getSrchFigLC(pp, 2);
            if (vecSrc.Count == 2)
            {
                TalvaTia.Fig.ClsCrossPoints CrossP = vecSrc.getCrossPoint(0, 1);
                if (CrossP.cf > 0)
                {
                    TalvaTia.Fig.ClsXYZ Sp = new TalvaTia.Fig.ClsXYZ();
                    Sp = CrossP.compareNearPoint(pp);
                    vecPa = vecSrc.getPararell(pp, rr);  // vecSrcの平行線を求める
                    // Both parallel copies must exist and cross, otherwise nothing is drawn or
                    // added.
                    if (vecPa.Count == 2)
                    {
                        TalvaTia.Fig.ClsCrossPoints CrossP2 = vecPa.getCrossPoint(0, 1);
                        if (CrossP2.cf > 0)
                        {
                            TalvaTia.Fig.ClsXYZ Sp2 = new TalvaTia.Fig.ClsXYZ();
                            Sp2 = CrossP2.compareNearPoint(pp);
                            TalvaTia.Fig.ClsArc arcSub = new TalvaTia.Fig.ClsArc();
                            arcSub.Set(Sp2, rr);
                            vecDrF.Add(arcSub);
                            if (cf == 1)
                            {
                                TalvaTia.Fig.ClsXYZ ppa;
                                TalvaTia.Fig.ClsXYZ ppb;
                                // cross, with Sp as reference, gives the point where the circle
                                // meets each original figure. ReMake rebuilds each figure between
                                // Sp and that point, and this happens before UndoDelCmd removes
                                // the originals.
                                ppa = arcSub.cross(vecSrc[0], Sp);
                                ppb = arcSub.cross(vecSrc[1], Sp);
                                object vv; object vw;
                                vv = vecSrc.ReMake(0, Sp, ppa);
                                vw = vecSrc.ReMake(1, Sp, ppb);
                                vecFigElm.UndoDelCmd(vecSrc[0]);
                                vecFigElm.UndoDelCmd(vecSrc[1]);
                                vecFigElm.Add2(vv); vecFigElm.Add2(vw);
                                TalvaTia.Fig.ClsArc arcSub2 = new TalvaTia.Fig.ClsArc();
                                // GetCornerB turns the full preview circle into the arc between
                                // ppa and ppb. Every new piece here goes in through Add2, while
                                // figCornerA uses Add.
                                arcSub2 = arcSub.GetCornerB(ppa, ppb);
                                vecFigElm.Add2(arcSub2);
                            }
                        }
                    }
                }
            }
        } // 角丸

        /// <summary>
        /// Puts an arc of size rr into the corner of two crossing figures near pp. getSrchFig with
        /// mode 2 gathers the figures around pp, MakeCornerDList builds candidate arcs for the
        /// crossing Sp, and getNearFig2 returns the index of the candidate nearest pp. A negative
        /// index means no candidate, so nothing is drawn. With cf == 1, CrossCornerD gives each
        /// figure's end at the arc, ReMake rebuilds each figure from Sp to that end, the originals
        /// go to UndoDelCmd, and the rebuilt figures and the chosen arc are added.
        /// </summary>
        public void figCornerD(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd,
                               int fieldNo, TalvaTia.Fig.ClsXYZ pp, double rr, int cf)
        {
            TalvaTia.FigList.ClsFigList vec = new ClsFigList();
            TalvaTia.FigList.ClsFigList vecCd = new ClsFigList();
            double rl = rr;

            vec = this.vecFigElm.getSrchFig(2, pp, rl); //区間取得
            if (vec.Count > 2) vec = vec.getSrchFigLC(pp, 2);  // 線分を2つまで抜き出し
            if (vec.Count == 2)
            {
                TalvaTia.Fig.ClsCrossPoints CrossP = vec.getCrossPoint(0, 1);
                if (CrossP.cf > 0)
                {
                    TalvaTia.Fig.ClsXYZ Sp = CrossP.compareNearPoint(pp);
                    vecCd = vec.MakeCornerDList(Sp, rr);
                    int Cnt = vecCd.getNearFig2(pp);
                    if (Cnt >= 0)
                    {
                        // vecCd[Cnt] must be a ClsArc, or the cast throws InvalidCastException.
                        // The same object is previewed and, on commit, added to vecFigElm.
                        TalvaTia.Fig.ClsArc arcSub = (TalvaTia.Fig.ClsArc)vecCd[Cnt];
                        vecDrF.Add(arcSub);
                        if (cf == 1)
                        {
                            TalvaTia.Fig.ClsXYZ ppa;
                            TalvaTia.Fig.ClsXYZ ppb;
                            ppa = arcSub.CrossCornerD(vec[0], Sp);
                            ppb = arcSub.CrossCornerD(vec[1], Sp);
                            object vv; object vw;
                            vv = vec.ReMake(0, Sp, ppa);
                            vw = vec.ReMake(1, Sp, ppb);
                            vecFigElm.UndoDelCmd(vec[0]);
                            vecFigElm.UndoDelCmd(vec[1]);
                            vecFigElm.Add2(vv); vecFigElm.Add2(vw);
                            vecFigElm.Add2(arcSub);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Joins two crossing figures near pp with an arc through vc0 and vc1, the points where a
        /// circle of radius rr about the crossing Sp meets each figure. The arc comes from
        /// SubTanCircFFFccc given three circles: arc1 of radius 0.1*rr at Sp, and zero-radius
        /// circles at vc0 and vc1. With rr = 10 that is a circle of radius 1 at the corner and two
        /// points 10 from it. With cf == 1 the figures are rebuilt to vc0 and vc1 and the chosen
        /// arc is added.
        /// </summary>
        public void figCornerE(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd,
                               int fieldNo, TalvaTia.Fig.ClsXYZ pp, double rr, int cf)
        {
            TalvaTia.FigList.ClsFigList vec = new ClsFigList();
            TalvaTia.FigList.ClsFigList vec2 = new ClsFigList();
            double rl = rr;

            vec = this.vecFigElm.getSrchFig(2, pp, rl); //区間取得
            if (vec.Count > 2) vec = vec.getSrchFigLC(pp, 2);  // 線分を2つまで抜き出し
            if (vec.Count == 2)
            {
                TalvaTia.Fig.ClsCrossPoints CrossP = vec.getCrossPoint(0, 1);
                if (CrossP.cf > 0)
                {
                    TalvaTia.Fig.ClsXYZ Sp = CrossP.compareNearPoint(pp);
                    TalvaTia.Fig.ClsArc arc1 = new TalvaTia.Fig.ClsArc(Sp, 0.1 * rr);
                    TalvaTia.Fig.ClsArc arc2 = new TalvaTia.Fig.ClsArc(Sp, rr);
                    TalvaTia.Fig.ClsXYZ vc0 = arc2.CrossCornerE(vec[0], pp);
                    TalvaTia.Fig.ClsXYZ vc1 = arc2.CrossCornerE(vec[1], pp);
                    TalvaTia.Fig.ClsArc arcSub0;
                    TalvaTia.Fig.ClsArc arcSub1;
                    // arcSub0 and arcSub1 are circles of radius 0 at vc0 and vc1, so the solver
                    // receives three circles.
                    arcSub0 = new TalvaTia.Fig.ClsArc(vc0, 0);
                    arcSub1 = new TalvaTia.Fig.ClsArc(vc1, 0);
                    TalvaTia.Fig.ClsTangentCircle TCirc = new Fig.ClsTangentCircle();
                    vec2 = TCirc.SubTanCircFFFccc(arc1, arcSub0, arcSub1);
                    // getNearFig2 picks the solver's circle nearest pp; only its centre Cp and
                    // radius rr are used after this.
                    int Cnt = vec2.getNearFig2(pp);
                    if (Cnt >= 0)
                    {
                        TalvaTia.Fig.ClsArc arcSub = (TalvaTia.Fig.ClsArc)vec2[Cnt];
                        // The chosen circle is rebuilt as two arcs with their ends swapped, vc0 to
                        // vc1 and vc1 to vc0. The list is cleared and refilled with just these
                        // two, so the second getNearFig2 picks the one nearer pp, which decides
                        // which way round the corner arc runs.
                        TalvaTia.Fig.ClsArc arcSub2 = new TalvaTia.Fig.ClsArc(arcSub.Cp, arcSub.rr, vc0, vc1);
                        TalvaTia.Fig.ClsArc arcSub3 = new TalvaTia.Fig.ClsArc(arcSub.Cp, arcSub.rr, vc1, vc0);
                        vec2.Clear();
                        vec2.Add(arcSub2);
                        vec2.Add(arcSub3);
                        Cnt = vec2.getNearFig2(pp);
                        if (Cnt >= 0)
                        {

                            TalvaTia.Fig.ClsArc arcSub4 = (TalvaTia.Fig.ClsArc)vec2[Cnt];
                            vecDrF.Add(arcSub4);
                            if (cf == 1)
                            {
                                object vv; object vw;
                                // vc0 and vc1 are both the arc ends and the ends passed to ReMake,
                                // so the rebuilt figures meet the arc exactly.
                                vv = vec.ReMake(0, Sp, vc0);
                                vw = vec.ReMake(1, Sp, vc1);
                                vecFigElm.UndoDelCmd(vec[0]);
                                vecFigElm.UndoDelCmd(vec[1]);
                                vecFigElm.Add2(vv); vecFigElm.Add2(vw);
                                vecFigElm.Add2(arcSub4);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Previews and commits a linear dimension from sp to ep, placed at mv with angle ang. The
        /// search mode tt is 1 when HitMode is in point mode and 6 otherwise, and every figure is
        /// searched at sp with the getL tolerance, last index first. A preview is added only when
        /// sp and ep are a positive distance apart. vecDrF is drawn with mode 19, and when cf &gt;
        /// 0 a new dimension from the same inputs goes into vecFigElm and the preview list is
        /// emptied.
        /// </summary>
        public void figDim(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                           TalvaTia.SYS.ClsHitMode HitMode, TalvaTia.SET.ClsLayer CLayer,
                           TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ ep, TalvaTia.Fig.ClsXYZ mv,
                           double ang, int cf)
        {
            int Count = 0; int pp = 0; int tt = 0;

            if (HitMode.GetPointMode()) tt = 1;
            else tt = 6;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList();
            int Count2 = temp.Count;

            for (Count = Count2 - 1; Count >= 0; Count += -1)
            {
                object vv = new object();
                vv = temp[Count];
                pp = temp.search(tt, Count, Shp, rl); // 座標上検索
            }

            if (sp.Distance3D(ep) > 0)
            {
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.Set(sp, ep, mv, ang);
                vecDrF.Add(sub1);
            }
            vecDrF.Draw(Gp, Csd, CLayer, 19);
            if (cf > 0)
            {
                // The commit builds a new ClsDimension for vecFigElm rather than moving the
                // preview object, and vecDrF is cleared after it.
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.Set(sp, ep, mv, ang);
                vecFigElm.Add(sub1);
                vecDrF.Clear();
            }
        }

        /// <summary>
        /// Same flow as figDim, but the dimension is placed by SetPos from sp and mv alone, and it
        /// is previewed only when sp and mv differ.
        /// </summary>
        public void figDimPos(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                              TalvaTia.SYS.ClsHitMode HitMode, TalvaTia.SET.ClsLayer CLayer,
                              TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ mv, double ang, int cf)
        {
            int Count = 0; int pp = 0; int tt = 0;

            if (HitMode.GetPointMode()) tt = 1;
            else tt = 6;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList();
            int Count2 = temp.Count;

            for (Count = Count2 - 1; Count >= 0; Count += -1)
            {
                object vv = new object();
                vv = temp[Count];
                pp = temp.search(tt, Count, Shp, rl); // 座標上検索
            }

            if (sp.Distance3D(mv) > 0)
            {
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.SetPos(sp, mv, ang);
                vecDrF.Add(sub1);
            }
            vecDrF.Draw(Gp, Csd, CLayer, 19);
            if (cf > 0)
            {
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.SetPos(sp, mv, ang);
                vecFigElm.Add(sub1);
                vecDrF.Clear();
            }
        }

        /// <summary>
        /// Previews and commits a radius dimension on the single arc picked at sp. GetFigArc
        /// supplies the arc list, and Search1 with mode 4 returns the hits within the getL
        /// tolerance; zero hits or several leave vecDrF as it was. GetOnLinePoint turns mv into a
        /// point on the arc, and SetR is given that point, the arc centre and mv.
        /// </summary>
        public void figDimR(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                           TalvaTia.SET.ClsLayer CLayer, TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ mv, int cf)
        {
            int tt = 0; tt = 4;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.FigList.ClsFigList temp = new TalvaTia.FigList.ClsFigList();
            temp = this.vecFigElm.GetFigArc();
            int Count2 = temp.Count;
            TalvaTia.FigList.ClsFigList sp1 = new TalvaTia.FigList.ClsFigList();
            sp1 = temp.Search1(Gp, Csd, CLayer, tt, Shp, rl);
            // Exactly one hit is required, and the cast then needs that hit to be a ClsArc.
            if (sp1.Count == 1)
            {
                TalvaTia.Fig.ClsArc a1 = default(TalvaTia.Fig.ClsArc);
                TalvaTia.Fig.ClsXYZ pp = default(TalvaTia.Fig.ClsXYZ);
                a1 = (TalvaTia.Fig.ClsArc)sp1[0];
                pp = a1.GetOnLinePoint(mv);
                TalvaTia.Dim.ClsDimension dim = new TalvaTia.Dim.ClsDimension(SDim);
                dim.SetR(pp, a1.Cp, mv);
                vecDrF.Add(dim);
                if (cf > 0)
                {
                    vecFigElm.Add(dim);
                    vecDrF.Clear();
                }
            }
            // Drawing comes after the commit branch, so after a commit the preview list is already
            // empty when it is drawn.
            vecDrF.Draw(Gp, Csd, CLayer, 19);
        }

        /// <summary>
        /// Same flow as figDimR, but SetD builds a diameter dimension from the point on the arc,
        /// its centre and mv.
        /// </summary>
        public void figDimD(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                            TalvaTia.SET.ClsLayer CLayer, TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ mv, int cf)
        {
            int tt = 0; tt = 4;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.FigList.ClsFigList temp = new TalvaTia.FigList.ClsFigList();
            temp = this.vecFigElm.GetFigArc();
            int Count2 = temp.Count;
            TalvaTia.FigList.ClsFigList sp1 = new TalvaTia.FigList.ClsFigList();
            sp1 = temp.Search1(Gp, Csd, CLayer, tt, Shp, rl);
            if (sp1.Count == 1)
            {
                TalvaTia.Fig.ClsArc a1 = default(TalvaTia.Fig.ClsArc);
                TalvaTia.Fig.ClsXYZ pp = default(TalvaTia.Fig.ClsXYZ);
                a1 = (TalvaTia.Fig.ClsArc)sp1[0];
                pp = a1.GetOnLinePoint(mv);
                TalvaTia.Dim.ClsDimension dim = new TalvaTia.Dim.ClsDimension(SDim);
                dim.SetD(pp, a1.Cp, mv);
                vecDrF.Add(dim);
                if (cf > 0)
                {
                    vecFigElm.Add(dim);
                    vecDrF.Clear();
                }
            }
            vecDrF.Draw(Gp, Csd, CLayer, 19);
        }

        /// <summary>
        /// Previews a linear dimension whose angle can come from a picked line, and returns that
        /// angle so the caller can pass it back on later calls. With cf 0 or 1, each figure is
        /// searched with mode 2 at sp; on a hit the figure is cast to ClsLine and its angle
        /// replaces ang. cf 1 adds a quarter turn, so a line at 30 degrees gives 30 degrees for cf
        /// 0 and 120 degrees for cf 1, both in radians. Other cf values search with mode 6 and keep
        /// ang, and only cf &gt; 2 commits.
        /// </summary>
        public double figDimPL(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                               TalvaTia.SET.ClsLayer CLayer, TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ ep,
                               TalvaTia.Fig.ClsXYZ mv, double ang, int cf)
        {
            int Count = 0; int pp = 0; int tt = 6;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList();
            int Count2 = temp.Count;

            for (Count = Count2 - 1; Count >= 0; Count += -1)
            {
                object vv = new object();
                vv = temp[Count];
                // The loop runs from the last figure to the first and every hit overwrites ang, so
                // when several lines are hit the one with the lowest index decides.
                if ((cf == 0) || (cf == 1))  //Lの場合
                {
                    pp = temp.search(2, Count, Shp, rl); // 座標上検索
                    if (pp > 0) // ヒットするかどうか
                    {
                        // The cast throws InvalidCastException if the hit figure is not a ClsLine.
                        TalvaTia.Fig.ClsLine ll = (TalvaTia.Fig.ClsLine)vv;
                        ang = ll.Angle();
                        if (cf == 1) ang = ang + 0.5 * Math.PI;
                    }
                }
                else
                {
                    pp = temp.search(tt, Count, Shp, rl); // 座標上検索
                }
            }

            if (sp.Distance3D(ep) > 0)
            {
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.Set(sp, ep, mv, ang);
                vecDrF.Add(sub1);
            }
            vecDrF.Draw(Gp, Csd, CLayer, 19);
            if (cf > 2)
            {
                TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                sub1.Set(sp, ep, mv, ang);
                vecFigElm.Add(sub1);
                vecDrF.Clear();
            }
            return ang;
        }

        /// <summary>
        /// Builds an angular dimension between two lines picked in turn, and returns the arc of its
        /// preview. Picks build up in vecHoj across calls: cf 1 searches at sp, cf 2 searches at
        /// ep, and each hit is added with AddChk. Once vecHoj holds two or more, the first two are
        /// crossed with crsll. When that gives cs.cf == 1, the crossing is written into the
        /// caller's cp, a dimension of FigType 520 is set from cp, sp, ep and mv, and its DArc is
        /// copied into the returned arc. Otherwise the returned arc is the one from the
        /// parameterless constructor.
        /// </summary>
        public TalvaTia.Fig.ClsArc figDimAng(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                                       TalvaTia.SET.ClsLayer CLayer, TalvaTia.Fig.ClsXYZ cp, TalvaTia.Fig.ClsXYZ sp,
                                       TalvaTia.Fig.ClsXYZ ep, TalvaTia.Fig.ClsXYZ mv, int cf)
        {
            int Count = 0; int pp = 0; int tt = 2;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.Fig.ClsArc arcSub1 = new TalvaTia.Fig.ClsArc();

            if (this.vecHoj.Count >= 2)
            {
                TalvaTia.Fig.ClsLine ll1 = (TalvaTia.Fig.ClsLine)vecHoj[0];
                TalvaTia.Fig.ClsLine ll2 = (TalvaTia.Fig.ClsLine)vecHoj[1];
                TalvaTia.Fig.ClsCrossPoints cs = ll1.crsll(ll2);
                if (cs.cf == 1)
                {
                    // cp.Set changes the object passed in, so the caller sees the crossing and a
                    // later commit call reuses it.
                    cp.Set(cs.pa);
                    TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                    sub1.Em.FigType = 520;
                    sub1.SetAng(cp, sp, ep, mv);
                    arcSub1.Set(sub1.DArc);
                    vecDrF.Clear();
                    vecDrF.Add(sub1);
                }
            }
            else
            {
                TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList(2);
                int Count2 = temp.Count;
                for (Count = Count2 - 1; Count >= 0; Count += -1)
                {
                    object vv = new object();
                    vv = temp[Count];
                    pp = 0;
                    // A commit request (cf > 2) with fewer than two picks is turned into cf 0 or
                    // 1, so this pass picks instead and the commit below does not run. The rewrite
                    // sits inside the loop, so with an empty figure list cf stays above 2, and the
                    // commit branch only clears vecHoj and vecDrF.
                    if (cf > 2)
                    {
                        if (vecHoj.Count == 0) cf = 0;
                        if (vecHoj.Count == 1) cf = 1;
                    }
                    if (cf == 1) // 始点
                    {
                        pp = temp.search(tt, Count, sp, rl); // 座標上検索
                    }
                    if (cf == 2) // 終点角度
                    {
                        // The end pick is skipped while ep still equals sp.
                        if (sp.Distance3D(ep) > 0) // 距離があるか
                        {
                            pp = temp.search(tt, Count, ep, rl); // 座標上検索
                        }
                    }
                    if (pp > 0) // ヒットするかどうか
                    {
                        if (cf == 0)
                        {
                            vecHoj.Clear();
                        }
                        else
                        {
                            vecHoj.AddChk(vv);
                        }
                    }
                }
            }
            vecHoj.Draw(Gp, Csd, CLayer, 19);
            vecDrF.Draw(Gp, Csd, CLayer, 19);
            if (cf > 2)
            {
                // Only exactly two picks commit a dimension; with more or fewer, cf > 2 just
                // clears the picks and the preview.
                if (vecHoj.Count == 2)
                {
                    TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                    sub1.Em.FigType = 520;
                    sub1.SetAng(cp, sp, ep, mv);
                    vecFigElm.Add(sub1);
                }

                vecHoj.Clear();
                vecDrF.Clear();
            }
            return arcSub1;
        }

        /// <summary>
        /// Runs the same steps as figDimAng but returns the number of picks left in vecHoj instead
        /// of the arc. That number is 0 after any commit pass, since vecHoj is cleared there.
        /// </summary>
        public int figDimAng2(System.Drawing.Graphics Gp, TalvaTia.Dim.ClsDimensionSet SDim, TalvaTia.SET.ClsSetData Csd,
                                       TalvaTia.SET.ClsLayer CLayer, TalvaTia.Fig.ClsXYZ cp, TalvaTia.Fig.ClsXYZ sp,
                                       TalvaTia.Fig.ClsXYZ ep, TalvaTia.Fig.ClsXYZ mv, int cf)
        {
            int Count = 0; int pp = 0; int tt = 2;

            TalvaTia.Fig.ClsXYZ Shp = new TalvaTia.Fig.ClsXYZ();
            Shp.Set(sp);
            double rl = getL(Csd);
            TalvaTia.Fig.ClsArc arcSub1 = new TalvaTia.Fig.ClsArc();

            if (this.vecHoj.Count >= 2)
            {
                TalvaTia.Fig.ClsLine ll1 = (TalvaTia.Fig.ClsLine)vecHoj[0];
                TalvaTia.Fig.ClsLine ll2 = (TalvaTia.Fig.ClsLine)vecHoj[1];
                TalvaTia.Fig.ClsCrossPoints cs = ll1.crsll(ll2);
                if (cs.cf == 1)
                {
                    cp.Set(cs.pa);
                    TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                    sub1.Em.FigType = 520;
                    sub1.SetAng(cp, sp, ep, mv);
                    arcSub1.Set(sub1.DArc);
                    vecDrF.Clear();
                    vecDrF.Add(sub1);
                }
            }
            else
            {
                TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList(2);
                int Count2 = temp.Count;
                for (Count = Count2 - 1; Count >= 0; Count += -1)
                {
                    object vv = new object();
                    vv = temp[Count];
                    pp = 0;
                    if (cf > 2)
                    {
                        if (vecHoj.Count == 0) cf = 0;
                        if (vecHoj.Count == 1) cf = 1;
                    }
                    if (cf == 1) // 始点
                    {
                        pp = temp.search(tt, Count, sp, rl); // 座標上検索
                    }
                    if (cf == 2) // 終点角度
                    {
                        if (sp.Distance3D(ep) > 0) // 距離があるか
                        {
                            pp = temp.search(tt, Count, ep, rl); // 座標上検索
                        }
                    }
                    if (pp > 0) // ヒットするかどうか
                    {
                        if (cf == 0)
                        {
                            vecHoj.Clear();
                        }
                        else
                        {
                            vecHoj.AddChk(vv);
                        }
                    }
                }
            }
            vecHoj.Draw(Gp, Csd, CLayer, 19);
            vecDrF.Draw(Gp, Csd, CLayer, 19);
            if (cf > 2)
            {
                if (vecHoj.Count == 2)
                {
                    TalvaTia.Dim.ClsDimension sub1 = new TalvaTia.Dim.ClsDimension(SDim);
                    sub1.Em.FigType = 520;
                    sub1.SetAng(cp, sp, ep, mv);
                    vecFigElm.Add(sub1);
                }

                vecHoj.Clear();
                vecDrF.Clear();
            }
            return vecHoj.Count;
        }

        /// <summary>
        /// Two-stage offset of one picked figure. While fieldNo is below 3, every figure is tested
        /// at mv and drawn with mode -1 when hit and 0 when not, and with cf &gt; 0 the hit
        /// replaces the contents of vecHoj. From fieldNo 3 on, getPararell builds the offset copy
        /// at mv and distance la into vecDrF, and cf &gt; 0 stores it in vecFigElm and empties
        /// vecDrF and vecHoj. vecHoj and the vecSrc member are drawn with mode -1 at the start of
        /// every call.
        /// </summary>
        public void figOff(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd, TalvaTia.SET.ClsLayer CLayer,
                           int fieldNo, TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ mv, double la, int cf)
        {
            int Count = 0; int pp = 0; int tt = 6;

            TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList(); // 図形LIST
            double rl = getL(Csd);
            int Num = 0;
            if (fieldNo < 3) Num = 0; else Num = 1;
            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);
            if (Num == 0)
            {
                int Count2 = temp.Count;
                for (Count = Count2 - 1; Count >= 0; Count += -1)
                {
                    object vv = new object();
                    vv = temp[Count];
                    pp = temp.search(tt, Count, mv, rl);// 座標上検索
                    if (pp > 0)
                    {
                        // Each hit clears vecHoj before adding, and the loop runs from the last
                        // index down, so with several hits the one with the lowest index stays
                        // picked.
                        if (cf > 0)
                        {
                            vecHoj.Clear();
                            vecHoj.Add(vv);
                        }
                        TalvaTia.SET.ClsFigA.Draw(0, vv, Gp, Csd, CLayer, -1);
                    }
                    else
                    {
                        TalvaTia.SET.ClsFigA.Draw(0, vv, Gp, Csd, CLayer, 0);
                    }
                }
            }
            else
            {
                if (vecHoj.Count > 0)
                {
                    vecDrF.Clear();
                    // The earlier preview is dropped, and vecDrF becomes the list getPararell
                    // returns for the picked figures.
                    vecDrF = vecHoj.getPararell(mv, la);
                }
                if (cf > 0)
                {
                    // All offset pieces are wrapped into one ClsFigList, set from Csd and vecDrF,
                    // and added to vecFigElm as a single element through Add2.
                    TalvaTia.FigList.ClsFigList vv = new ClsFigList();
                    vv.Set(Csd, vecDrF);
                    vecFigElm.Add2(vv);
                    vecDrF.Clear();
                    vecHoj.Clear();
                }
            }
        }

        /// <summary>
        /// Repeated offset of the figure list tied to a picked figure: up to cnt copies at
        /// distances la, 2*la and so on to cnt*la. Below fieldNo 3, vecDrF and vecHoj are reset and
        /// the pick works as in figOff. From fieldNo 3 on, ClsOffset is set from the list
        /// GetFigList returns for vecHoj[0] among the results of getSrchFigLC, and each offset is
        /// converted back to a figure list. With cf &gt; 0 the copies are added to vecFigElm as one
        /// list and the working lists are cleared.
        /// </summary>
        public void figOff2(System.Drawing.Graphics Gp, TalvaTia.SET.ClsSetData Csd, TalvaTia.SET.ClsLayer CLayer,
                           int fieldNo, TalvaTia.Fig.ClsXYZ sp, TalvaTia.Fig.ClsXYZ mv, double la, int cnt, int cf)
        {
            int Count = 0; int pp = 0; int tt = 6;

            TalvaTia.FigList.ClsFigList temp = this.vecFigElm.GetFigDataList(); // 図形LIST
            double rl = getL(Csd);
            int Num = 0;
            if (fieldNo < 3)
            {
                Num = 0;
                vecDrF.Clear();
                vecHoj.Clear();
            }
            else
            {
                Num = 1;
            }
            if (Num == 0)
            {
                int Count2 = temp.Count;
                for (Count = Count2 - 1; Count >= 0; Count += -1)
                {
                    object vv = new object();
                    vv = temp[Count];
                    pp = temp.search(tt, Count, mv, rl);// 座標上検索
                    if (pp > 0)
                    {
                        if (cf > 0)
                        {
                            vecHoj.Clear();
                            vecHoj.Add(vv);
                        }
                        TalvaTia.SET.ClsFigA.Draw(0, vv, Gp, Csd, CLayer, -1);
                    }
                    else
                    {
                        TalvaTia.SET.ClsFigA.Draw(0, vv, Gp, Csd, CLayer, 0);
                    }
                }
            }
            else
            {
                if (vecHoj.Count > 0)
                {
                    TalvaTia.FigList.ClsFigList vvS = temp.getSrchFigLC();
                    TalvaTia.FigList.ClsFigList ck = vvS.GetFigList(vecHoj[0]);
                    TalvaTia.Offset.ClsOffset ofsS = new TalvaTia.Offset.ClsOffset();
                    ofsS.Set(ck);
                    double tl = 0;
                    double szn0 = 0; double szn1 = 0;
                    tl = ck.GetTotalLength();
                    szn0 = tl; szn1 = tl;
                    if (ofsS.Count > 0)
                    {
                        vecDrF.Clear();
                        int szc = 0;
                        for (int cj = 1; cj < cnt + 1; cj++)
                        {
                            TalvaTia.Offset.ClsOffset ofs = new TalvaTia.Offset.ClsOffset();
                            // Each copy is offset from the original held in ofsS by la * cj, not
                            // from the previous copy, with vecHoj[0] passed along.
                            ofs = ofsS.GetOffset(mv, la * cj, vecHoj[0]);
                            ck = ofs.Convert();
                            double tl1 = 0;
                            tl1 = ck.GetTotalLength();
                            // szn0 is how much shorter this copy is than the one before, and szn1
                            // is the same for the previous copy. The first copy is always kept,
                            // and a later copy ends the loop when that change flips sign. Lengths
                            // 100, 92, 84, 80, 83 give changes 8, 8, 4, -3, so three copies are
                            // kept and the fourth breaks the loop. A change of exactly 0 makes the
                            // product 0 and does not stop it.
                            szn0 = tl - tl1;
                            if ((szc > 0) && (((szn0 * szn1) < 0)))
                            {
                                break;
                            }
                            else
                            {
                                tl = tl1; szn1 = szn0; szc = szc + 1;
                                vecDrF.Add(ck);
                            }
                        }
                    }
                }
                if (cf > 0)
                {
                    TalvaTia.FigList.ClsFigList ck = new ClsFigList();
                    // The new list is set from all accepted copies in vecDrF and added as one
                    // element through Add2.
                    ck.Set(vecDrF);
                    vecFigElm.Add2(ck);
                    vecDrF.Clear();
                    vecHoj.Clear();
                }
            }
            // vecHoj is drawn with mode -1 on every call, after it may have been reset or refilled
            // above.
            vecHoj.Draw(Gp, Csd, CLayer, -1);
        }

        // 円接線の計算
        public TalvaTia.FigList.ClsFigList CalcTanCircCF(TalvaTia.Fig.ClsXYZ pp)
        {
            // Returns the circles centred on the point in vecHoj[0] that touch the figure in
            // vecHoj[1]. Any count other than two gives an empty list, and vecHoj[0] must be a
            // ClsPoint or the cast throws. When the second figure is a point, the radius is the
            // distance between them, so points (0,0) and (3,4) give 5; when it is a line, the
            // radius is DistanceLP from the centre. A radius of 0 adds nothing.
            TalvaTia.FigList.ClsFigList vecTanCir = new ClsFigList();
            int Count1 = vecHoj.Count;
            if (Count1 != 2) return vecTanCir;
            TalvaTia.Fig.ClsPoint sub1 = (TalvaTia.Fig.ClsPoint)vecHoj[0];
            object vv = vecHoj[1];
            double rr = 0;
            // Types are matched by their full type-name string against the ClsFigType constants,
            // so an object of any other runtime type, subclasses included, falls through every
            // branch and gives an empty list.
            if (vv.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsPoint)
            {
                TalvaTia.Fig.ClsPoint sub2 = new TalvaTia.Fig.ClsPoint();
                sub2 = (TalvaTia.Fig.ClsPoint)vv;
                rr = sub2.Sp.Distance2D(sub1.Sp);
            }
            else if (vv.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine)
            {
                TalvaTia.Fig.ClsLine sub2 = new TalvaTia.Fig.ClsLine();
                sub2 = (TalvaTia.Fig.ClsLine)vv;
                rr = sub2.DistanceLP(sub1.Sp);
            }
            else if (vv.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc)
            {
                TalvaTia.Fig.ClsArc sub4 = new TalvaTia.Fig.ClsArc();
                sub4 = (TalvaTia.Fig.ClsArc)vv;
                rr = sub4.Cp.Distance3D(sub1.Sp);
                // With distance d from the centre of the point's circle to the arc centre and arc
                // radius r, the tangent circles have radii d+r and |d-r|. For d = 10 and r = 3 they
                // are 13 and 7.
                double R1 = rr + sub4.rr;
                double R2 = Math.Abs(rr - sub4.rr);
                TalvaTia.Fig.ClsArc sub5 = new TalvaTia.Fig.ClsArc();
                sub5.Set(sub1.Sp, R1);
                TalvaTia.Fig.ClsArc sub6 = new TalvaTia.Fig.ClsArc();
                sub6.Set(sub1.Sp, R2);
                TalvaTia.Fig.ClsCrossPoints sp1 = new TalvaTia.Fig.ClsCrossPoints();
                sp1 = sub4.crsrr(sub5);
                TalvaTia.Fig.ClsCrossPoints sp2 = new TalvaTia.Fig.ClsCrossPoints();
                sp2 = sub4.crsrr(sub6);
                // Each candidate circle is kept only when crsrr reports cf == 1 against the arc.
                // rr is then set to 0, so the single-circle step below adds nothing for arcs.
                if (sp1.cf == 1)
                {
                    vecTanCir.Add(sub5);
                }
                if (sp2.cf == 1)
                {
                    vecTanCir.Add(sub6);
                }
                rr = 0;
            }
            if (rr > 0)
            {
                TalvaTia.Fig.ClsArc cir = new TalvaTia.Fig.ClsArc();
                cir.Set(sub1.Sp, rr);
                vecTanCir.Add(cir);
            }
            return vecTanCir;
        }

        public double getL(TalvaTia.SET.ClsSetData Csd)
        {
            // Uses the search length srchl stored in Csd as the screen-side tolerance.
            return getL(Csd, Csd.srchl);
        }

        public double getL(TalvaTia.SET.ClsSetData Csd, double rl)
        {
            // The screen length is divided by Scale times ZoomScale, so srchl 6 at Scale 1 and
            // ZoomScale 2 gives 3 model units. Zooming in shrinks the reach in model units, and
            // the reach on screen stays the same.
            double lr = rl / (Csd.Scale * Csd.ZoomScale);
            return lr;
        }

        /// <summary>
        /// For each line or arc in vecFig, pa is the point getVerticalPoint or getVerticalPoint2
        /// returns for sp, and pb is the point getDirectionPLeft gives from sp and pa. Each match
        /// overwrites both, so the result reflects the last line or arc in the list. Other types
        /// are skipped, and an empty list returns the ClsCrossPoints as constructed.
        /// </summary>
        private TalvaTia.Fig.ClsCrossPoints GetOnlineDirection(TalvaTia.Fig.ClsXYZ sp, TalvaTia.FigList.ClsFigList vecFig)
        {
            TalvaTia.Fig.ClsCrossPoints mp = new TalvaTia.Fig.ClsCrossPoints();
            foreach (object vfg in vecFig)
            {
                if (vfg.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine)
                {
                    TalvaTia.Fig.ClsLine vv = new TalvaTia.Fig.ClsLine();
                    vv = (TalvaTia.Fig.ClsLine)vfg;
                    mp.pa = vv.getVerticalPoint(sp);
                    mp.pb = vv.getDirectionPLeft(sp, mp.pa);
                }

                else if (vfg.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsArc)
                {
                    TalvaTia.Fig.ClsArc vv = new TalvaTia.Fig.ClsArc();
                    vv = (TalvaTia.Fig.ClsArc)vfg;
                    mp.pa = vv.getVerticalPoint2(sp);
                    mp.pb = vv.getDirectionPLeft(sp, mp.pa);
                }
            }
            return mp;
        }
        #endregion "FIG. ここ迄****************************************************************************************************
    }
}
