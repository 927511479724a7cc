/*
 * Makes rotated copies of a figure and trims lines and arcs in the shared figure store vecFigElm
 * at their cross points. Each trim method first picks figures near the given points within a
 * tolerance, then finds a foot point pl on the figure being cut. It narrows a set of candidate
 * cross points with getCrossPoint. When cf is 1 it cuts the figure with GetTrim; otherwise it
 * paints the affected span in eBACK as a preview. Pieces collect in the shared list vecHoj, while
 * vecDrF, vecTmp and vecOrg carry the base figure, marked figures and pre-marking copies. On
 * commit, the originals go to UndoDelCmd before vecHoj is added with Add2, and the PB variants
 * split the work into a base-finding call and a cutting call.
 */
using System;

using System.Drawing;
using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.ClsNC.WjFlow;

namespace TalvaTia.FigList
{
   public partial class ClsVecFigElm
    {
        /// <summary>
        /// Returns Cnt copies of Obj turned about mv, each ang degrees further than the one before,
        /// and Obj itself is not among them. Only ClsLine, ClsArc, ClsText, ClsText2 and ClsLeed
        /// are handled. Any other type, or a Cnt of 0 or less, gives an empty list.
        /// </summary>
        public ClsFigList copyRoate(object Obj, ClsXYZ mv, double ang, int Cnt)
        {
            // These hold running angles for the start point, end point and centre, plus their
            // fixed distances from mv. Each loop pass advances the angles in place.
            double aSpa=0, aSpb = 0, aCp=0;
            double lSp = 0, lSpb = 0, lCp = 0;
            // Converts degrees to radians. For example, ang 90 gives about 1.5708, so with Cnt 3
            // the copies sit at +90, +180 and +270 degrees from the source.
            double ag = ang * System.Math.PI / 180;
            ClsFigList po = new ClsFigList();
            // The type test compares the runtime type name string with ClsFigType constants, so a
            // subclass of these figure classes has a different name and falls through to the empty
            // result.
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine oLine = new ClsLine();
                oLine.Set((ClsLine)Obj);
                // Del is cleared on the working figure before the loop, so every copy below is Set
                // from a figure whose Em.Del is 0.
                oLine.Em.Del = 0;
                // Puts both end points in polar form about mv, using the angle from aTan3 and the
                // distance from Distance3D. Each pass adds ag to the angles and rebuilds the
                // points with polarToRect at the same distances.
                aSpa = mv.aTan3(oLine.Sp);
                aSpb = mv.aTan3(oLine.Ep);
                lSp = oLine.Sp.Distance3D(mv);
                lSpb = oLine.Ep.Distance3D(mv);
                // Each pass starts a new figure Set from oLine, so its other attributes carry
                // over, and then overwrites only Sp and Ep.
                for (int i = 0; i < Cnt; i++)
                {
                    ClsLine oLn = new ClsLine();
                    oLn.Set(oLine);
                    // Angles accumulate, so copy i sits (i+1)·ag from the source. Distances stay
                    // fixed, which keeps each point on its own circle about mv.
                    aSpa = aSpa + ag;
                    aSpb = aSpb + ag;
                    oLn.Sp = mv.polarToRect(lSp, aSpa);
                    oLn.Ep = mv.polarToRect(lSpb, aSpb);
                    po.Add(oLn);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc oArc = new ClsArc();
                oArc.Set((ClsArc)Obj);
                oArc.Em.Del = 0;
                aSpa = mv.aTan3(oArc.Sp);
                aSpb = mv.aTan3(oArc.Ep);
                // An arc also turns its centre Cp, and all three points move by the same ag, so
                // the arc is turned as a whole rather than reshaped.
                aCp = mv.aTan3(oArc.Cp);
                lSp = oArc.Sp.Distance3D(mv);
                lSpb = oArc.Ep.Distance3D(mv);
                lCp = oArc.Cp.Distance3D(mv);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsArc oLn = new ClsArc();
                    oLn.Set(oArc);
                    aSpa = aSpa + ag;
                    aSpb = aSpb + ag;
                    aCp = aCp + ag;
                    oLn.Cp = mv.polarToRect(lCp, aCp);
                    oLn.Sp = mv.polarToRect(lSp, aSpa);
                    oLn.Ep = mv.polarToRect(lSpb, aSpb);
                    po.Add(oLn);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsText)
            {
                // A text copy is placed by its single point Sp. Nothing here changes any other
                // field, so each copy moves around mv and keeps everything else it got from Set.
                ClsText oTxt = new ClsText();
                oTxt.Set((ClsText)Obj);
                oTxt.Em.Del = 0;
                aSpa = mv.aTan3(oTxt.Sp);
                lSp = oTxt.Sp.Distance3D(mv);
               
                for (int i = 0; i < Cnt; i++)
                {
                    ClsText oLn = new ClsText();
                    oLn.Set(oTxt);
                    aSpa = aSpa + ag;
                    oLn.Sp = mv.polarToRect(lSp, aSpa);
                    po.Add(oLn);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsText2)
            {
                ClsText2 oTxt = new ClsText2();
                oTxt.Set((ClsText2)Obj);
                oTxt.Em.Del = 0;
                aSpa = mv.aTan3(oTxt.Sp);
                lSp = oTxt.Sp.Distance3D(mv);

                for (int i = 0; i < Cnt; i++)
                {
                    ClsText2 oLn = new ClsText2();
                    oLn.Set(oTxt);
                    aSpa = aSpa + ag;
                    oLn.Sp = mv.polarToRect(lSp, aSpa);
                    po.Add(oLn);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                // The ClsLeed case is matched by strClsWjFjLeed. It moves Cp, Sp and Ep the same
                // way as an arc.
                ClsLeed oLine = new ClsLeed();
                oLine.Set((ClsLeed)Obj);
                oLine.Em.Del = 0;
                aSpa = mv.aTan3(oLine.Sp);
                aSpb = mv.aTan3(oLine.Ep);
                aCp = mv.aTan3(oLine.Cp);
                lSp = oLine.Sp.Distance3D(mv);
                lSpb = oLine.Ep.Distance3D(mv);
                lCp = oLine.Cp.Distance3D(mv);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsLeed oLn = new ClsLeed();
                    oLn.Set(oLine);
                    aSpa = aSpa + ag;
                    aSpb = aSpb + ag;
                    aCp = aCp + ag;
                    oLn.Cp = mv.polarToRect(lCp, aCp);
                    oLn.Sp = mv.polarToRect(lSp, aSpa);
                    oLn.Ep = mv.polarToRect(lSpb, aSpb);
                    // SetLineArc runs on each copy after its three points are replaced and before
                    // it is added to the result.
                    oLn.SetLineArc();
                    po.Add(oLn);
                }
            }
            // Copies are in rotation order, the first one ag away from the source.
            return  po;
        }

        /// <summary>一定距離の切取(直線指示)</summary>
        /// <param name="Gp">描画グラフィック</param>
        /// <param name="Csd">表現設定</param>
        /// <param name="CLayer">描画レイヤ</param>
        /// <param name="pp">直線指示</param>
        /// <param name="cf">強制再描画</param>
        public void figTrim(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ pp, int cf)
        {
            // Trims every line or arc found near pp back to the cross points that bound its foot
            // point. With cf 1, the pieces from GetTrim replace the found figures. Any other cf
            // only paints in eBACK as a preview. vecHoj is shared, so it is cleared first to hold
            // just this call's pieces.
            vecHoj.Clear();
            // L is the pick tolerance from getL(Csd). It bounds how far from pp a figure may lie
            // and still be picked.
            double L = getL(Csd);
            ClsFigList _boxlist = vecFigElm.GetFigDataList();
            ClsCrossPoints cc = new ClsCrossPoints();
            // The search runs on _boxlist, the same list later used for cross points.
            ClsFigList vec = _boxlist.getSrchFigLC(Gp, Csd, CLayer, pp, L);
            ClsXYZ pl = new ClsXYZ();
            if (vec.Count > 0)
            {
                foreach (Object s in vec)
                {
                    if (s.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine sLine = new ClsLine();
                        sLine.Set((ClsLine)s);
                        // pl is the point on this line given by getVerticalPoint(pp).
                        // getCrossPoint uses it to choose, from va, the crosses that bound the
                        // span.
                        pl.Set(sLine.getVerticalPoint(pp));
                        System.Collections.ArrayList va = new System.Collections.ArrayList();
                        // va gathers the points where s crosses other figures in _boxlist. These
                        // are the only candidates getCrossPoint can pick from.
                        va = _boxlist.getVectorCrossPoint(s);
                        cc = sLine.getCrossPoint(pl, va);
                        if (cf == 1)
                        {
                            // The code uses cc.pa and cc.pb as a pair only when cc.cf is above 1.
                            // With one crossing or none, this line adds nothing to vecHoj.
                            if (cc.cf > 1)
                            {
                                System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                vec2 = sLine.GetTrim(cc);
                                if (vec2.Count > 0)
                                {
                                    for (int i = 0; i < vec2.Count; i++)
                                    {
                                        vecHoj.Add(vec2[i]);
                                    }
                                }
                            }
                        }else
                        {
                            // In preview, if there are two bounding crosses, only the pa–pb span
                            // is painted in eBACK at the line's own width. Otherwise the whole
                            // line is painted.
                            int lw = sLine.Em.LineWidth;
                            if (cc.cf > 1)
                            {
                                sLine.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc.pa, cc.pb);
                            }
                            else
                            {
                                sLine.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                            }
                        }
                    }
                    else if (s.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc sArc = new ClsArc();
                        sArc.Set((ClsArc)s);
                        // For an arc, pl comes from getVerticalPoint(pp) in the same way. GetTrim
                        // for arcs takes pl as well as cc.
                        pl.Set(sArc.getVerticalPoint(pp));
                        System.Collections.ArrayList va = new System.Collections.ArrayList();
                        va = _boxlist.getVectorCrossPoint(s);
                        // An arc that crosses no other figure is never cut here. It is painted
                        // whole in eBACK whatever cf is.
                        if (va.Count > 0)
                        {
                            ClsXYZ cp = new ClsXYZ();
                            cp = (ClsXYZ)(va[0]);
                            cc = sArc.getCrossPoint(pl, va);
                            if (cf == 1)
                            {
                                if (cc.cf > 1)
                                {
                                    System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                    vec2 = sArc.GetTrim(cc,pl);
                                    if (vec2.Count > 0)
                                    {
                                        for (int i = 0; i < vec2.Count; i++)
                                        {
                                            vecHoj.Add(vec2[i]);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                int lw = sArc.Em.LineWidth;                                                               
                                if (cc.cf > 1)
                                {
                                    sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw,cc);
                                }
                                else
                                {
                                    sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                }
                            }
                        }
                        else
                        {
                            int lw = sArc.Em.LineWidth;
                            sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                        }
                    }
                }
            }
            // UndoDelCmd gets the whole picked list vec, trimmed or not. The pieces are wrapped in
            // a new ClsFigList before Add2, so only figures whose cc.cf was above 1 come back as
            // pieces.
            if (cf == 1)
            {
                vecFigElm.UndoDelCmd(vec);
                ClsFigList Ff = new ClsFigList();
                Ff.Set(vecHoj);
                vecFigElm.Add2(Ff);
            }
        }

        /// <summary>
        /// 一定距離切取(２点指示)、ベースラインに沿った図形はマーキング
        /// </summary>
        /// <param name="Gp">描画グラフィック</param>
        /// <param name="Csd">表現設定</param>
        /// <param name="CLayer">描画レイヤ</param>
        /// <param name="BasePt">ベース図形直線（大体）指示点</param>
        /// <param name="pp">直線指示</param>
        /// <param name="cf">強制再描画</param>
        public void figTrim2P(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ BasePt, ClsXYZ pp, int cf)
        {
            
            // Cuts figures found at pp only where they cross a base figure picked at BasePt. All
            // four shared lists are cleared because this call fills vecDrF with the base, vecHoj
            // with pieces, vecOrg with copies taken before marking, and vecTmp with marked
            // figures.
            vecHoj.Clear();
            vecDrF.Clear();
            vecTmp.Clear();
            vecOrg.Clear();

            double L = getL(Csd);

            ClsFigList _boxlist = vecFigElm.GetFigDataList();
            ClsFigList vec = new ClsFigList();
            ClsCrossPoints cc = new ClsCrossPoints();
            // The base is searched through vecFigElm.GetSearchFigLC, and only vec1[0] is used.
            // When several figures lie within L, the first one listed becomes the base.
            ClsFigList vec1 = vecFigElm.GetSearchFigLC(BasePt, L);
            ClsXYZ pl = new ClsXYZ();
            if (vec1.Count > 0)
            {
                object basFig = vec1[0];
                vecDrF.Add(basFig);
                // If BasePt and pp are the same point, no second pick exists yet, so nothing is
                // cut and only the base is highlighted below.
                if(BasePt.Distance3D(pp)>0)
                {
                    vec = _boxlist.GetSearchFigLC(pp, L);
                    foreach (object s in vec)
                    {
                        if (s.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine sLine = new ClsLine();
                            sLine.Set((ClsLine)s);
                            pl.Set(sLine.getVerticalPoint(pp));
                            // Only crosses with the base become candidates: cf 0 adds none, cf 1
                            // adds pa, and cf above 1 adds pa and pb. For example, a line meeting
                            // a base circle twice gets both points, and getCrossPoint then chooses
                            // from them using pl.
                            cc = sLine.cross(basFig);   // ベース図形
                            System.Collections.ArrayList va = new System.Collections.ArrayList();
                            if (cc.cf > 0)
                            {
                                va.Add(cc.pa);
                                if (cc.cf > 1) va.Add(cc.pb);
                            }
                            cc = sLine.getCrossPoint(pl, va);
                            if (cf == 1)      // 切取
                            {
                                if (cc.cf > 1)
                                {
                                    System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                    vec2 = sLine.GetTrim(cc);
                                    if (vec2.Count > 0)
                                    {
                                        for (int i = 0; i < vec2.Count; i++)
                                        {
                                            vecHoj.Add2(vec2[i]);
                                        }
                                    }
                                }
                            }
                            else            // マーキング
                            {
                                // Marking first keeps an untouched copy in vecOrg. It then moves
                                // the line's ends to pa and pb when both exist, paints it in eBACK
                                // and holds it in vecTmp.
                                int lw = sLine.Em.LineWidth;
                                ClsLine dr = new ClsLine();
                                dr.Set(sLine);
                                vecOrg.Add2(dr);
                                if (cc.cf > 1)
                                {
                                    sLine.Sp.Set(cc.pa) ;
                                    sLine.Ep.Set(cc.pb);
                                }
                                sLine.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                vecTmp.Add2(sLine);
                            }
                        }
                        else if (s.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc sArc = new ClsArc();
                            sArc.Set((ClsArc)s);
                            pl.Set(sArc.getVerticalPoint(pp));
                            cc = sArc.cross(basFig);
                            System.Collections.ArrayList va = new System.Collections.ArrayList();
                            if (cc.cf > 0)
                            {
                                va.Add(cc.pa);
                                if (cc.cf > 1) va.Add(cc.pb);
                            }
                            // An arc that does not meet the base is painted whole in eBACK and put
                            // in vecTmp, whatever cf is. It remains in vec, so a commit still
                            // passes it to UndoDelCmd.
                            if (va.Count > 0)
                            {
                                ClsXYZ cp = new ClsXYZ();
                                cp = (ClsXYZ)(va[0]);
                                cc = sArc.getCrossPoint(pl, va);
                                if (cf == 1)
                                {
                                    if (cc.cf > 1)
                                    {
                                        System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                        vec2 = sArc.GetTrim(cc,pl);
                                        if (vec2.Count > 0)
                                        {
                                            for (int i = 0; i < vec2.Count; i++)
                                            {
                                                vecHoj.Add2(vec2[i]);
                                            }
                                        }
                                    }
                                }
                                else       // マーキング
                                {
                                    int lw = sArc.Em.LineWidth;
                                    // Unlike the line case, the arc itself, not a copy made for
                                    // it, goes into vecOrg and then also into vecTmp.
                                    vecOrg.Add2(sArc);
                                    if (cc.cf > 1)
                                    {
                                        sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc);
                                    }
                                    else
                                    {
                                        sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                        string hh = sArc.toString();
                                    }
                                    vecTmp.Add2(sArc);
                                }
                            }
                            else
                            {
                                int lw = sArc.Em.LineWidth;
                                sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                vecTmp.Add2(sArc);
                            }
                        }
                    }
                }
            }

            // In both modes the base is drawn in eCHKD and the pieces in ePIK. In preview vecHoj
            // is never filled, so nothing is drawn in ePIK.
            vecDrF.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eCHKD);
            vecHoj.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.ePIK);

            // Commit passes each picked figure to UndoDelCmd one at a time, then adds all pieces
            // with a single Add2 call.
            if (cf == 1)
            {
                foreach (object s in vec)
                {
                    vecFigElm.UndoDelCmd(s);
                }
                vecFigElm.Add2(vecHoj);
            }
           
        }
        /// <summary>
        /// Two-call form of figTrim2P. With BaseFig null, it only looks up the base at BasePt and
        /// returns it in vecDrF, ready to be passed back as BaseFig. With BaseFig given, it cuts
        /// the figures found at pp against that base, and vecDrF, which is also the return value,
        /// stays empty.
        /// </summary>
        public ClsFigList figTrim2PB(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ BasePt, Object BaseFig, ClsXYZ pp, int cf)
        {
            vecHoj.Clear();
            vecDrF.Clear();
            vecTmp.Clear();
            vecOrg.Clear();
            double L = getL(Csd);

            ClsFigList vec = new ClsFigList();
            ClsXYZ pl = new ClsXYZ();
            ClsCrossPoints cc = new ClsCrossPoints();
           
            // First call: no figure is cut and vec stays empty, so even with cf 1 the commit below
            // deletes nothing and adds an empty vecHoj.
            if (BaseFig == null)
            {
                ClsFigList vec1 = vecFigElm.GetSearchFigLC(BasePt, L);
                if (vec1.Count > 0 )
                {
                    BaseFig = vec1[0];
                    vecDrF.Add(BaseFig);
                }
            } else
            {
                // Second call: if BasePt equals pp, all cutting is skipped. Figures are searched
                // directly in vecFigElm with tolerance L.
                if (BasePt.Distance3D(pp) > 0)
                {
                    vec = vecFigElm.GetSearchFigLC(pp, L);
                    foreach (Object s in vec)
                    {
                        if (s.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine sLine = new ClsLine();
                            sLine.Set((ClsLine)s);
                           
                            pl.Set(sLine.getVerticalPoint(pp));
                            cc = sLine.cross(BaseFig);            // ベース図形
                            // The candidates are the crosses with BaseFig only, up to two,
                            // following the same rule as figTrim2P.
                            System.Collections.ArrayList va = new System.Collections.ArrayList();
                            if (cc.cf > 0)
                            {
                                va.Add(cc.pa);
                                if (cc.cf > 1) va.Add(cc.pb);
                            }
                            cc = sLine.getCrossPoint(pl, va);
                            if (cf == 1)      // 切取
                            {
                                if (cc.cf > 1)
                                {
                                    System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                    vec2 = sLine.GetTrim(cc);
                                    if (vec2.Count > 0)
                                    {
                                        for (int i = 0; i < vec2.Count; i++)
                                        {
                                            vecHoj.Add2(vec2[i]);
                                        }
                                    }
                                }
                            }
                            else            // マーキング
                            {
                                // The marking path matches figTrim2P: copy into vecOrg, clip to
                                // pa–pb when both exist, paint in eBACK, and keep the result in
                                // vecTmp.
                                int lw = sLine.Em.LineWidth;
                                ClsLine dr = new ClsLine();
                                dr.Set(sLine);
                                vecOrg.Add2(dr);
                                if (cc.cf > 1)
                                {
                                    sLine.Sp.Set(cc.pa);
                                    sLine.Ep.Set(cc.pb);
                                }
                                sLine.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                vecTmp.Add2(sLine);
                            }
                        }
                        else if (s.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc sArc = new ClsArc();
                            sArc.Set((ClsArc)s);
                            pl.Set(sArc.getVerticalPoint(pp));
                            cc = sArc.cross(BaseFig);            // ベース図形
                            System.Collections.ArrayList va = new System.Collections.ArrayList();
                            if (cc.cf > 0)
                            {
                                va.Add(cc.pa);
                                if (cc.cf > 1) va.Add(cc.pb);
                            }
                            if (va.Count > 0)
                            {
                                ClsXYZ cp = new ClsXYZ();
                                cp = (ClsXYZ)(va[0]);
                                cc = sArc.getCrossPoint(pl, va);
                                if (cf == 1)
                                {
                                    if (cc.cf > 1)
                                    {
                                        System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                        vec2 = sArc.GetTrim(cc, pl);
                                        if (vec2.Count > 0)
                                        {
                                            for (int i = 0; i < vec2.Count; i++)
                                            {
                                                vecHoj.Add2(vec2[i]);
                                            }
                                        }
                                    }
                                }
                                else       // マーキング
                                {
                                    int lw = sArc.Em.LineWidth;
                                    vecOrg.Add2(sArc);
                                    if (cc.cf > 1)
                                    {
                                        sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc);
                                    }
                                    else
                                    {
                                        sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw) ;
                                        string hh = sArc.toString();
                                    }
                                    vecTmp.Add2(sArc);
                                }
                            }
                            else
                            {
                                int lw = sArc.Em.LineWidth;
                                sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                vecTmp.Add2(sArc);
                            }
                        }
                    }
                    
                }
            }

            // In the second call vecDrF is empty, so only the pieces in vecHoj are drawn here.
            vecDrF.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eCHKD);
            vecHoj.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.ePIK);

            if (cf == 1)
            {
                foreach (Object s in vec) {
                    vecFigElm.UndoDelCmd(s);
                }
                vecFigElm.Add2( vecHoj);
            }
            return vecDrF;
        }

        /// <summary>
        /// 切取３２３変更（一定距離指示２点、直線指示１、１２の囲まれた内部図形は削除）
        ///  ベースラインに沿った図形はマーキング
        /// </summary>
        /// <param name="Gp">描画グラフィック</param>
        /// <param name="Csd">表現設定</param>
        /// <param name="CLayer">描画レイヤ</param>
        /// <param name="pp">切取直線指示点</param>
        /// <param name="p1">一定距離指示点（大体）</param>
        /// <param name="cf">強制再描画</param>
        public void figTrim3P(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ BasePt, ClsXYZ p1, ClsXYZ pp,  int cf)
        {
            // Cuts the base figure itself, using the figures near p1 and pp as the cutters. The
            // list no collects the base at index 0, then every figure found near p1 and pp. The
            // crosses of the base with those figures are the candidates, and pl, taken from
            // BasePt, picks the span of the base to work on.
            ClsFigList no = new ClsFigList();
            ClsFigList vec =new  ClsFigList();
            ClsFigList _boxlist = vecFigElm.GetFigDataList();
            vecHoj.Clear();
            vecDrF.Clear();
            double L = getL(Csd);
            ClsCrossPoints cc = new ClsCrossPoints();
            // Only vecHoj and vecDrF are cleared here; vecTmp and vecOrg keep whatever an earlier
            // call left in them.
            ClsFigList vec1 = _boxlist.GetSearchFigLC(BasePt, L);
            ClsXYZ pl = new ClsXYZ();
            if (vec1.Count > 0)
            {
                object basFig = vec1[0];

                vecDrF.Add(basFig);// ベース図形
                // The base is added with Add before any neighbour, which keeps it at index 0.
                // getVectorCrossPoint(0) below depends on that position.
                no.Add(basFig);

                // If BasePt equals p1, no neighbours are gathered and nothing is cut, but the base
                // is still highlighted and repainted below.
                if (BasePt.Distance3D(p1) > 0)
                {
                    vec = _boxlist.GetSearchFigLC(p1, L);
                    foreach (object s in vec)
                    {
                        // Neighbours are added with AddChk, while the base uses Add. A figure
                        // found near both p1 and pp passes through AddChk twice.
                        no.AddChk(s);
                    }
                    vec = _boxlist.GetSearchFigLC(pp, L);
                    foreach (object s in vec)
                    {
                        no.AddChk(s);
                    }

                    if (basFig.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine baseline = new ClsLine();
                        baseline.Set((ClsLine)basFig);
                        pl.Set(baseline.getVerticalPoint(BasePt));
                        System.Collections.ArrayList va = new System.Collections.ArrayList();
                        // va holds the crosses of no[0], the base, with the other members of no.
                        // For example, a base line crossed once by a figure near p1 and once by
                        // one near pp gives two candidates, and getCrossPoint chooses from them
                        // using pl.
                        va = no.getVectorCrossPoint(0);
                        cc = baseline.getCrossPoint(pl, va);
                        if (cf == 1)
                        {
                            if (cc.cf > 1)
                            {
                                System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                vec2 = baseline.GetTrim(cc);
                                if (vec2.Count > 0)
                                {
                                    for (int i = 0; i < vec2.Count; i++)
                                    {
                                        vecHoj.Add(vec2[i]);
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Preview paints only the pa–pb span of the base in eBACK when both
                            // exist; otherwise it paints the whole base.
                            int lw = baseline.Em.LineWidth;
                            if (cc.cf > 1)
                            {

                                baseline.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc.pa, cc.pb);
                            }
                            else
                            {
                                baseline.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                            }
                        }
                    }
                    else if (basFig.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc sArc = new ClsArc();
                        sArc.Set((ClsArc)basFig);
                        pl.Set(sArc.getVerticalPoint(BasePt));
                        System.Collections.ArrayList va = new System.Collections.ArrayList();
                        va = no.getVectorCrossPoint(0);
                        // A base arc with no crosses against the gathered figures is painted whole
                        // in eBACK in either mode.
                        if (va.Count > 0)
                        {
                            ClsXYZ cp = new ClsXYZ();
                            cp = (ClsXYZ)(va[0]);
                            cc = sArc.getCrossPoint(pl, va);
                            if (cf == 1)
                            {
                                if (cc.cf > 1)
                                {
                                    System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                    vec2 = sArc.GetTrim(cc, pl);
                                    if (vec2.Count > 0)
                                    {
                                        for (int i = 0; i < vec2.Count; i++)
                                        {
                                            vecHoj.Add(vec2[i]);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                int lw = sArc.Em.LineWidth;
                                if (cc.cf > 1)
                                {
                                    sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc);
                                }
                                else
                                {
                                    sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                }
                            }
                        }
                        else
                        {
                            int lw = sArc.Em.LineWidth;
                            sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                        }
                    }
                }
            }

            vecDrF.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eCHKD); // ベース図形
            // Every gathered figure, base included, is then repainted in eBACK.
            no.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK);
            // Commit touches only the base: it goes to UndoDelCmd and its pieces are added.
            // Figures gathered in no stay in the store.
            if (cf == 1 && vec1.Count > 0)
            {
                // vec1[0] is read here only when a base was found.
                object st = vec1[0];  // ベース図形
                vecFigElm.UndoDelCmd(st);
                vecFigElm.Add2(vecHoj);
            }
        }
        /// <summary>
        /// Two-call form of figTrim3P. With BaseFig null, it only finds the base at BasePt and
        /// returns it in vecDrF. With BaseFig given, it gathers neighbours at p1 and pp and trims
        /// the base. BasePt must differ from p1, and p1 from pp, for any cutting to happen.
        /// </summary>
        public ClsFigList figTrim3PB(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ BasePt, Object BaseFig,ClsXYZ p1, ClsXYZ pp, int cf)
        {
            ClsFigList no = new ClsFigList();
            ClsFigList vec = new ClsFigList();
            vecHoj.Clear();
            vecDrF.Clear();
            vecTmp.Clear();
            double L = getL(Csd);
            ClsCrossPoints cc = new ClsCrossPoints();
            
            ClsXYZ pl = new ClsXYZ();
            // First call: no stays empty, so vecTmp is later set from an empty list.
            if (BaseFig == null)
            {
                ClsFigList vec1 = vecFigElm.GetSearchFigLC(BasePt, L);
                if (vec1.Count > 0)
                {
                    BaseFig = vec1[0];
                    vecDrF.Add(BaseFig);
                } 
            }
            else
            {
                // The base goes in at index 0, ahead of the neighbours, as getVectorCrossPoint(0)
                // expects.
                no.Add(BaseFig);
                if (BasePt.Distance3D(p1) > 0)
                {
                    vec = vecFigElm.GetSearchFigLC(p1, L);
                    foreach (object s in vec)
                        {
                            no.AddChk(s);
                        }
                        // p1 and pp must differ before the pp search and the cut run, a condition
                        // figTrim3P does not have.
                        if (p1.Distance3D(pp) > 0)
                        {
                            vec = vecFigElm.GetSearchFigLC(pp, L);
                            foreach (object s in vec)
                            {
                                no.AddChk(s);
                            }

                            if (BaseFig.GetType().ToString() == ClsFigType.strClsLine)
                            {
                                ClsLine baseline = new ClsLine();
                                baseline.Set((ClsLine)BaseFig);
                                pl.Set(baseline.getVerticalPoint(BasePt));
                                System.Collections.ArrayList va = new System.Collections.ArrayList();
                                va = no.getVectorCrossPoint(0);
                                cc = baseline.getCrossPoint(pl, va);
                                if (cf == 1)
                                {
                                    if (cc.cf > 1)
                                    {
                                        System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                        vec2 = baseline.GetTrim(cc);
                                        if (vec2.Count > 0)
                                        {
                                            for (int i = 0; i < vec2.Count; i++)
                                            {
                                                vecHoj.Add(vec2[i]);
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    int lw = baseline.Em.LineWidth;
                                    if (cc.cf > 1)
                                    {

                                        baseline.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc.pa, cc.pb);
                                    }
                                    else
                                    {
                                        baseline.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                    }
                                }
                            }
                            else if (BaseFig.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc sArc = new ClsArc();
                                sArc.Set((ClsArc)BaseFig);
                                pl.Set(sArc.getVerticalPoint(BasePt));
                                System.Collections.ArrayList va = new System.Collections.ArrayList();
                                va = no.getVectorCrossPoint(0);
                                if (va.Count > 0)
                                {
                                    ClsXYZ cp = new ClsXYZ();
                                    cp = (ClsXYZ)(va[0]);
                                    cc = sArc.getCrossPoint(pl, va);
                                    if (cf == 1)
                                    {
                                        if (cc.cf > 1)
                                        {
                                            System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                            vec2 = sArc.GetTrim(cc, pl);
                                            if (vec2.Count > 0)
                                            {
                                                for (int i = 0; i < vec2.Count; i++)
                                                {
                                                    vecHoj.Add(vec2[i]);
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        int lw = sArc.Em.LineWidth;
                                        if (cc.cf > 1)
                                        {
                                            sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw, cc);
                                        }
                                        else
                                        {
                                            sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                        }
                                    }
                                }
                                else
                                {
                                    int lw = sArc.Em.LineWidth;
                                    sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, lw);
                                }
                            }
                        }
                    }
            }

            vecDrF.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eCHKD); // ベース図形
            no.DrawCol(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK);
            // vecTmp ends up as the gathered set no, with the base first.
            vecTmp.Set(no);
            // In either call, cf 1 hands whatever BaseFig holds to UndoDelCmd and then adds
            // vecHoj. After a first call, vecHoj is still empty.
            if (cf == 1)
            {
                object st = BaseFig;  // ベース図形
                vecFigElm.UndoDelCmd(st);
                vecFigElm.Add2(vecHoj);
                
            }
            return vecDrF;
        }

       /// <summary>
        ///  切取 ３２（一定距離指示１、直線指示２.３）
       /// </summary>
        public void figTrim2(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ pp, ClsXYZ pa)
        {
            // Cuts every line or arc that GetSearchFigPLC finds for pp and pa, using pa as the
            // only cut point, and commits at once. There is no cf and no preview. vecHoj is
            // cleared so it collects only this call's pieces.
            vecHoj.Clear();
            double L = getL(Csd);
            ClsCrossPoints cc = new ClsCrossPoints();
            
            ClsFigList _boxlist = vecFigElm.GetFigDataList();
            // The search tolerance here is ClsCrossPoints.EPSS, not the L from getL.
            ClsFigList vec = _boxlist.GetSearchFigPLC(pp, pa,ClsCrossPoints.EPSS);
           
            ClsXYZ pl = new ClsXYZ();
            int ll = vec.Count;
            if (ll > 0)
            {
                // Walking from the end lets the arc branch remove vec[i] with RemoveObj without
                // shifting the entries still to be visited below it.
                for (int i = ll-1; i >= 0; i--)  // 切取を全部該当するまで行う 逆順に検索
                {
                    object s = vec[i];
                    if (s.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine sLine = new ClsLine();
                        sLine.Set((ClsLine)s);
                        // pl comes from getVerticalPoint(pp), and va holds only pa, so
                        // getCrossPoint works with pa as its single candidate. A line whose result
                        // has cf of 1 or less gives no pieces but stays in vec.
                        pl.Set(sLine.getVerticalPoint(pp));
                        System.Collections.ArrayList va = new System.Collections.ArrayList();
                        va.Add(pa);
                        cc = sLine.getCrossPoint(pl, va);
                        if (cc.cf > 1)
                        {
                            System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                            vec2 = sLine.GetTrim(cc);
                            if (vec2.Count > 0)
                            {
                                for (int j = 0; j < vec2.Count; j++)
                                {
                                    vecHoj.Add(vec2[j]);
                                }
                            }
                        }
                    }
                    else if (s.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc sArc = new ClsArc();
                        sArc.Set((ClsArc)s);
                        pl.Set(sArc.getVerticalPoint(pp));
                            System.Collections.ArrayList va = new System.Collections.ArrayList();
                            va.Add(pa);
                            if (va.Count > 0)
                            {
                                ClsXYZ cp = new ClsXYZ();
                                cp = (ClsXYZ)(va[0]);
                                cc = sArc.getCrossPoint(pl, va);

                                // An arc that gets cf 0 is removed from vec, so the commit leaves
                                // it in the store. One with cf 1 stays in vec and adds no pieces.
                                if (cc.cf == 0)
                                {
                                    vec.RemoveObj(s);
                                }
                                if (cc.cf > 1)
                                {
                                    System.Collections.ArrayList vec2 = new System.Collections.ArrayList();
                                    vec2 = sArc.GetTrim(cc, pl);
                                    if (vec2.Count > 0)
                                    {
                                        for (int j = 0; j < vec2.Count; j++)
                                        {
                                            vecHoj.Add(vec2[j]);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                sArc.Draw(Gp, Csd, CLayer, ClsEm.eCOLID.eBACK, ClsColor.BackWidth);
                            }
                    }
                }
            }
 
            // Commit runs only when something is left in vec: each entry goes to UndoDelCmd, then
            // all collected pieces are added with Add2.
            if (vec.Count> 0)          // 切取を確定（削除）
            {
                foreach (Object s in vec)
                {
                    vecFigElm.UndoDelCmd(s);
                }
                vecFigElm.Add2(vecHoj);
            }
        }
    }
}
