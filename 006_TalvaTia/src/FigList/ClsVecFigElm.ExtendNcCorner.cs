/*
 * Extends lines and arcs, builds lead-in NC data from a start point to a picked figure, and cuts
 * corners between two figures with a tangent arc or a chord line, all against the figure list in
 * vecFigElm. Each method searches vecFigElm near a picked point, builds a result and puts it in
 * vecDrF. When cf asks for it, the method commits: figures are added to vecFigElm, or NC data is
 * turned into temporary files and passed to ClsNcMake. The NC methods read vecDrF[0] when
 * committing, so if a call's own search finds nothing, it works on whatever an earlier call left
 * there. The extension and corner methods commit only on cf == 1, while the NC methods treat cf as
 * a command code that picks the output routine.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.SET;
namespace TalvaTia.FigList
{
    ///<summary>
    ///画図形の物理オブジェクトを保持するクラス
    ///</summary>
    public partial class ClsVecFigElm
    {
        ///<summary>
        ///図形のばしを行う
        ///</summary>
        public void figExtd(Graphics Gp, ClsSetData Csd,
                               ClsXYZ pp, double tl, int cf)
        {
            // -------------------------------------------
            ArrayList A1 = new ArrayList();
            // A1 collects the extended copies, A2 the original figures and NearE the end index
            // found for each. All three are appended in the same step, so one index i names the
            // same figure in each list, which the second loop relies on.
            ArrayList A2 = new ArrayList();
            ArrayList NearE = new ArrayList();
            int imin = 0;
            ClsXYZ mm = new ClsXYZ();
            ClsXYZ kk = new ClsXYZ();
            // cL is the pick tolerance derived from Csd and handed to each figure's search(pp,
            // cL).
            double cL = getL(Csd);
            //----
            ClsFigList vecT = vecFigElm.GetFigDataList();
            //すべての図形を対象に
            double dd = 0;
            // Nothing happens unless tl is positive and also larger than ClsCrossPoints.EPSS, so a
            // zero, negative or tiny extension length leaves every list untouched.
            if (tl > 0)
            {
                dd = tl;
                if (dd > ClsCrossPoints.EPSS)
                {
                    //----
                    for (int i = vecT.Count - 1; 0 <= i; i--)
                    {
                        // vecT is walked from its last entry down, so RemoveAt(i) only shifts
                        // entries that have already been visited and no figure is skipped.
                        object ff = new object();
                        ff = vecT[i];
                        // Figures are told apart by comparing the runtime type's full name with
                        // the strings in ClsFigType. A type matching neither string is passed
                        // over.
                        if (ff.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine L1 = new ClsLine();
                            L1 = (ClsLine)vecT[i];
                            // Only figures whose search returns 1 for pp within cL are extended.
                            // Each hit is removed from vecT so it cannot be picked again in this
                            // call.
                            if (L1.search(pp, cL) == 1)
                            {
                                // whichNearEdge gives the end of L1 nearer the picked point. The
                                // switch below uses 0 for the start point and 1 for the end point.
                                imin = L1.whichNearEdge(pp);
                                NearE.Add(imin);
                                A2.Add(L1);
                                vecT.RemoveAt(i); // 延伸が終った図形は、残りの検索対象図から削除する
                                //----
                                ClsLine L2 = new ClsLine();
                                // extLine builds a new line from the length dd and the picked
                                // point, while L1 itself stays in A2 as the original.
                                L2 = L1.extLine(dd, pp);
                                A1.Add(L2);
                            }
                        }
                        // Arcs follow the same steps as lines: pick test, nearest end, removal
                        // from vecT and an extended copy from extArc.
                        if (ff.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc An = new ClsArc();
                            An = (ClsArc)vecT[i];
                            if (An.search(pp, cL) == 1)
                            {
                                imin = An.whichNearEdge(pp);
                                NearE.Add(imin);
                                A2.Add(An);
                                vecT.RemoveAt(i); // 延伸が終った図形は、残りの検索対象図から削除する
                                //----
                                ClsArc An2 = new ClsArc();
                                An2 = An.extArc(dd, pp);
                                A1.Add(An2);
                            }
                        }
                    }
                    //-------------
                    //----
                    for (int i = A1.Count - 1; 0 <= i; i--)
                    {
                        // The second loop runs A1 backwards and removes each entry at the bottom,
                        // so A1 is empty when the method returns. A2 and NearE are read at the
                        // same index.
                        object kk1 = new object();
                        kk1 = A1[i];
                        if (kk1.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            // L2 starts from the original line and L1 from the extended one; only
                            // L2's end is changed below.
                            ClsLine L2 = new ClsLine((ClsLine)A2[i]);
                            ClsLine L1 = new ClsLine((ClsLine)A1[i]);
                            // cf == 0 only puts the extended line into vecDrF. cf == 1 commits it
                            // to vecFigElm. Any other value does neither.
                            if (cf == 0)
                            {
                                vecDrF.Add(L1);
                            }
                            else if (cf == 1)
                            {
                                // UndoDelCmd is given the original figure, and a new figure
                                // carrying the moved end is then added in its place.
                                vecFigElm.UndoDelCmd(A2[i]);
                                // Both cases take L1.Ep, the extended line's end point. For end
                                // index 0 the original's start point moves there, and for index 1
                                // its end point does, so the other end of the original is kept.
                                switch ((int)NearE[i])
                                {
                                    case 0:
                                        L2.Sp = L1.Ep;
                                        break;

                                    case 1:
                                        L2.Ep = L1.Ep;
                                        break;
                                }
                                //----
                                ClsLine L3 = new ClsLine();
                                L3.Set(L2);
                                // Em.Del is reset to 0 on the new figure after Set copies the
                                // original's data into it.
                                L3.Em.Del = 0;
                                vecFigElm.Add(L3);
                            }
                        }
                        if (kk1.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc An1 = new ClsArc((ClsArc)A2[i]);
                            ClsArc An2 = new ClsArc((ClsArc)A1[i]);
                            if (cf == 0)
                            {
                                vecDrF.Add(An2);
                            }
                            else if (cf == 1)
                            {
                                vecFigElm.UndoDelCmd(A2[i]);
                                // For arcs the matching end of the extended arc is used: index 0
                                // takes An2.Sp and index 1 takes An2.Ep. The remaining end and the
                                // other arc data come from the original An1.
                                switch ((int)NearE[i])
                                {
                                    case 0:
                                        An1.Sp = An2.Sp;
                                        break;

                                    case 1:
                                        An1.Ep = An2.Ep;
                                        break;
                                }
                                //既存の図形データを引き継いで、追加する
                                ClsArc An3 = new ClsArc();
                                An3.Set(An1);
                                An3.Em.Del = 0;
                                vecFigElm.Add(An3);
                            }
                        }
                        // Removing at i while counting down keeps the lower indices of A1, A2 and
                        // NearE aligned for the next pass.
                        A1.RemoveAt(i); //Remove
                    }

                }
            }

        }
        ///<summary>
        ///図形ＮＣになるデータを作成する
        ///</summary>
        public void figNcdt(Graphics Gp, int Dmg,
                                        ClsSetData Csd,
                                        ClsLayer CLayer,
                                        ClsNcEnv NcEnv,
                                        ClsXYZ sp, ClsXYZ pp, ClsXYZ pd,
                                        int cf, int SwTaper)
        {
            double cL = getL(Csd);
            //----
            ClsCrossPoints Cp = new ClsCrossPoints();
            // V2 receives the figures that getSrchFigLC finds near the clicked point pp on CLayer.
            // If it is empty, no new NC preview is built.
            ClsFigList V2 = new ClsFigList();
            //----
            V2 = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            ClsFigList Vndt = new ClsFigList();
            // Vndt and Vpnt are the NC data figures and NC points already in vecFigElm. They are
            // read before any commit and passed to the output routines.
            Vndt = vecFigElm.GetNcDataFigList();
            ClsFigList Vpnt = new ClsFigList();
            Vpnt = vecFigElm.GetNcPointList();
            object ll = new object();
            //----
            if (V2.Count > 0)
            {
                ClsXYZ pk = new ClsXYZ();
                ClsXYZ pmin = new ClsXYZ();
                // pk, pmin and ll are overwritten for each figure in V2, so when several are found
                // the last one in the list decides the lead-in.
                foreach (object oo in V2)
                {
                    if (oo.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine LL = new ClsLine();
                        LL = (ClsLine)oo;
                        // pk is the foot of the perpendicular from the start point sp onto the
                        // line.
                        pk = LL.getVerticalPoint(sp);
                        // Offset == 1 picks the point on the left of the direction from sp to pk.
                        // Every other Offset value picks the right.
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = LL.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = LL.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            // When pd is more than EPSS away from pp, pmin is replaced by an end
                            // of the figure: the end point if whichNearEdge(pd) is above 0,
                            // otherwise the start point.
                            int imin = LL.whichNearEdge(pd);
                            pd = pmin;
                            pmin = LL.Sp;
                            if (imin > 0) pmin = LL.Ep;
                        }
                        ll = LL;
                    }
                    // 円弧
                    else if (oo.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc AA = new ClsArc();
                        AA.Set((ClsArc)oo);
                        // A full circle has no ends, so it is split at the clicked point first.
                        // That gives Sp and Ep for the end choice below.
                        if (AA.IsCircle())
                        {
                            AA = AA.DivideArc(pp); // pp:クリックした点
                        }
                        // For arcs the perpendicular point also takes pp, which lets the click
                        // select the part of the arc used.
                        pk = AA.getVerticalPoint3(sp, pp);
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = AA.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = AA.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int imin = AA.whichNearEdge(pd);
                            //切りこみを求めるために
                            pd = pmin;
                            pmin = AA.Sp;
                            if (imin > 0) pmin = AA.Ep;
                        }
                        // ll keeps the object found in V2, not the split copy AA, so the start
                        // object registered below is the stored figure.
                        ll = oo;
                    }
                }
                // The NC data takes a copy of NcEnv.NcDef and the three points sp, pk and pmin,
                // then draws itself with the edge-move mode.
                ClsNcData ncdt = new ClsNcData();
                ncdt.NcDef.Set(NcEnv.NcDef);
                ncdt.setPoint(sp, pk, pmin);
                //スタート点開始図形を登録する
                ncdt.SetStartObj(ll);
                //From/To /const
                ncdt.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE,
                                   ClsColor.BackWidth);
                //直ちに加工を行わない場合、もう一回リターンの場合があるため
                //加工データを作成したら、いったん、消す
                vecDrF.Clear();
                // After this line vecDrF holds only the new NC data, which the commit branch below
                // reads as vecDrF[0].
                vecDrF.Add(ncdt);
            } // 図形があるならば--
            //----
            // 加工データ作成を行うコマンドから
            if (cf > 0)
            {
                ArrayList CAD = new ArrayList();
                ClsTmpFiles newCAD = new ClsTmpFiles();
                // The commit branch needs an entry in vecDrF and needs its first entry to be a
                // ClsNcData. Otherwise nothing is generated.
                if (vecDrF.Count > 0)
                {
                    object o = new object();
                    o = vecDrF[0];
                    if (o.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        ClsNcData ncdt = new ClsNcData();
                        // A new ClsNcData is filled from the vecDrF entry with Set, and its NcDef
                        // is then refreshed from NcEnv. The committed data therefore carries the
                        // current settings even if they changed since the preview.
                        ncdt.Set((ClsNcData)o);
                        ncdt.NcDef.Set(NcEnv.NcDef);
                        // cf selects both the NcType stored in the data and the output routine.
                        // For example, cf 31 stores 31 and calls NcOut2DRpt1F. Codes 33, 34, 35
                        // and 64 share NcOutCtRpt, and 64 also fills ScndFiles. For a cf matching
                        // no case, TmppFiles keeps what new ClsTmpFiles set, and NcMake still
                        // runs.
                        switch (cf)
                        {
                            // EDIT_SYM_MOVEP and code 16 produce the same output, and both store
                            // EDIT_SYM_MOVEP as the type.
                            case EDIT_SYM_MOVEP:
                            case 16:
                                {
                                    ncdt.NcDef.NcType = EDIT_SYM_MOVEP;
                                    newCAD.TmppFiles = ncdt.NcOut2DF(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 31:
                                {
                                    ncdt.NcDef.NcType = 31;
                                    newCAD.TmppFiles = ncdt.NcOut2DRpt1F(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 32:
                                {
                                    ncdt.NcDef.NcType = 32;
                                    newCAD.TmppFiles = ncdt.NcOut2DRpt2F(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 33:
                                {
                                    ncdt.NcDef.NcType = 33;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 34:
                                {
                                    ncdt.NcDef.NcType = 34;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 35:
                                {
                                    //復帰点は一つだけ
                                    int ct = Vpnt.GetNcRepeatCnt();
                                    // The message is only shown. Output for code 35 still goes on
                                    // with all the return points Vpnt holds.
                                    if (ct > 1)
                                    {
                                        MessageBox.Show("このコマンドでは\u3000復帰点は一つだけしか\u3000指定できません。");
                                    }
                                    ncdt.NcDef.NcType = 35;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 64:
                                {
                                    ncdt.NcDef.NcType = 64;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                    newCAD.ScndFiles = ncdt.NcOutCtRpt2nd(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;
                        } //switch
                        //After Create
                        //加工データを、NcData の形式で実際に作成する
                        ClsNcMake ncm = new ClsNcMake();
                        // ClsNcMake is configured with the absolute/incremental mode and the UV
                        // increment check from NcEnv before NcMake runs.
                        ncm.Set(NcEnv.NcDef.AbsInc, NcEnv.WTaper.ChkUvInc);
                        ncm.NcData.NcDef.Set(NcEnv.NcDef);
                        //----
                        if (SwTaper == 1) ncm.NcTaper.SwTaperCode = NcEnv.NcTaperCode;
                        // NcMake is passed the temporary file set from the switch, together with
                        // the machine number Dmg, the command code cf and the start point.
                        ncm.NcMake(1, SwTaper,
                                        Dmg, newCAD.TmppFiles,
                                        NcEnv, cf, sp);
                        // 背景色で、追加登録しておく
                        vecFigElm.Add(ncdt);
                    }
                }
            }
        }
        ///<summary>
        ///図形ＮＣになるデータを作成する
        ///</summary>
        public void figNcdtOrgP(Graphics Gp, int Dmg,
                                        ClsSetData Csd,
                                        ClsLayer CLayer,
                                        ClsNcEnv NcEnv,
                                        ClsXYZ sp, ClsXYZ pp, ClsXYZ pd,
                                        int cf, int SwTaper, ClsXYZ ToolP)
        {
            // Runs the same search, lead-in choice, preview and command switch as figNcdt. The
            // differences are in the commit: the NC data's origin is set from ToolP, and the whole
            // NC data is loaded into ClsNcMake before NcMake runs.
            double cL = getL(Csd);
            //----
            ClsCrossPoints Cp = new ClsCrossPoints();
            ClsFigList V2 = new ClsFigList();
            //----
            V2 = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            ClsFigList Vndt = new ClsFigList();
            Vndt = vecFigElm.GetNcDataFigList();
            ClsFigList Vpnt = new ClsFigList();
            Vpnt = vecFigElm.GetNcPointList();
            object ll = new object();
            //----
            if (V2.Count > 0)
            {
                ClsXYZ pk = new ClsXYZ();
                ClsXYZ pmin = new ClsXYZ();
                // As in figNcdt, the last figure in V2 supplies pk, pmin and the start object.
                foreach (object oo in V2)
                {
                    if (oo.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine LL = new ClsLine();
                        LL = (ClsLine)oo;
                        pk = LL.getVerticalPoint(sp);
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = LL.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = LL.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int imin = LL.whichNearEdge(pd);
                            pd = pmin;
                            pmin = LL.Sp;
                            if (imin > 0) pmin = LL.Ep;
                        }
                        ll = LL;
                    }
                    // 円弧
                    else if (oo.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc AA = new ClsArc();
                        AA.Set((ClsArc)oo);
                        if (AA.IsCircle())
                        {
                            // A full circle is split at the click so it has usable start and end
                            // points.
                            AA = AA.DivideArc(pp); // pp:クリックした点
                        }
                        pk = AA.getVerticalPoint3(sp, pp);
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = AA.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = AA.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int imin = AA.whichNearEdge(pd);
                            //切りこみを求めるために
                            pd = pmin;
                            pmin = AA.Sp;
                            if (imin > 0) pmin = AA.Ep;
                        }
                        ll = oo;
                    }
                }
                ClsNcData ncdt = new ClsNcData();
                ncdt.NcDef.Set(NcEnv.NcDef);
                ncdt.setPoint(sp, pk, pmin);
                //スタート点開始図形を登録する
                ncdt.SetStartObj(ll);
                //From/To /const
                ncdt.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE,
                                   ClsColor.BackWidth);
                //直ちに加工を行わない場合、もう一回リターンの場合があるため
                //加工データを作成したら、いったん、消す
                vecDrF.Clear();
                // vecDrF again ends up holding only this NC data, which the commit below reads
                // back.
                vecDrF.Add(ncdt);
            } // 図形があるならば--
            //----
            // 加工データ作成を行うコマンドから
            if (cf > 0)
            {
                ArrayList CAD = new ArrayList();
                ClsTmpFiles newCAD = new ClsTmpFiles();
                if (vecDrF.Count > 0)
                {
                    object o = new object();
                    o = vecDrF[0];
                    if (o.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        ClsNcData ncdt = new ClsNcData();
                        ncdt.Set((ClsNcData)o);
                        // The origin is set after Set, so ToolP replaces any origin carried over
                        // from the preview data.
                        ncdt.Org.Set(ToolP);
                        ncdt.NcDef.Set(NcEnv.NcDef);
                        // The codes, types and output routines match figNcdt's switch one for one,
                        // including the shared NcOutCtRpt for 33, 34, 35 and 64.
                        switch (cf)
                        {
                            case EDIT_SYM_MOVEP:
                            case 16:
                                {
                                    ncdt.NcDef.NcType = EDIT_SYM_MOVEP;
                                    newCAD.TmppFiles = ncdt.NcOut2DF(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 31:
                                {
                                    ncdt.NcDef.NcType = 31;
                                    newCAD.TmppFiles = ncdt.NcOut2DRpt1F(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 32:
                                {
                                    ncdt.NcDef.NcType = 32;
                                    newCAD.TmppFiles = ncdt.NcOut2DRpt2F(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 33:
                                {
                                    ncdt.NcDef.NcType = 33;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 34:
                                {
                                    ncdt.NcDef.NcType = 34;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 35:
                                {
                                    //復帰点は一つだけ
                                    int ct = Vpnt.GetNcRepeatCnt();
                                    if (ct > 1)
                                    {
                                        MessageBox.Show("このコマンドでは\u3000復帰点は一つだけしか\u3000指定できません。");
                                    }
                                    ncdt.NcDef.NcType = 35;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;

                            case 64:
                                {
                                    ncdt.NcDef.NcType = 64;
                                    newCAD.TmppFiles = ncdt.NcOutCtRpt(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                    newCAD.ScndFiles = ncdt.NcOutCtRpt2nd(0, NcEnv.strTmpDir, Vndt, Vpnt);
                                }
                                break;
                        } //switch
                        //After Create
                        //加工データを、NcData の形式で実際に作成する
                        ClsNcMake ncm = new ClsNcMake();
                        // ncm.NcData is filled from ncdt, including the ToolP origin, before its
                        // NcDef is overwritten with NcEnv.NcDef on the line after the next.
                        ncm.NcData.Set(ncdt);
                        ncm.Set(NcEnv.NcDef.AbsInc, NcEnv.WTaper.ChkUvInc);
                        ncm.NcData.NcDef.Set(NcEnv.NcDef);
                        //----
                        if (SwTaper == 1) ncm.NcTaper.SwTaperCode = NcEnv.NcTaperCode;
                        ncm.NcMake(1, SwTaper,
                                        Dmg, newCAD.TmppFiles,
                                        NcEnv, cf, sp);
                        // 背景色で、追加登録しておく
                        vecFigElm.Add(ncdt);
                    }
                }
            }
        }
        ///<summary>
        ///図形ＮＣになるデータを作成する
        ///一次加工、二次加工が無いタイプ・出向と復帰を作成して表示するのみ
        ///</summary>
        public void figNcdt2(Graphics Gp,
                                        ClsSetData Csd,
                                        ClsLayer CLayer,
                                        ClsNcEnv NcEnv,
                                        ClsXYZ sp, ClsXYZ pp, ClsXYZ pd,
                                        int cf, int SwTaper)
        {
            // Follows figNcdt for the search and lead-in, but registers no start object. Its
            // commit goes through ClsTmpFiles, which writes the main, cut and second-pass files
            // and their reversed forms, and then through NcMake2.
            double cL = getL(Csd);
            //----
            ClsCrossPoints Cp = new ClsCrossPoints();
            ClsFigList V2 = new ClsFigList();
            //----
            V2 = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pp);
            ClsFigList Vndt = new ClsFigList();
            ClsFigList Vpnt = new ClsFigList();
            Vndt = vecFigElm.GetNcDataFigList();
            Vpnt = vecFigElm.GetNcPointList();
            object ll = new object();
            //----
            if (V2.Count > 0)
            {
                ClsXYZ pk = new ClsXYZ();
                ClsXYZ pmin = new ClsXYZ();
                foreach (object oo in V2)
                {
                    if (oo.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine LL = new ClsLine();
                        LL = (ClsLine)oo;
                        pk = LL.getVerticalPoint(sp);
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = LL.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = LL.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int imin = LL.whichNearEdge(pd);
                            pd = pmin;
                            pmin = LL.Sp;
                            if (imin > 0) pmin = LL.Ep;
                        }
                        ll = LL;
                    }
                    // 円弧
                    else if (oo.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc AA = new ClsArc();
                        AA.Set((ClsArc)oo);
                        if (AA.IsCircle())
                        {
                            AA = AA.DivideArc(pp); // pp:クリックした点
                        }
                        pk = AA.getVerticalPoint3(sp, pp);
                        if (NcEnv.NcDef.Offset == 1)
                        {
                            pmin = AA.getDirectionPLeft(sp, pk);
                        }
                        else
                        {
                            pmin = AA.getDirectionPRight(sp, pk);
                        }
                        //----
                        if (pp.Distance3D(pd) > ClsCrossPoints.EPSS)
                        {
                            int imin = AA.whichNearEdge(pd);
                            //切りこみを求めるために
                            pd = pmin;
                            pmin = AA.Sp;
                            if (imin > 0) pmin = AA.Ep;
                        }
                        ll = oo;
                    }
                }
                // Unlike figNcdt, no start object is set on this NC data.
                ClsNcData ncdt = new ClsNcData();
                ncdt.NcDef.Set(NcEnv.NcDef);
                ncdt.setPoint(sp, pk, pmin);
                //From/To /const
                ncdt.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE, ClsColor.BackWidth);
                //直ちに加工を行わない場合、もう一回リターンの場合があるため
                //加工データを作成したら、いったん、消す
                vecDrF.Clear();
                vecDrF.Add(ncdt);
            } // 図形があるならば
            //----
            // 加工データ作成を行うコマンドから
            if (cf > 0)
            {
                ArrayList CAD = new ArrayList();
                if (vecDrF.Count > 0)
                {
                    object o = new object();
                    o = vecDrF[0];
                    if (o.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        // The entry is cast, not rebuilt, so NcDef.Set changes the object held in
                        // vecDrF. That same object is what gets added to vecFigElm below.
                        ClsNcData ncdt = (ClsNcData)o;
                        ncdt.NcDef.Set(NcEnv.NcDef);
                        int imd = 0;
                        // Codes 64, 65 and 68 give imd 1, and codes 72, 73, 74, 75, 76 and 78 give
                        // imd 2. Any other cf leaves imd at 0, so the commit writes nothing. Only
                        // imd > 0 is tested afterwards, so 1 and 2 lead down the same path.
                        switch (cf)
                        {
                            case 64:
                                imd = 1;
                                break;

                            case 68:
                                imd = 1;
                                break;

                            case 65:
                                imd = 1;
                                break;

                            case 72:
                                imd = 2;
                                break;

                            case 76:
                                imd = 2;
                                break;

                            case 73:
                                imd = 2;
                                break;

                            case 74:
                                imd = 2;
                                break;

                            case 78:
                                imd = 2;
                                break;

                            case 75:
                                imd = 2;
                                break;
                        }
                        //----
                        if (imd > 0)
                        {
                            ClsTmpFiles newCAD = new ClsTmpFiles();
                            // newCAD carries the NC data with the current NcEnv settings, so its
                            // file builders work from this lead-in.
                            newCAD.NcDat.Set(ncdt);
                            newCAD.NcDat.NcDef.Set(NcEnv.NcDef);
                            //再度求めるのは無駄な加工には極力しないため
                            ClsFigList V11 = new ClsFigList();
                            ClsFigList P11 = new ClsFigList();
                            // V11 and P11 take in the lists first. Vndt and Vpnt are then cleared
                            // and refilled from them before the cut-file and second-pass steps.
                            V11.Add(Vndt);
                            P11.Add(Vpnt);
                            //----
                            newCAD.MakeTmpFiles(0, NcEnv.strTmpDir, Vndt, Vpnt);
                            //----
                            Vndt.Clear();
                            Vpnt.Clear();
                            Vndt.Add(V11);
                            Vpnt.Add(P11);
                            newCAD.MakeCutFiles(0, NcEnv.strTmpDir, Vndt, Vpnt);
                            Vndt.Clear();
                            Vpnt.Clear();
                            Vndt.Add(V11);
                            Vpnt.Add(P11);
                            newCAD.NcOutCtRpt2nd(0, NcEnv.strTmpDir, Vndt, Vpnt);
                            //反転ファイルを造る
                            newCAD.MakeMainReverse();
                            newCAD.MakeMain2ndReverse();
                            //加工データを、NcData の形式で実際に作成する
                            //入り
                            ClsNcMake ncm = new ClsNcMake();
                            ncm.Set(NcEnv.NcDef.AbsInc, NcEnv.WTaper.ChkUvInc);
                            ncm.NcData.NcDef.Set(NcEnv.NcDef);
                            //----
                            if (SwTaper == 1) ncm.NcTaper.SwTaperCode = NcEnv.NcTaperCode;
                            // The conditions for cf are loaded into newCAD.NcType before NcTmpOut2
                            // assembles the NC list.
                            newCAD.NcType.GetCondition(cf);
                            // Both counters passed to NcTmpOut2 start at 0, together with the cut
                            // number from NcEnv.
                            int inNci = 0;
                            int utNci = 0;
                            //----
                            ClsNcList NcList = newCAD.NcTmpOut2(inNci, utNci, NcEnv.NcDef.CutNo);
                            // NcMake2 receives the assembled NcList instead of temporary file
                            // names. It takes no Dmg argument.
                            ncm.NcMake2(1,
                                            SwTaper, NcList, NcEnv, cf, sp);
                            // 背景色で、追加登録しておく
                            vecFigElm.Add(ncdt);
                        }
                    }
                }
            }
        }

        ///<summary>
        ///二つの線分でテーパを作る場合のＮＣデータを作成する
        ///</summary>
        public void figNcdtTp(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                                          ClsNcEnv NcEnv, ClsXYZ sp, ClsXYZ pa, ClsXYZ pb, int cf)
        {
            // V2 holds figures near pa on layer fa and V3 figures near pb on layer fb. These are
            // the two contours for the two-line taper.
            ClsFigList V2 = new ClsFigList();
            ClsFigList V3 = new ClsFigList();
            //----
            double cL = getL(Csd);
            ClsCrossPoints Cp = new ClsCrossPoints();
            //----
            int fa = NcEnv.WTaper.bLayer;
            int fb  = NcEnv.WTaper.aLayer;
            V2 = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pa, fa);
            V3 = vecFigElm.getSrchFigLC(Gp, Csd, CLayer, pb, fb);
            //----
            if (V2.Count > 0)
            {
                // Only V2 must be non-empty. If V3 is empty, Wrk2 stays as newly constructed and
                // its pa and pb go to setPointTp unchanged.
                ClsCrossPoints Wrk = new ClsCrossPoints();
                Wrk = GetOnlineDirection(sp, V2);
                ClsCrossPoints Wrk2 = new ClsCrossPoints();
                if (V3.Count > 0)
                {
                    Wrk2 = GetOnlineDirection(sp, V3);
                }
                ClsNcData ncdt = new ClsNcData();
                ncdt.NcDef.Set(NcEnv.NcDef);
                // Type 21 is set here for the preview and set again at commit time when cf is 21.
                ncdt.NcDef.NcType = 21;
                ncdt.setPoint(sp, Wrk.pa, Wrk.pb);
                ncdt.setPointTp(sp, Wrk2.pa, Wrk2.pb);
                ncdt.Draw(Gp, Csd, CLayer, EDIT_EDGE_MOVE, ClsColor.BackWidth);
                // vecDrF is cleared so the preview NC data is its only entry.
                vecDrF.Clear();
                vecDrF.Add(ncdt);
            } // 図形があるならば------
            //----
            // 加工データ作成を行うコマンドから
            if (cf > 0)
            {
                if (vecDrF.Count > 0)
                {
                    object o = new object();
                    o = vecDrF[0];
                    if (o.GetType().ToString() == ClsFigType.strClsNcData)
                    {
                        ArrayList CAD = new ArrayList();
                        // The preview object itself is used, so changes made during the commit
                        // also apply to the entry in vecDrF.
                        ClsNcData ncdt = (ClsNcData)o;
                        // Only cf == 21 fills CAD from NcOut2DTaperF. For any other cf, CAD stays
                        // the empty list created above, which is not null, so the taper steps
                        // below still run on it.
                        if (cf == 21)
                        {
                            ncdt.NcDef.NcType = 21;
                            // The whole figure store vecFigElm is passed together with both layer
                            // numbers.
                            CAD = ncdt.NcOut2DTaperF(0, NcEnv.strTmpDir, vecFigElm, fb, fa);
                        }
                        if (CAD != null)
                        {
                            // NcTaperData runs in mode 2 with WTaper.inTorl and otTorl, and its
                            // result replaces CAD before it goes to NcMakeTaper.
                            CAD = ncdt.NcTaperData(2,
                                                                       NcEnv.strTmpDir, CAD,
                                                                       NcEnv.WTaper.inTorl,
                                                                       NcEnv.WTaper.otTorl);
                            //加工データを、NcData の形式で実際に作成する
                            //入り
                            ClsNcMake ncm = new ClsNcMake();
                            // ClsNcMake is set up the same way as in the other NC methods, then
                            // NcMakeTaper takes the CAD list, the environment and cf.
                            ncm.Set(NcEnv.NcDef.AbsInc, NcEnv.WTaper.ChkUvInc);
                            ncm.NcData.NcDef.Set(NcEnv.NcDef);
                            //----
                            ncm.NcMakeTaper(CAD, NcEnv, cf);
                            // 背景色で、追加登録しておく
                            vecFigElm.Add(ncdt);
                        }
                    }
                }
            }
        }
        ///<summary>
        ///コーナー加工 円弧
        ///</summary>
        public void figCornerR(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                                         int fieldNo, ClsXYZ pp, double rl,
                                         int cf, bool swTrim)
        {
            ClsFigList V2 = new ClsFigList();
            //フィレットの半径より大きい範囲を図形検索する
            double LL = rl * 1.2;
            // The search radius is 1.2 times the fillet radius; for rl = 5 figures within 6 of pp
            // are collected.
            V2 = vecFigElm.getSrchFigLC(pp, LL);
            // Duplicate figures are removed first, so two overlapping copies of one figure cannot
            // count as the two sides of the corner.
            V2 = V2.DeleteSameFig();
            // With more than two figures, a second search around pp with argument 2 narrows V2.
            // The fillet is built only when exactly two figures remain.
            if (V2.Count > 2)
            {
                V2 = V2.getSrchFigLC(pp, 2);
            }
            if (V2.Count == 2)
            {
                // Wrk.cf above 0 means the two figures cross. Without a crossing nothing is
                // created.
                ClsCrossPoints Wrk = V2.getCrossPoint(0, 1);
                if (Wrk.cf > 0)
                {
                    ClsXYZ pm = new ClsXYZ();
                    // pm is the crossing point nearest pp, which is taken as the corner being
                    // filleted.
                    pm = Wrk.compareNearPoint(pp);
                    ClsFigList V3 = new ClsFigList();
                    // Both figures are offset by rl on the side of pp. Where the offsets cross,
                    // the point p1 lies rl from each figure and becomes the fillet centre.
                    V3 = V2.offSet(rl, pp);
                    ClsCrossPoints Wrk2 = V3.getCrossPoint(0, 1);
                    if (Wrk2.cf > 0)
                    {
                        ClsXYZ p1 = new ClsXYZ();
                        p1 = Wrk2.compareNearPoint(pp);
                        // qs and qe are the perpendicular feet from the centre onto the first and
                        // second figures, which are the tangent points of the arc.
                        ClsXYZ qs = V2.getVerticalPoint(p1, 0);
                        ClsXYZ qe = V2.getVerticalPoint(p1, 1);
                        ClsArc AN = new ClsArc();
                        AN.Set(p1, rl, qs, qe);
                        // Fl is set to true on the new arc; the existing comment marks this as the
                        // outer side.
                        AN.Fl = true; //外側
                        //コーナーＲが円弧で与えられた図形から求められない場合有り
                        double ss = AN.Cp.Distance2D(AN.Sp);
                        double ee = AN.Cp.Distance2D(AN.Ep);
                        bool fFLG = true;
                        // Each end must lie within EPSS of radius rl, and the arc must be tangent
                        // to both figures. If any check fails, nothing is added to either list.
                        if (System.Math.Abs(rl - ss) > ClsCrossPoints.EPSS) fFLG = false;
                        if (System.Math.Abs(rl - ee) > ClsCrossPoints.EPSS) fFLG = false;
                        if (!AN.ChkTangentFigAll(V2)) fFLG = false;
                        if (fFLG)
                        {
                            // 直線を登録する場合と分ける
                            //---------------
                            int imin = AN.chkAngle(pm);
                            if (imin == 0)
                            {
                                AN.Set(p1, rl, qe, qs);
                            }
                            // Only cf == 1 changes vecFigElm. The two trims happen before the arc
                            // is added.
                            if (cf == 1)
                            {
                                if (swTrim)
                                {
                                    // figTrim2 receives the corner pm together with each tangent
                                    // point, once for each figure.
                                    figTrim2(Gp, Csd, CLayer, pm, qs);
                                    figTrim2(Gp, Csd, CLayer, pm, qe);
                                }
                                vecFigElm.Add(AN);
                            }
                            // The arc goes to vecDrF whenever it passes the checks, whether or not
                            // cf commits it.
                            vecDrF.Add(AN); //create
                            //----
                        } //fFLG Error
                    }
                }
            }
        }
        ///<summary>
        ///コーナー加工 直線
        ///</summary>
        public void figCornerC(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                                         ClsXYZ pp, double rl, int cf, bool swTrim)
        {
            var V2 = new ClsFigList();
            var AN = new ClsArc();
            var LL1 = new ClsLine();
            var qs = new ClsXYZ();
            var qe = new ClsXYZ();
            
            //指定長さより大きい範囲を図形検索する
            double LL = rl * 1.2;
            // The search radius is 1.2 times the chamfer length. Unlike figCornerR, duplicate
            // figures are not removed before the count of two is checked.
            V2 = vecFigElm.getSrchFigLC(pp, LL);
            if (V2.Count > 2) V2 = V2.getSrchFigLC(pp, 2);
            if (V2.Count == 2)
            {
                // A chamfer needs the two figures to cross; Wrk.cf gives the number of crossings
                // found.
                ClsCrossPoints Wrk = V2.getCrossPoint(0, 1);
                if (Wrk.cf > 0)
                {
                    // The temporary circle AN is centred on the crossing. When there are two
                    // crossings, the one nearer pp is used.
                    AN.Cp.Set(Wrk.pa);
                    if (Wrk.cf > 1)
                    {
                        double dd1 = Wrk.pa.Distance3D(pp);
                        double dd2 = Wrk.pb.Distance3D(pp);
                        if (dd1 > dd2) AN.Cp.Set(Wrk.pb);
                    }
                    // Crossing a circle of radius rl with each figure gives the points rl from the
                    // corner, and the one nearest pp is kept. With lines along +x and +y through
                    // the origin, pp at (1,1) and rl 3, qs is (3,0), qe is (0,3) and the chamfer
                    // is about 4.24 long.
                    AN.rr = rl;
                    qs = AN.cross(V2[0]).compareNearPoint(pp);
                    qe = AN.cross(V2[1]).compareNearPoint(pp);
                    // The chamfer is a straight line from qs to qe with Fl set to true.
                    LL1.Sp = qs;
                    LL1.Ep = qe;
                    LL1.Fl = true;
                    // On cf == 1 the line is added first, and then each figure is trimmed with the
                    // corner AN.Cp and its own end point. This is the reverse of figCornerR's
                    // order.
                    if (cf == 1)
                    {
                        vecFigElm.Add(LL1);
                        if (swTrim)
                        {
                            figTrim2(Gp, Csd, CLayer, AN.Cp, qs);
                            figTrim2(Gp, Csd, CLayer, AN.Cp, qe);
                        }
                    }
                    // The chamfer goes to vecDrF whenever two crossing figures were found, whether
                    // or not cf commits it.
                    vecDrF.Add(LL1); //create
                }
            }
        }
    }
}
