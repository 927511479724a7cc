/*
 * Trims lines and arcs against a circle or an axis-aligned rectangle, and also stretches edges,
 * mirror-copies, repeat-copies, imports elements and sets taper angles on the figures held in
 * vecFigElm. Both trim methods walk the figure list from last to first. Each figure that crosses
 * the boundary, or lies wholly on the io side, goes into a delete list; pieces on the io side go
 * into vecFig1 for a preview draw, and the remaining pieces go into vecFig2. Only a positive sw
 * hands the delete list to vecFigElm.UndoDelCmd and adds vecFig2 back, so a zero sw gives a
 * preview alone. figEdgeMove and figEditSym treat two points closer than EPSS as one pick point
 * with tolerance getL(Csd); otherwise the two points span a selection box. figEditSym runs in two
 * calls: one picks the mirror axis into vecHoj, and a later one mirrors the selection, kept in
 * vecSrc, across that axis.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;

using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.Dim;
using TalvaTia.NC;

namespace TalvaTia.FigList
{
    public partial class ClsVecFigElm
    {
        #region トリミングメソッド
        /// <summary>
        /// 円(Arc)領域でのトリミング接触判定を行う。
        /// </summary>
        /// <param name="Gp">Gdi+のGraphicsオブジェクト</param> 
        /// <param name="Csd">クラスデータ 設定オブジェクト</param> 
        /// <param name="CLayer">カレントレイヤー番号</param> 
        /// <param name="Arc">円オブジェクト</param>
        /// <param name="io">トリミング接触判定(IO=1:内側(OFFSET-),IO=0:外側(OFFSET+))</param> 
        /// <param name="sw">処理選択 SW=1:チェックのみ,2以上:チェック＋データ処理</param> 
        public void figTrimAreaC(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsArc Arc, int io, int sw)
        {
            // vecFig1 collects the pieces on the io side, which are drawn as a preview; vecFig2
            // collects the pieces that are added back on commit; vecFigDlist collects the original
            // figures to be removed.
            ClsFigList vecFig1 = new ClsFigList();
            ClsFigList vecFig2 = new ClsFigList();
            // The loop only reads vecFig; every change to vecFigElm is made after the loop ends.
            ClsFigList vecFig = vecFigElm.GetFigDataList();
            ClsFigList vecFigDlist = new ClsFigList();
            int Cnt = vecFig.Count;
            for (int i = Cnt - 1; i >= 0; i--)
            {
                object objA = new object();
                objA = vecFig[i];
                // GetType().ToString() gives the full runtime type name, so only exact ClsLine and
                // ClsArc instances match; any other figure type is left untouched.
                if (objA.GetType().ToString() == SET.ClsFigType.strClsLine)
                {
                    ClsLine Lin = (ClsLine)objA;
                    // cf is the number of crossings with the circle; any crossing puts the
                    // original line on the delete list, because it is replaced by its pieces.
                    ClsCrossPoints CrsP = Lin.GetRLOnLine(Arc);
                    if (CrsP.cf > 0) vecFigDlist.Add(objA);
                    if (CrsP.cf == 0)
                    {
                        // With no crossing, the line lies wholly inside or wholly outside. For io
                        // 0 the result is flipped so that Rc 1 always means "on the io side"; such
                        // a line is deleted and previewed but never added to vecFig2, so it
                        // disappears on commit.
                        int Rc = Lin.chkInAreaArc(Arc);
                        if (io == 1) { if (Rc == 1) Rc = 1; }
                        else { if (Rc == 1) Rc = 0; else Rc = 1; }
                        if (Rc == 1)
                        {
                            vecFigDlist.Add(Lin);
                            vecFig1.Add(Lin);
                        }
                    }
                    else if (CrsP.cf == 1)
                    {
                        // With one crossing pa, Lin1 always receives the part on the io side and
                        // Lin2 the rest; which end that is depends on whether Sp is inside the
                        // circle. Example: line (0,0)-(10,0), circle at origin radius 4, pa=(4,0),
                        // io=1: Lin1 is (0,0)-(4,0), previewed, and Lin2 is (4,0)-(10,0), kept.
                        ClsLine Lin1 = new ClsLine();
                        Lin1.Set(Lin);
                        ClsLine Lin2 = new ClsLine();
                        Lin2.Set(Lin);
                        if (Arc.InCircle(Lin.Sp) == 1)
                        {
                            if (io == 1)
                            {
                                Lin1.Ep.Set(CrsP.pa);
                                Lin2.Sp.Set(CrsP.pa);
                            }
                            else
                            {
                                Lin1.Sp.Set(CrsP.pa);
                                Lin2.Ep.Set(CrsP.pa);
                            }
                        }
                        else
                        {
                            if (io == 0)
                            {
                                Lin1.Ep.Set(CrsP.pa);
                                Lin2.Sp.Set(CrsP.pa);
                            }
                            else
                            {
                                Lin1.Sp.Set(CrsP.pa);
                                Lin2.Ep.Set(CrsP.pa);
                            }
                        }
                        vecFig1.Add(Lin1);
                        vecFig2.Add(Lin2);
                    }
                    else if (CrsP.cf == 2)
                    {
                        // With two crossings, both endpoints and both crossings go into one list
                        // that SortL orders. The code then uses entries 1 and 2 as the chord
                        // between the crossings and entries 0 and 3 as the line's ends.
                        ClsXYZLList XyzLs = new ClsXYZLList();
                        XyzLs.Add(Lin, Lin.Sp);
                        XyzLs.Add(Lin, Lin.Ep);
                        XyzLs.Add(Lin, CrsP.pa);
                        XyzLs.Add(Lin, CrsP.pb);
                        XyzLs = XyzLs.SortL();
                        if (io == 1)
                        {
                            // Inside trim: the chord is previewed and the two outer stubs are
                            // kept. A stub no longer than EPSS is dropped, so a crossing that
                            // falls on an endpoint yields no zero-length line.
                            ClsLine Lin1 = new ClsLine();
                            Lin1.Sp.Set(XyzLs.GetClsXYZ(1));
                            Lin1.Ep.Set(XyzLs.GetClsXYZ(2));
                            vecFig1.Add(Lin1);
                            ClsLine Lin2 = new ClsLine();
                            Lin2.Set(Lin);
                            Lin2.Ep.Set(XyzLs.GetClsXYZ(1));
                            if (Lin2.Sp.Distance2D(Lin2.Ep) > ClsCrossPoints.EPSS) vecFig2.Add(Lin2);
                            ClsLine Lin3 = new ClsLine();
                            Lin3.Set(Lin);
                            Lin3.Sp.Set(XyzLs.GetClsXYZ(2));
                            if (Lin3.Sp.Distance2D(Lin3.Ep) > ClsCrossPoints.EPSS) vecFig2.Add(Lin3);
                        }
                        else
                        {
                            // Outside trim reverses the roles: the chord is kept and the outer
                            // stubs are previewed, with the same EPSS length filter.
                            ClsLine Lin1 = new ClsLine();
                            Lin1.Set(Lin);
                            Lin1.Sp.Set(XyzLs.GetClsXYZ(1));
                            Lin1.Ep.Set(XyzLs.GetClsXYZ(2));
                            vecFig2.Add(Lin1);
                            ClsLine Lin2 = new ClsLine();
                            Lin2.Set(Lin);
                            Lin2.Ep.Set(XyzLs.GetClsXYZ(1));
                            if (Lin2.Sp.Distance2D(Lin2.Ep) > ClsCrossPoints.EPSS) vecFig1.Add(Lin2);
                            ClsLine Lin3 = new ClsLine();
                            Lin3.Set(Lin);
                            Lin3.Sp.Set(XyzLs.GetClsXYZ(2));
                            if (Lin3.Sp.Distance2D(Lin3.Ep) > ClsCrossPoints.EPSS) vecFig1.Add(Lin3);
                        }
                    }
                }
                else if (objA.GetType().ToString() == SET.ClsFigType.strClsArc)
                {
                    ClsArc Arc1 = (ClsArc)objA;
                    ClsCrossPoints CrsP = new ClsCrossPoints();
                    // Arc figures are tested against the trim circle with GetCrsRROnLine; cf again
                    // counts crossings, and any crossing sends the original arc to the delete
                    // list.
                    CrsP = Arc1.GetCrsRROnLine(Arc);
                    if (CrsP.cf > 0) vecFigDlist.Add(Arc1);
                    if (CrsP.cf == 1)
                    {
                        // One crossing: GetTmpFig builds the piece for side io as the preview and
                        // the piece for the opposite flag Alt as the kept part.
                        ClsArc Arc2 = new ClsArc();
                        Arc2 = Arc1.GetTmpFig(io, Arc, CrsP.pa);
                        // Alt selects the other side: 1 when io is 0, otherwise 0.
                        int Alt = 0;
                        if (io == 0) Alt = 1;
                        ClsArc Arc3 = new ClsArc();
                        Arc3 = Arc1.GetTmpFig(Alt, Arc, CrsP.pa);
                        vecFig1.Add(Arc2);
                        vecFig2.Add(Arc3);
                    }
                    else if (CrsP.cf == 2)
                    {
                        // Two crossings: the arc and both crossings are sorted into one list, and
                        // GetTrimAreaC2 returns the list of pieces for each side; the whole
                        // returned lists are added.
                        ClsXYZLList XyzLs = new ClsXYZLList();
                        XyzLs.Add(Arc1);
                        XyzLs.Add(Arc1, CrsP.pa);
                        XyzLs.Add(Arc1, CrsP.pb);
                        XyzLs = XyzLs.SortL();
                        ArrayList vecFigAdd = Arc1.GetTrimAreaC2(io, Arc, XyzLs);
                        vecFig1.Add(vecFigAdd);
                        int Alt = 0;
                        if (io == 0) Alt = 1;
                        ArrayList vecFigAdd2 = Arc1.GetTrimAreaC2(Alt, Arc, XyzLs);
                        vecFig2.Add(vecFigAdd2);
                    }
                    else
                    {
                        // No crossing: the arc lies wholly inside or outside, and it is deleted
                        // and previewed only when that matches io; otherwise it stays as it is.
                        if (Arc1.chkInAreaC(Arc) == 1)
                        {
                            if (io == 1)
                            {
                                vecFigDlist.Add(Arc1);
                                vecFig1.Add(Arc1);
                            }
                        }
                        else
                        {
                            if (io == 0)
                            {
                                vecFigDlist.Add(Arc1);
                                vecFig1.Add(Arc1);
                            }
                        }
                    }
                }
            }
            // The preview is drawn with mode -1 whatever sw is, so a check-only call still shows
            // what would be trimmed.
            vecFig1.Draw(Gp, Csd, CLayer, -1);
            if (sw > 0)// Trim処理実行
            {
                if (vecFigDlist.Count > 0)
                {
                    // Here the whole delete list goes to UndoDelCmd in one call; figTrimAreaS
                    // instead passes the items one at a time through DeleteTrimAreaData.
                    vecFigElm.UndoDelCmd(vecFigDlist);
                }
                if (vecFig2.Count > 0)
                {
                    // The delete list has already been handed over, so the variable is reused to
                    // hold vecFig2 as returned by GetFigDataList, which is what gets added.
                    vecFigDlist = vecFig2.GetFigDataList();
                    vecFigElm.Add(vecFigDlist);
                }
            }
        }

        /// <summary>
        /// 四角形(指定するのは対角線上の2点のClsXYZ配列)
        /// (トリミング接触判定)
        /// </summary>
        /// <param name="Gp">Gdi+のGraphicsオブジェクト</param> 
        /// <param name="Csd">クラスデータ 設定オブジェクト</param> 
        /// <param name="CLayer">カレントレイヤー番号</param> 
        /// <param name="sp">領域の対角線上の始点</param> 
        /// <param name="ep">領域の対角線上の終点</param> 
        /// <param name="io">トリミング接触判定(IO=1:内側(OFFSET-),IO=0:外側(OFFSET+))</param> 
        /// <param name="sw">処理選択 SW=1:チェックのみ,2以上:チェック＋データ処理</param> 
        public void figTrimAreaS(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, ClsXYZ ep, int io, int sw)
        {
            // The corners go round the box from sp. Example: sp=(0,0), ep=(10,5) gives (0,0),
            // (10,0), (10,5), (0,5). Every corner takes sp.z except the copy of ep.
            ClsXYZ[] XYZa = new ClsXYZ[4];	// 長方形変数
            XYZa[0] = new ClsXYZ(sp);
            XYZa[1] = new ClsXYZ(ep.x, sp.y, sp.z);
            XYZa[2] = new ClsXYZ(ep);
            XYZa[3] = new ClsXYZ(sp.x, ep.y, sp.z);

            // Edge k runs from corner k to corner k+1, and edge 3 closes the loop back to corner
            // 0.
            ClsLine[] Lin = new ClsLine[4];
            Lin[0] = new ClsLine(XYZa[0], XYZa[1]);
            Lin[1] = new ClsLine(XYZa[1], XYZa[2]);
            Lin[2] = new ClsLine(XYZa[2], XYZa[3]);
            Lin[3] = new ClsLine(XYZa[3], XYZa[0]);

            ClsFigList vecFig1 = new ClsFigList();
            ClsFigList vecFig2 = new ClsFigList();
            ClsFigList vecFigDlist = new ClsFigList();

            ClsFigList vecFig = vecFigElm.GetFigDataList();
            int Cnt = 0;
            int i = 0;
            Cnt = vecFig.Count;
            for (i = Cnt - 1; i >= 0; i--)
            {
                object objA = new object();
                objA = vecFig[i];
                // vecCrossP is rebuilt for each figure and holds that figure's crossings with the
                // four edges.
                ArrayList vecCrossP = new ArrayList();
                if (objA.GetType().ToString() == SET.ClsFigType.strClsLine)
                {
                    int Rc = 0;
                    ClsLine Lin1 = (ClsLine)objA;
                    // 交点ArrayList生成
                    for (int k = 0; k < 4; k++)
                    {
                        // A crossing counts only if chkOnline confirms it lies on both the figure
                        // line and the edge; otherwise cf is reset to 0 and the point is dropped.
                        ClsCrossPoints CrsP = Lin1.crsll(Lin[k]);
                        if (CrsP.cf == 1)
                        {
                            if (Lin1.chkOnline(CrsP.pa) == 0) CrsP.cf = 0;
                            if (Lin[k].chkOnline(CrsP.pa) == 0) CrsP.cf = 0;
                        }
                        if (CrsP.cf == 1) vecCrossP.Add(CrsP.pa);
                    }
                    // The line goes in with its crossings, and the list is sorted and passed
                    // through Seiri. The code reads the resulting count as endpoints plus distinct
                    // crossings: 2 means no crossing, 3 one, and 4 two.
                    ClsXYZLList XyzLs = new ClsXYZLList();
                    XyzLs.Add(Lin1);
                    int Cnt2 = vecCrossP.Count;
                    for (int j = 0; j < Cnt2; j++)
                    {
                        ClsXYZ XYZ1 = (ClsXYZ)vecCrossP[j];
                        XyzLs.Add(Lin1, XYZ1);
                    }

                    XyzLs = XyzLs.SortL();
                    ClsXYZLList XyzLsSeiri = new ClsXYZLList();
                    XyzLsSeiri = XyzLs.Seiri();
                    // Any crossing makes the original line a deletion, because its pieces replace
                    // it.
                    if (XyzLsSeiri.Count > 2) vecFigDlist.Add(Lin1);
                    if (XyzLsSeiri.Count == 2)
                    {
                        // No crossing: the line is on the io side only if both endpoints are
                        // inside the box (io 1) or both are outside it (io 0).
                        if (io == 1)
                        {
                            if (Lin1.Sp.chkInArea(sp, ep) == 1)
                            {
                                if (Lin1.Ep.chkInArea(sp, ep) == 1)
                                    Rc = 1;
                            }
                        }
                        else
                        {
                            if (Lin1.Sp.chkInArea(sp, ep) == 0)
                            {
                                if (Lin1.Ep.chkInArea(sp, ep) == 0)
                                    Rc = 1;
                            }
                        }
                        if (Rc == 1)
                        {
                            vecFigDlist.Add(Lin1);
                            vecFig1.Add(Lin1);
                        }
                    }
                    else if (XyzLsSeiri.Count == 4)
                    {
                        // Two crossings: GetTrimLine2 is called with io for the preview pieces and
                        // with the opposite flag for the kept pieces.
                        ClsFigList vecFg1 = new ClsFigList();
                        ClsFigList vecFg2 = new ClsFigList();
                        vecFg1 = GetTrimLine2(io, Lin1, XyzLsSeiri);
                        int Alt = 0;
                        if (io == 0) Alt = 1;
                        vecFg2 = GetTrimLine2(Alt, Lin1, XyzLsSeiri);
                        vecFig1.Add(vecFg1);
                        vecFig2.Add(vecFg2);
                    }
                    else if (XyzLsSeiri.Count == 3)
                    {
                        // One crossing, at entry 1. Rc is 1 when Sp lies on the io side. Example:
                        // box (0,0)-(10,5), line (5,2)-(20,2), io=1: Sp is inside, so Rc=1 and the
                        // crossing is (10,2); GetTrimLine1(1,…) gives the preview and
                        // GetTrimLine1(0,…) the kept part.
                        ClsFigList vecFg1 = new ClsFigList();
                        ClsFigList vecFg2 = new ClsFigList();
                        if (io == 1)
                        {
                            if (Lin1.Sp.chkInArea(sp, ep) == 1)
                                Rc = 1;
                        }
                        else
                        {
                            if (Lin1.Sp.chkInArea(sp, ep) == 0)
                                Rc = 1;
                        }
                        int Alt = 0;
                        if (Rc == 0) Alt = 1;
                        vecFg1 = GetTrimLine1(Rc, Lin1, (ClsXYZ)XyzLsSeiri[1]);
                        vecFg2 = GetTrimLine1(Alt, Lin1, (ClsXYZ)XyzLsSeiri[1]);
                        vecFig1.Add(vecFg1);
                        vecFig2.Add(vecFg2);
                    }
                    else
                    {
                        // Any other count shows a message box and yields no pieces for this line.
                        MessageBox.Show(" Trim Area Error ", "Check ");
                    }
                }
                else if (objA.GetType().ToString() == SET.ClsFigType.strClsArc)
                {
                    ClsArc Arc1 = (ClsArc)objA;
                    // Arc crossings are gathered against all four edges at once by GetCrossPoint.
                    vecCrossP = Arc1.GetCrossPoint(Lin);
                    ClsXYZLList XyzLs = new ClsXYZLList();
                    XyzLs.Add(Arc1);
                    int Cnt2 = vecCrossP.Count;
                    for (int j = 0; j < Cnt2; j++)
                    {
                        XyzLs.Add(Arc1, (ClsXYZ)vecCrossP[j]);
                    }

                    XyzLs = XyzLs.SortL();
                    ClsXYZLList XyzLsSeiri = new ClsXYZLList();
                    XyzLsSeiri = XyzLs.Seiri();
                    // As with lines, any crossing makes the original arc a deletion.
                    if (XyzLsSeiri.Count > 2) vecFigDlist.Add(objA);
                    if (XyzLsSeiri.Count == 2)
                    {
                        // No crossing: the same rule of both endpoints inside or both outside
                        // decides whether the whole arc is trimmed.
                        int Rc = 0;
                        if (io == 1)
                        {
                            if (Arc1.Sp.chkInArea(sp, ep) == 1)
                            {
                                if (Arc1.Ep.chkInArea(sp, ep) == 1)
                                    Rc = 1;
                            }
                        }
                        else
                        {
                            if (Arc1.Sp.chkInArea(sp, ep) == 0)
                            {
                                if (Arc1.Ep.chkInArea(sp, ep) == 0)
                                    Rc = 1;
                            }
                        }
                        if (Rc == 1)
                        {
                            vecFigDlist.Add(Arc1);
                            vecFig1.Add(Arc1);
                        }
                    }
                    else
                    {
                        // Rc is 1 when the arc's Sp is on the io side, and Alt is its opposite;
                        // the GetTrimFig helpers use Rc for the preview pieces and Alt for the
                        // kept ones.
                        int Rc = 0;
                        if (io == 1)
                        {
                            if (Arc1.Sp.chkInArea(sp, ep) == 1) Rc = 1;
                        }
                        else
                        {
                            if (Arc1.Sp.chkInArea(sp, ep) == 0) Rc = 1;
                        }
                        ClsFigList vecFg1 = new ClsFigList();
                        ClsFigList vecFg2 = new ClsFigList();

                        int Alt = 0;
                        if (Rc == 0) Alt = 1;

                        // The helper is chosen by point count, from 3 to 10. A count outside that
                        // range leaves both lists empty, so nothing is previewed or added for the
                        // arc. Case 2 is never reached here, because count 2 is handled above.
                        switch (XyzLsSeiri.Count)
                        {
                            case 2:
                                break;
                            case 3:
                                vecFg1 = GetTrimFig3(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig3(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 4:
                                vecFg1 = GetTrimFig4(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig4(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 5:
                                vecFg1 = GetTrimFig5(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig5(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 6:
                                vecFg1 = GetTrimFig6(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig6(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 7:
                                vecFg1 = GetTrimFig7(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig7(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 8:
                                vecFg1 = GetTrimFig8(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig8(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 9:
                                vecFg1 = GetTrimFig9(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig9(Alt, Arc1, XyzLsSeiri);
                                break;
                            case 10:
                                vecFg1 = GetTrimFig10(Rc, Arc1, XyzLsSeiri);
                                vecFg2 = GetTrimFig10(Alt, Arc1, XyzLsSeiri);
                                break;
                        }
                        vecFig1.Add(vecFg1);
                        vecFig2.Add(vecFg2);

                    }
                }
            }

            vecFig1.Draw(Gp, Csd, CLayer, -1);
            // A positive sw commits: each original is removed through DeleteTrimAreaData, then the
            // kept pieces are added.
            if (sw > 0)	// Trim処理実行
            {
                DeleteTrimAreaData(vecFigDlist);
                ClsFigList vecFgt1 = vecFig2.GetFigDataList();
                vecFigElm.Add(vecFgt1);
            }
            // Both local lists are cleared once drawing and any commit are done.
            vecFig1.Clear();
            vecFig2.Clear();
        }

        /// <summary>
        /// トリミング領域削除
        /// </summary>
        /// <param name="dList"></param>
        private void DeleteTrimAreaData(ClsFigList dList)
        {
            foreach (object o in dList)
            {
                // Each figure gets its own UndoDelCmd call.
                vecFigElm.UndoDelCmd(o);
            }
        }
        #endregion

        #region 編集メソッド
        /// <summary>
        /// 鏡面軸線を表示  EdgeMove中で使用
        /// </summary>
        /// <param name="Arc">円弧オブジェクト</param>
        private void vecHojAdd(ClsArc Arc)
        {
            // An arc whose start and end are within EPSS of each other in 2D is not added to
            // vecHoj.
            double D = Arc.Sp.Distance2D(Arc.Ep);
            if (D > ClsCrossPoints.EPSS) vecHoj.Add(Arc);
        }
        /// <summary>
        /// 線分平行移動
        /// </summary>
        /// <param name="Gp">Gdi+のGraphicsオブジェクト</param> 
        /// <param name="Csd">クラスデータ 設定オブジェクト</param> 
        /// <param name="CLayer">カレントレイヤー番号</param> 
        /// <param name="sp">領域の対角線上の始点</param> 
        /// <param name="ep">領域の対角線上の終点</param> 
        /// <param name="mv">移動量</param> 
        /// <param name="cf">変更時に既存のElmを削除する場合は1</param>
        public void figEdgeMove(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
            ClsXYZ sp, ClsXYZ ep, ClsXYZ mv, int cf)
        {
            // 127 is passed to searchEdge as its first argument when the move works from a single
            // pick point.
            const int fieldNo = 127;
            // 線分
            int i = 0;
            int Pc = 0;		// P1 N1の判定結果
            int Pr = 0;		// Point1の判定結果
            
            ClsFigList vecFg = new ClsFigList();
            ClsFigList vecFig = vecFigElm.GetFigDataList();
            ClsXYZ p1 = new ClsXYZ();
            p1.Set(sp);
            // la is the pick tolerance taken from the settings; EdgeMove uses the same value to
            // decide which endpoints move.
            double la = getL(Csd);
            // Coinciding corners switch to point mode: figures are found near sp instead of inside
            // the box.
            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS)
            {
                Pr = 1;
            }
            int Cnt = vecFig.Count;
            // Each figure is drawn once: matched figures with mode -2 when cf is positive and -1
            // otherwise, the rest with mode 0.
            for (i = Cnt - 1; i >= 0; i--)
            {
                object Obj = new object();	// 個別Element
                Obj = vecFig[i];
                // 領域判定
                if (Pr == 1)//移動元点を選択した場合
                {
                    Pc = vecFig.searchEdge(fieldNo, i, p1, la);
                }
                else
                {
                    Pc = vecFig.chkInAreaEdge(i, sp, ep);
                }

                if (Pc > 0)
                {
                    vecFg.Add(Obj);
                    // With cf positive, each matched original goes to UndoDelCmd inside the loop,
                    // and its moved copy is added after the loop.
                    if (cf > 0)
                    {
                        ClsFigA.Draw(0, Obj, Gp, Csd, CLayer, -2);
                        vecFigElm.UndoDelCmd(Obj);
                    }
                    else
                        ClsFigA.Draw(0, Obj, Gp, Csd, CLayer, -1);
                }
                else
                    ClsFigA.Draw(0, Obj, Gp, Csd, CLayer, 0);
            }
            // vecFg was filled last-to-first, and walking it backwards again restores list order.
            // Example: matches at indices 2 and 5 give vecFg [5,2] and then vecFg2 [2,5].
            if (cf > 0)
            {
                ClsFigList vecFg2 = new ClsFigList();
                for (i = vecFg.Count - 1; i >= 0; i--)
                {
                    object objA = new object();
                    objA = vecFg[i];
                    objA = EdgeMove(objA, mv, la, sp, ep);
                    vecFg2.Add(objA);
                }
                if (vecFg2.Count > 0)
                {
                    // The moved copies are added with Add2, not Add, in one call for the whole
                    // group.
                    vecFigElm.Add2(vecFg2);
                }
            }
        }
        /// <summary>
        /// 線分、円弧の鏡面上下左右反転
        /// </summary>
        /// <param name="Gp">Gdi+のGraphicsオブジェクト</param> 
        /// <param name="Csd">クラスデータ 設定オブジェクト</param> 
        /// <param name="CLayer">カレントレイヤー番号</param> 
        /// <param name="sp">領域の対角線上の始点</param> 
        /// <param name="ep">領域の対角線上の終点</param> 
        /// <param name="fieldNo"> 0:鏡面対象データ 上下反転鏡面軸指定, 
        /// 1:右方向、2:左方向、3:上方向、4:下方向、5:右上方向、6:左上方向、7:右下方向、8:左下方向、</param>
        /// <param name="cf">変更データ処理 0:判定のみ 1:ユーザー確定 -1:キャンセル</param>
        /// <returns></returns>
        public int figEditSym(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
            ClsXYZ sp, ClsXYZ ep, int fieldNo, int cf)
        {
            int i = 0;
            int Pr = 0;
            int Rc1 = 0;
            // Rt is passed to SearchNearestFig for the axis pick, Kfn to search in point mode, and
            // Dlp to chkInArea in box mode.
            int Rt = 3;
            int Kfn = 7;
            int Dlp = 127;
            int sw = 0;
            // A fieldNo below 2 runs the axis-pick stage; any larger value runs the mirror stage.
            if (fieldNo < 2) sw = 0; else sw = 1;
            double la = getL(Csd);
            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) Pr = 1;
            // The current axis and the previous selection are redrawn with mode -1 before the new
            // search.
            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);
            ClsFigList vecFg1 = vecFigElm.GetFigDataList();
            int Rcs = 1;
            int Rcf = 0;
            if (sw == 0)
            {
                // Axis pick: the figures nearest sp within la are drawn. With cf positive, vecHoj
                // is replaced by the first of them and counted in Rcf.
                ClsFigList vecFg2 = vecFg1.SearchNearestFig(Gp, Csd, CLayer, Rt, sp, la);
                if (vecFg2.Count > 0)
                {
                    vecFg2.Draw(Gp, Csd, CLayer, -1);
                    if (cf > 0)
                    {
                        Rcf++;
                        vecHoj.Clear();
                        vecHoj.Add(vecFg2[0]);
                    }
                }
            }
            else
            {
                // The mirror stage needs an axis. With vecHoj empty nothing is selected, and with
                // cf positive the method then returns 0.
                if (vecHoj.Count > 0)
                {
                    vecSrc.Clear();
                    Rcf = 0;
                    int Cnt = vecFg1.Count;
                    for (i = Cnt - 1; i >= 0; i--)
                    {
                        object objA = new object();
                        objA = vecFg1[i];
                        // The axis figure itself is skipped, so it is never mirrored onto itself.
                        if (objA.Equals(vecHoj[0]))
                        {
                            continue;
                        }
                        if (Pr == 1) Rc1 = vecFg1.search(Kfn, i, sp, la);
                        else Rc1 = vecFg1.chkInArea(i, sp, ep, Dlp);
                        if (Rc1 > 0)
                        {
                            vecSrc.Add(objA);
                            if (cf > 0)
                            {
                                Rcf++;
                                // The mirrored copy is always added. The original is removed only
                                // for EDIT_SYM_MOVEL or EDIT_SYM_MOVEP; any other positive cf
                                // leaves it, giving a copy.
                                object objB = MirrorCopy(vecHoj[0], objA);
                                vecFigElm.Add(objB);
                                if (cf == EDIT_SYM_MOVEL || cf == EDIT_SYM_MOVEP)
                                {
                                    vecFigElm.UndoDelCmd(objA);
                                }
                            }
                        }
                    }
                    if (cf > 0)
                    {
                        // The selection is cleared only when something was actually mirrored, so a
                        // commit with nothing selected keeps vecSrc.
                        if (Rcf > 0) vecSrc.Clear();
                    }
                }
            }
            // The result is 0 only when cf is positive and nothing was picked or mirrored; any cf
            // of 0 or below returns 1. Example: cf=1, with an axis but no figure in the box, gives
            // Rcf=0, so the result is 0.
            if (cf > 0) if (Rcf == 0) Rcs = 0;
            return (Rcs);
        }
        /// <summary>
        /// オブジェクト上下鏡面軸設定
        /// </summary>
        /// <param name="objA">基準線オブジェクト</param>
        /// <param name="objB">鏡面対称判定元オブジェクト</param>
        /// <returns></returns>
        public object MirrorCopy(object objA, object objB)
        {
            // The axis type decides the mirror: a point axis or a line axis. For any other axis
            // type the result is the bare new object().
            object ObjB = new object();
            if (objA.GetType().ToString() == SET.ClsFigType.strClsPoint)
            {
                // The axis is copied before its MirrorCopy is called, so the object held in vecHoj
                // is not used directly.
                ClsPoint Pt = new ClsPoint((ClsPoint)objA);
                ObjB = Pt.MirrorCopy(objB);
            }
            if (objA.GetType().ToString() == SET.ClsFigType.strClsLine)
            {
                ClsLine Lin = new ClsLine((ClsLine)objA);
                ObjB = Lin.MirrorCopy(objB);
            }
            return ObjB;
        }

        /// <summary>
        /// 線分、円弧の平行移動
        /// <para>移動線分始点入力時の特殊用途メソッド</para>
        /// </summary>
        /// <param name="Obj">移動するオブジェクト変数</param>
        /// <param name="mv">移動量</param>
        /// <param name="la">線分、円弧の始点、終点に上下指定した距離以内に現在線分がある(ポイントを指定した上下範囲内)</param>
        /// <param name="P1"></param>
        /// <param name="P2"></param>
        /// <returns></returns>
        private object EdgeMove(object Obj, ClsXYZ mv, double la,
            ClsXYZ P1, ClsXYZ P2)
        {
            ClsXYZ p1 = new ClsXYZ();
            p1.Set(P1);
            int Pr = 0;
            // Point mode versus box mode follows the same EPSS rule as figEdgeMove, so both
            // methods select the same points.
            if (P1.Distance3D(P2) < ClsCrossPoints.EPSS)
            {
                Pr = 1;
            }
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsPoint)
            {
                // The figure is copied, and the copy, with Em.Del set to 0, is what is moved and
                // returned.
                ClsPoint P = new ClsPoint();
                P.Set((ClsPoint)Obj);
                P.Em.Del = 0;	// 移動元データは表示OFF
                if (Pr > 0)
                {
                    double d = P.Sp.Distance3D(p1);
                    if (d < la) P.Sp.move(mv);
                }
                else
                {
                    int rc = P.Sp.chkInArea(P1, P2);
                    if (rc > 0) P.Sp.move(mv);
                }
                Obj = P;
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsLine)
            {
                ClsLine P = new ClsLine();
                P.Set((ClsLine)Obj);
                P.Em.Del = 0;	// 移動元データは表示OFF
                // Each line endpoint is tested on its own, so selecting one end stretches the
                // line. Example: line (0,0)-(10,0), a box around (10,0) and mv=(0,5) give
                // (0,0)-(10,5).
                if (Pr > 0)
                {
                    double d1 = P.Sp.Distance3D(p1);
                    if (d1 < la) P.Sp.move(mv);
                    d1 = P.Ep.Distance3D(p1);
                    if (d1 < la) P.Ep.move(mv);
                }
                else
                {
                    int rc = P.Sp.chkInArea(P1, P2);
                    if (rc > 0) P.Sp.move(mv);
                    rc = P.Ep.chkInArea(P1, P2);
                    if (rc > 0) P.Ep.move(mv);
                }
                Obj = P;
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsArc)
            {
                ClsArc A = new ClsArc();
                A.Set((ClsArc)Obj);
                A.Em.Del = 0;	// 移動元データは表示OFF
                // An arc is translated whole, with Cp, Sp and Ep moved together, whatever points
                // were selected.
                A.Cp.move(mv);
                A.Sp.move(mv);
                A.Ep.move(mv);
                Obj = A;
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsNcData)
            {
                ClsNcData P = new ClsNcData();
                P.Set((ClsNcData)Obj);
                P.Em.Del = 0;	// 移動元データは表示OFF
                // NC data has three points, Sp, Op and Dp, each tested and moved independently
                // like line endpoints.
                if (Pr > 0)
                {
                    double d3 = P.Sp.Distance3D(p1);
                    if (d3 < la) P.Sp.move(mv);
                    d3 = P.Op.Distance3D(p1);
                    if (d3 < la) P.Op.move(mv);
                    d3 = P.Dp.Distance3D(p1);
                    if (d3 < la) P.Dp.move(mv);
                }
                else
                {
                    int rc = P.Sp.chkInArea(P1, P2);
                    if (rc > 0) P.Sp.move(mv);
                    rc = P.Op.chkInArea(P1, P2);
                    if (rc > 0) P.Op.move(mv);
                    rc = P.Dp.chkInArea(P1, P2);
                    if (rc > 0) P.Dp.move(mv);
                }
                Obj = P;
            }

            // Figures of any other type come back as the same reference, unchanged.
            return Obj;
        }
        /// <summary>
        /// 図形コピー
        /// </summary>
        /// <param name="Obj"></param>
        /// <param name="mv"></param>
        /// <param name="Cnt"></param>
        /// <returns>Config畳込みのObject配列</returns>
        public ClsFigList copy(object Obj, ClsXYZ mv, int Cnt)
        {
            ClsXYZ p1 = new ClsXYZ();
            // The offset starts at mv and grows by mv after each copy, so copy i (from 0) is
            // shifted by (i+1)·mv. Example: mv=(5,0,0) and Cnt=3 give shifts of 5, 10 and 15 in x;
            // the source itself is not included.
            p1.Set(mv);
            var rList = new ClsFigList();
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsLine)
            {
                // A working copy of the source is made once, and each new figure is Set from it,
                // so the source is never changed.
                ClsLine P = new ClsLine((ClsLine)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsLine P2 = new ClsLine();
                    P2.Set(P);
                    P2.Sp.move(p1);
                    P2.Ep.move(p1);
                    P2.Em.Del = 0;  //20130823追加
                    rList.Add(P2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsArc)
            {
                ClsArc A = new ClsArc((ClsArc)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsArc A2 = new ClsArc();
                    A2.Set(A);
                    A2.Cp.move(p1);
                    A2.Sp.move(p1);
                    A2.Ep.move(p1);
                    A2.Em.Del = 0;  //20130823追加
                    rList.Add(A2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsText)
            {
                ClsText T = new ClsText();
                T.Set((ClsText)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsText T2 = new ClsText();
                    T2.Set(T);
                    T2.Sp.move(p1);
                    T2.Em.Del = 0;  //20130823追加
                    rList.Add(T2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsText2)
            {
                ClsText2 T = new ClsText2();
                T.Set((ClsText2)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsText2 T2 = new ClsText2();
                    T2.Set(T);
                    T2.Sp.move(p1);
                    T2.Em.Del = 0;  //20130823追加
                    rList.Add(T2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsDim)
            {
                ClsDimension D = new ClsDimension();
                D.Set((ClsDimension)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsDimension D2 = new ClsDimension();
                    D2.Set(D);
                    // Dimension.Move returns the moved figure, which replaces D2; ClsLeed.Move
                    // below is called without using a return value.
                    D2 = D2.Move(p1);
                    D2.Em.Del = 0;
                    rList.Add(D2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            else if (Obj.GetType().ToString() == SET.ClsFigType.strClsWjFjLeed)
            {
                ClsNC.WjFlow.ClsLeed D = new ClsNC.WjFlow.ClsLeed();
                D.Set((ClsNC.WjFlow.ClsLeed)Obj);
                for (int i = 0; i < Cnt; i++)
                {
                    ClsNC.WjFlow.ClsLeed D2 = new ClsNC.WjFlow.ClsLeed();
                    D2.Set(D);
                    D2.Move(p1);
                    D2.Em.Del = 0;  //20130823追加
                    rList.Add(D2);
                    p1.x += mv.x;
                    p1.y += mv.y;
                    p1.z += mv.z;
                }
            }
            // The list is empty when Cnt is 0 or below, or when the figure type is not one of
            // those handled.
            return rList;
        }
        #endregion
        /// <summary>
        /// Listデータをオブジェクト化
        /// </summary>
        /// <param name="Obj"></param>
        /// <param name="Csd"></param>
        public void SetElmData(object Obj, ClsSetData Csd)
        {
            // A copy of the line or arc is given fresh element data by Em.Init(Csd) and then gets
            // the source's FigType back, whatever Init set, before it is added to vecFigElm. Other
            // types are ignored.
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsLine)
            {
                ClsLine P = new ClsLine((ClsLine)Obj);
                ClsLine P2 = new ClsLine();
                P2.Set(P);
                P2.Em.Init(Csd);
                P2.Em.FigType = P.Em.FigType;
                vecFigElm.Add(P2);
            }
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsArc)
            {
                ClsArc A = new ClsArc((ClsArc)Obj);
                ClsArc A2 = new ClsArc();
                A2.Set(A);
                A2.Em.Init(Csd);
                A2.Em.FigType = A.Em.FigType;
                vecFigElm.Add(A2);
            }
        }
        /// <summary>
        /// テーパー角度設定
        /// </summary>
        /// <param name="Obj"></param>
        /// <param name="Ang"></param>
        public void SetTaperAng(object Obj, double Ang)
        {
            // The angle is written to the passed figure itself, not to a copy. Only lines and arcs
            // are changed.
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsLine)
            {
                ClsLine P = (ClsLine)Obj;
                P.Th = Ang;
            }
            if (Obj.GetType().ToString() == SET.ClsFigType.strClsArc)
            {
                ClsArc A = (ClsArc)Obj;
                A.Th = Ang;
            }
        }
    }
}
