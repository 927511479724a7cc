/*
 * Builds tangent circles and tangent lines from figures picked near a point, splits arcs and lines
 * into pieces at given points, and moves figures between the figure list vecFigElm and the redo
 * list vecUnd. The tangent methods share state: vecHoj holds the picked figures by slot and vecSrc
 * holds computed candidates. fieldNo selects the stage: low values fill pick slots, and the top
 * range computes candidates into vecSrc. At that top stage, a call with cf > 0 passes the
 * candidates to SelectFigArc or SelectFigLine, which append those found near sp to vecFigElm.
 */
using F = TalvaTia.Fig;
using S = TalvaTia.SET;
using U = TalvaTia.SYS;
using gdi = System.Drawing;

namespace TalvaTia.FigList
{
    public partial class ClsVecFigElm
    {
        /*
        ************************************************************
        * 以上のデータから、指定座標点の周囲にある図形を探す             *
        ************************************************************
        */

        private ClsFigList SearchFig(gdi.Graphics Gp, S.ClsSetData Csd, S.ClsLayer CLayer, int SrcChk, F.ClsXYZ pp, double ll)
        {
            // Walks vecFigElm from its last index down to 0, so the returned list holds matches in
            // reverse list order. vecFigElm.search judges the element at index i using SrcChk, pp
            // and ll, and only a return of exactly 1 counts as a match.
            int i = 0;
            int j = 0;
            var vecSrcFig = new ClsFigList();

            i = vecFigElm.Count - 1;
            while (i >= 0)
            {
                var k = new object();
                k = vecFigElm[i];
                j = vecFigElm.search(SrcChk, i, pp, ll);

                if (j == 1)
                {
                    // 条件を満たしたのでベクターに追加
                    vecSrcFig.Add(k);
                    // Matches are drawn with mode -1 and all other elements with mode 0, so every
                    // element is redrawn once per call, matched or not.
                    S.ClsFigA.Draw(0, k, Gp, Csd, CLayer, -1);
                }
                else
                {
                    // 対象外なのでグレーで表示
                    S.ClsFigA.Draw(0, k, Gp, Csd, CLayer, 0);
                }
                i--;
            }
            return vecSrcFig;
        }


        /*
        ************************************************************
        * メニュー 図形の編集 補助線
        ************************************************************
        */


        /* 描画ルーチン部分 */

        // 接線円作図  引数:Graphics マウスアクション 図形間接線円
        public int figTangentCircle(gdi.Graphics Gp, S.ClsSetData Csd, U.ClsHitMode HitMode, S.ClsLayer CLayer,
            F.ClsXYZ sp, int fieldNo, int cf)
        {
            int i = 0;
            int chk = 0;

            // In point mode the nearest-figure search looks for points, otherwise for circles; chk
            // carries that type code into SearchNearestFig.
            if (HitMode.GetPointMode())
            {
                chk = S.ClsFigType.en_Point;
            }
            else
            {
                chk = S.ClsFigType.en_Circle;
            }

            var pp = new F.ClsXYZ();
            pp.Set(sp);

            // ll is the pick distance taken from the settings; it bounds both the nearest-figure
            // search and the final candidate pick.
            var ll = getL(Csd);

            // Stage map: fieldNo 0–1 gives slot 0, 2–3 slot 1, 4–5 slot 2, and 6 or more is the
            // computing stage, where k becomes 3 but only fieldNo is tested. For example, fieldNo
            // 4 with cf 1 stores the nearest figure, if one is found, in slot 2.
            var k = 0;
            if (fieldNo < 2)
            {
                k = 0;
            }
            else if (fieldNo < 4)
            {
                k = 1;
            }
            else if (fieldNo < 6)
            {
                k = 2;
            }
            else
            {
                k = 3;
            }   // 2 over

            var l1 = 0;

            if (fieldNo < 6)
            {
                // Only the first entry of the search result is stored; a miss or a call with cf 0
                // leaves vecHoj unchanged and only redraws.
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, pp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        // A slot beyond the current count is appended at the end rather than at
                        // index k, so slot k lines up with index k only when slots 0 to k-1 are
                        // filled; e.g. count 0 and k 2 puts the figure at index 0.
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }

            // Both lists are redrawn with mode -1 on every call, confirming or not.
            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 1;

            // 接続計算
            if (fieldNo > 5)
            {
                // On a confirming call the candidates near sp are appended to vecFigElm first and
                // both lists are then cleared, so CalcTanCircFFF below receives the emptied
                // vecHoj.
                l1 = 0;
                if (cf > 0)
                {
                    l1 = SelectFigArc(vecSrc, sp, ll);
                    vecHoj.Clear();
                    vecSrc.Clear();
                }
                var CTan = new F.ClsTangentCircle();
                var vecDst = new ClsFigList();
                // Candidates come from the figures in vecHoj; a non-empty result replaces vecSrc
                // wholesale, while an empty result leaves both lists as they were.
                vecDst = CTan.CalcTanCircFFF(vecHoj);
                if (vecDst.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    i = 0;
                    while (i < vecDst.Count)
                    {
                        vecSrc.Add(vecDst[i]);
                        i++;
                    }
                }
            }
            // The return value is 1 on every path here.
            return l2;
        }

        // 接線円作図  引数:Graphics マウスアクション 図形間接線円
        public int figTangentCircleCF(gdi.Graphics Gp, S.ClsSetData Csd, U.ClsHitMode HitMode, S.ClsLayer CLayer,
            F.ClsXYZ sp, int fieldNo, int cf)
        {
            var i = 0;
            var chk = 0;

            if (HitMode.GetPointMode())
            {
                chk = S.ClsFigType.en_Point;
            }
            else
            {
                chk = S.ClsFigType.en_Circle;
            }

            var ll = getL(Csd);

            // fieldNo 0–1 is the point stage, 2–3 the figure stage, and 4 or more the computing
            // stage.
            var k = 0;
            if (fieldNo < 2)
            {
                k = 0;
            }
            else if (fieldNo < 4)
            {
                k = 1;
            }
            else
            {
                k = 2;
            }  // 2 over

            var l1 = 0;

            if (k == 0)
            {
                // Only cf exactly 1 stores the point. It is a new ClsPoint at sp and always goes
                // to index 0: it is added when vecHoj is empty and replaces index 0 otherwise.
                if (cf == 1)
                {
                    // 点 図形作成の終点位置
                    l1++;
                    var z = new F.ClsPoint();
                    z.Sp.Set(sp);

                    if (vecHoj.Count == 0)
                    {
                        vecHoj.Add(z);
                    }
                    else
                    {
                        vecHoj[k] = z;
                    }
                }
            }
            else if (k == 1)
            {
                // The picked figure goes to slot 1; if vecHoj is still empty, the append rule puts
                // it at index 0 instead.
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, sp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }

            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 0;
            l2 = 1;

            // 接続計算
            if (k > 1)
            {
                l1 = 0;
                if (cf > 0)
                {
                    l1 = SelectFigArc(vecSrc, sp, ll);
                    vecHoj.Clear();
                    vecSrc.Clear();
                }
                var vchk = new ClsFigList();
                // CalcTanCircCF receives only sp; the candidates it returns are copied one by one
                // into vecSrc after both lists are cleared.
                vchk = CalcTanCircCF(sp);
                if (vchk.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    i = 0;
                    while (i < vchk.Count)
                    {
                        var obj = new object();
                        obj = vchk[i];
                        vecSrc.Add(obj);
                        i++;
                    }
                }

            }
            // Returns 1 on every path.
            return l2;
        }

        // 接線円作図  引数:Graphics マウスアクション 半径と図形間接線円
        public int figTangentCircleRFF(gdi.Graphics Gp, S.ClsSetData Csd, U.ClsHitMode HitMode, S.ClsLayer CLayer,
            double rl, F.ClsXYZ sp, int fieldNo, int cf)
        {
            var i = 0;
            var chk = 0;

            if (HitMode.GetPointMode())
            {
                chk = S.ClsFigType.en_Point;
            }
            else
            {
                chk = S.ClsFigType.en_Circle;
            }

            var pp = new F.ClsXYZ();
            pp.Set(sp);

            var ll = getL(Csd);

            // A value of rl below ClsCrossPoints.EPSS ends the call with 0 before any search,
            // drawing or list change, which sets it apart from the normal return of 1.
            if (rl < F.ClsCrossPoints.EPSS)
            {
                return (0);
            }

            // These stages are shifted by one against figTangentCircle: fieldNo 0–2 fills slot 0,
            // 3–4 fills slot 1, and 5 or more computes with rl.
            var k = 0;
            if (fieldNo < 3)
            {
                k = 0;
            }
            else if (fieldNo < 5)
            {
                k = 1;
            }
            else
            {
                k = 2;
            }   // 2 over

            var l1 = 0;

            if (fieldNo < 5)
            {
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, pp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }

            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 1;

            // 接続計算
            if (fieldNo > 4)
            {
                l1 = 0;
                if (cf > 0)
                {
                    l1 = SelectFigArc(vecSrc, sp, ll);
                    vecHoj.Clear();
                    vecSrc.Clear();
                }
                var CTan = new F.ClsTangentCircle();
                var vecDst = new ClsFigList();
                // rl and the picked figures in vecHoj feed CalcTanCircRFF; the results replace
                // vecSrc only when at least one comes back.
                vecDst = CTan.CalcTanCircRFF(rl, vecHoj);
                if (vecDst.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    i = 0;
                    while (i < vecDst.Count)
                    {
                        var obj = new object();
                        obj = vecDst[i];
                        vecSrc.Add(obj);
                        i++;
                    }
                }
            }
            return l2;
        }

        // 接線円作図  引数:Graphics マウスアクション 半径と図形間接線円
        public int figTangentCircleRPF(gdi.Graphics Gp, S.ClsSetData Csd, U.ClsHitMode HitMode, S.ClsLayer CLayer, double rl, F.ClsXYZ ep,
            F.ClsXYZ sp, int fieldNo, int cf)
        {
            var i = 0;
            var chk = 0;

            if (HitMode.GetPointMode())
            {
                chk = S.ClsFigType.en_Point;
            }
            else
            {
                chk = S.ClsFigType.en_Circle;
            }

            var pp = new F.ClsXYZ();
            pp.Set(sp);

            var ll = getL(Csd);

            // Rejects rl below EPSS with a return of 0, as figTangentCircleRFF does.
            if (rl < F.ClsCrossPoints.EPSS)
            {
                return (0);
            }

            // Same stage map as figTangentCircleRFF; the extra point ep is passed unchanged to
            // CalcTanCircRPF together with rl and vecHoj.
            var k = 0;
            if (fieldNo < 3)
            {
                k = 0;
            }
            else if (fieldNo < 5)
            {
                k = 1;
            }
            else
            {
                k = 2;
            }   // 2 over

            var l1 = 0;

            if (fieldNo < 5)
            {
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, pp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }

            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 1;

            // 接続計算
            if (fieldNo > 4)
            {
                l1 = 0;
                if (cf > 0)
                {
                    // The candidate pick uses sp, not ep.
                    l1 = SelectFigArc(vecSrc, sp, ll);

                    vecHoj.Clear();
                    vecSrc.Clear();
                }
                var CTan = new F.ClsTangentCircle();
                var vecDst = new ClsFigList();
                vecDst = CTan.CalcTanCircRPF(rl, ep, vecHoj);
                if (vecDst.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    i = 0;
                    while (i < vecDst.Count)
                    {
                        var obj = new object();
                        obj = vecDst[i];
                        vecSrc.Add(obj);
                        i++;
                    }
                }
            }
            return l2;
        }

        // 接線円作図  引数:Graphics マウスアクション 半径と図形間接線円
        public int figTangentCircleRPP(gdi.Graphics Gp, S.ClsSetData Csd, U.ClsHitMode HitMode, S.ClsLayer CLayer, F.ClsXYZ sp, int cf)
        {
            // Unlike the other circle methods, this one picks from vecDrF instead of vecSrc and
            // computes nothing. On a confirming call it appends the arcs of vecDrF that match near
            // sp to vecFigElm, then clears vecDrF, vecHoj and vecSrc.
            var pp = new F.ClsXYZ();
            pp.Set(sp);

            var ll = getL(Csd);

            var l1 = 0;
            var l2 = 1;
            l1 = 0;
            if (cf > 0)
            {
                l1 = SelectFigArc(vecDrF, sp, ll);

                vecDrF.Clear();
                vecHoj.Clear();
                vecSrc.Clear();
            }
            var CTan = new F.ClsTangentCircle();
            // Returns 1 whether or not any arc was picked.
            return l2;
        }

        // 接線円作図  引数:Graphics マウスアクション 図形間直線
        public int figTangentLine(gdi.Graphics Gp, S.ClsSetData Csd, S.ClsLayer CLayer, F.ClsXYZ sp, int fieldNo, int cf)
        {
            var i = 0;
            // Only line figures are searched, whatever the hit mode.
            var chk = S.ClsFigType.en_Line;

            var ll = getL(Csd);

            var k = 0;
            if (fieldNo < 2)
            {
                k = 0;
            }
            else if (fieldNo < 4)
            {
                k = 1;
            }
            else
            {
                k = 2;
            }   // 2 over

            var l1 = 0;

            // Entering slot 0 drops the previous picks and candidates, so each two-pick sequence
            // starts from empty lists.
            if (k == 0)
            {
                vecHoj.Clear();
                vecSrc.Clear();
            }

            if (k < 2)
            {
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, sp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }
            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 1;

            // 接続計算
            if (k > 1)
            {
                // Unlike the circle methods, the lists are cleared only when the pick committed at
                // least one line; a confirming click that misses keeps the candidates for another
                // try.
                l1 = 0;
                if (cf > 0)
                {
                    l1 = SelectFigLine(vecSrc, sp, ll);
                    if (l1 > 0)
                    {
                        vecHoj.Clear();
                        vecSrc.Clear();
                    }
                }

                var CTanLine = new ClsFigList();
                // CalcTanLine works on the figures held in vecHoj; a non-empty result is added
                // with AddChk into the cleared vecSrc.
                CTanLine = vecHoj.CalcTanLine();
                if (CTanLine.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    vecSrc.AddChk(CTanLine);
                }
            }

            // Return rule: 0 only when a confirming call (cf > 0) selected nothing, else 1. E.g.
            // fieldNo 4 with cf 1 and a click that matches no candidate leaves l1 at 0 and returns
            // 0, while fieldNo 1 with cf 0 returns 1.
            if (cf > 0)
            {
                if (l1 == 0)
                {
                    l2 = 0;
                }
            }
            return l2;
        }

        // 傾斜角接線作図  引数:Graphics マウスアクション 図形間直線
        public int figLineAngTan(gdi.Graphics Gp, S.ClsSetData Csd, S.ClsLayer CLayer, int fieldNo, double ang, double rl,
            F.ClsXYZ sp, int cf)
        {
            var chk = S.ClsFigType.en_Line;

            var ll = getL(Csd);

            // fieldNo 0–1 starts a new run: the previous result in vecHoj is drawn with mode -2
            // and dropped.
            var k = 1;
            if (fieldNo < 2)
            {
                k = 0;
            }

            if (k == 0)
            {
                vecHoj.Draw(Gp, Csd, CLayer, -2);
                vecHoj.Clear();
            }

            var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, sp, ll);
            if (vecSrcFig.Count > 0)
            {
                // vecHoj is replaced by the list that GetTanLineAng builds from the found figures,
                // sp, ang and rl, not filled in place. When nothing is near sp, the old result is
                // drawn with mode -2 and cleared.
                vecHoj = vecSrcFig.GetTanLineAng(sp, ang, rl);
                vecHoj.Draw(Gp, Csd, CLayer, -1);
            }
            else
            {
                vecHoj.Draw(Gp, Csd, CLayer, -2);
                vecHoj.Clear();
            }

            int i = 1;
            if (cf > 0)
            {
                // 確定時は、接線の集合体を図形リストに格納する
                if (vecHoj.Count > 0)
                {
                    // Add2 takes the whole list at once; vecHoj is then drawn with mode -2 and
                    // emptied, so the next call starts without it.
                    vecFigElm.Add2(vecHoj);
                    vecHoj.Draw(Gp, Csd, CLayer, -2);
                    vecHoj.Clear();
                }
            }
            // Returns 1 on every path.
            return i;
        }

        // 点と図形間の接線作図  引数:Graphics マウスアクション 図形間直線
        public int figTangentLinePC(gdi.Graphics Gp, S.ClsSetData Csd, S.ClsLayer CLayer, F.ClsXYZ sp, int fieldNo, int cf)
        {
            var i = 0;
            var chk = S.ClsFigType.en_Line;

            var ll = getL(Csd);

            // Same stages as figTangentCircleCF: fieldNo 0–1 stores the point at sp, 2–3 the
            // nearest line, and 4 or more computes tangent lines with CalcTanLine.
            var k = 0;
            if (fieldNo < 2)
            {
                k = 0;
            }
            else if (fieldNo < 4)
            {
                k = 1;
            }
            else
            {
                k = 2;
            }   // 2 over

            var l1 = 0;

            if (k == 0)
            {
                // Only cf exactly 1 stores the point and sets l1; a larger cf at this stage stores
                // nothing and makes the call return 0.
                if (cf == 1)
                {
                    // 点 図形作成の終点位置
                    l1++;
                    var z = new F.ClsPoint();
                    z.Sp.Set(sp);

                    if (vecHoj.Count == 0)
                    {
                        vecHoj.Add(z);
                    }
                    else
                    {
                        vecHoj[k] = z;
                    }
                }
            }
            else if (k == 1)
            {
                var vecSrcFig = vecFigElm.SearchNearestFig(Gp, Csd, CLayer, chk, sp, ll);
                if (vecSrcFig.Count > 0)
                {
                    if (cf > 0)
                    {
                        l1++;
                        if (k >= vecHoj.Count)
                        {
                            vecHoj.Add(vecSrcFig[0]);
                        }
                        else
                        {
                            vecHoj[k] = vecSrcFig[0];
                        }
                    }
                }
            }
            vecHoj.Draw(Gp, Csd, CLayer, -1);
            vecSrc.Draw(Gp, Csd, CLayer, -1);

            var l2 = 1;

            // 接続計算
            if (k > 1)
            {
                // As in figTangentLine, the lists are cleared only when the pick committed at
                // least one line.
                l1 = 0;
                if (cf > 0)
                {
                    l1 = SelectFigLine(vecSrc, sp, ll);
                    if (l1 > 0)
                    {
                        vecHoj.Clear();
                        vecSrc.Clear();
                    }
                }

                var CTanLine = new ClsFigList();
                CTanLine = vecHoj.CalcTanLine();
                if (CTanLine.Count > 0)
                {
                    vecHoj.Clear();
                    vecSrc.Clear();

                    vecSrc.AddChk(CTanLine);
                }
            }

            // Returns 0 when a confirming call selected nothing, including a figure-stage click
            // that found no line, and 1 otherwise.
            if (cf > 0)
            {
                if (l1 == 0)
                {
                    l2 = 0;
                }
            }
            return l2;
        }


        // SrcFigリストから、指定点から距離ll以内の円弧を図形リストに追加する
        private int SelectFigArc(ClsFigList SrcFig, F.ClsXYZ sp, double ll)
        {
            // Walks SrcFig from the end, so matches are appended to vecFigElm in reverse order.
            // Every element must be a ClsArc, since the cast otherwise throws
            // InvalidCastException. The count returned is the number appended, e.g. 2 when
            // search(sp, ll) is positive for two of five candidates.
            var i = 0;
            var chk = 0;

            if (SrcFig.Count > 0)
            {
                var j = SrcFig.Count - 1;
                while (j >= 0)
                {
                    var z = new F.ClsArc();
                    z = (F.ClsArc)SrcFig[j];

                    chk = z.search(sp, ll);
                    if (chk > 0)
                    {
                        i++;
                        vecFigElm.Add(z);
                    }

                    j--;
                }
            }

            return i;
        }


        // SrcFigリストから、指定点から距離ll以内の直線を図形リストに追加する
        private int SelectFigLine(ClsFigList SrcFig, F.ClsXYZ sp, double ll)
        {
            // Same walk as SelectFigArc, but every element must be a ClsLine; it returns how many
            // lines were appended to vecFigElm.
            var i = 0;
            var chk = 0;

            if (SrcFig.Count > 0)
            {
                var j = SrcFig.Count - 1;
                while (j >= 0)
                {
                    var z = new F.ClsLine();
                    z = (F.ClsLine)SrcFig[j];

                    chk = z.search(sp, ll);
                    if (chk > 0)
                    {
                        i++;
                        vecFigElm.Add(z);
                    }

                    j--;
                }
            }

            return i;
        }


        /* 選択アクションにより図形リストから 図形を削除( +k した図形を削除する ) */
        public void DelDataUp(int no)
        {
            // A negative index is ignored; any other value is passed to vecFigElm.SetUnDel as it
            // is.
            if (no < 0)
            {
                return;
            }

            vecFigElm.SetUnDel(no);
        }

        // リドルルーチン
        public void Redo()
        {
            // Takes the newest entry of vecUnd, the last one Undo pushed, and moves it back to the
            // end of vecFigElm; an empty vecUnd does nothing.
            var i = vecUnd.Count;

            if (i > 0)
            {
                i--;
                var obj = new object();
                obj = vecUnd[i];

                // The type test compares the full runtime type name with strClsNop, so only an
                // object whose runtime type has exactly that name takes the ClsNop path.
                if (obj.GetType().ToString() == S.ClsFigType.strClsNop)
                {
                    var nop = new F.ClsNop();
                    nop = (F.ClsNop)obj;
                    // For a ClsNop, DelReverse runs on each Adrs entry before the object goes back
                    // into vecFigElm. Undo calls DelReverse on the same entries, so an undo
                    // followed by a redo applies it twice.
                    if (nop.Adrs.Count > 0)
                    {
                        var n = nop.Adrs.Count;
                        var p = 0;
                        while (p < n)
                        {
                            var adrn = new object();
                            adrn = nop.Adrs[p];
                            // The value DelReverse returns is kept only in the local adrn, so Adrs
                            // keeps its original entries.
                            adrn = S.ClsFigA.DelReverse(adrn);
                            p++;
                        }
                    }
                }

                vecFigElm.Add(obj);

                vecUnd.RemoveAt(i);
            }
        }

        // アンドゥールーチン
        public void Undo()
        {
            // Removes the last entry of vecFigElm and pushes it onto vecUnd, so Undo and Redo
            // together work as a stack; an empty vecFigElm does nothing.
            var i = vecFigElm.Count;

            if (i > 0)
            {
                i--;
                var obj = new object();
                obj = vecFigElm[i];

                vecFigElm.RemoveAt(i);

                // Both branches push obj; the ClsNop branch first runs DelReverse on each Adrs
                // entry.
                if (obj.GetType().ToString() == S.ClsFigType.strClsNop)
                {
                    var nop = (F.ClsNop)obj;
                    if (nop.Adrs.Count > 0)
                    {
                        foreach (var adrn in nop.Adrs)
                        {
                            S.ClsFigA.DelReverse(adrn);
                        }
                    }
                    vecUnd.Add(obj);
                }
                else
                {
                    vecUnd.Add(obj);
                }
            }
        }

        // 円分割ルーチン (1点)
        public ClsFigList GetTrimFig3(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            // GetTrimFig3 to GetTrimFig10 use N-2 points of Dat, read with GetClsXYZ from index 1
            // upward, and copy obj into each piece before changing its ends. Here there is one
            // piece: chk > 0 keeps obj's start and ends at point 1, otherwise point 1 becomes the
            // start and obj's end stays.
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();
            arc.Set(obj);
            if (chk > 0)
            {
                arc.Ep.Set(Dat.GetClsXYZ(1));
            }
            else
            {
                arc.Sp.Set(Dat.GetClsXYZ(1));
            }
            vecDst.Add(arc);
            return (vecDst);
        }
        // 円分割ルーチン (2点)
        public ClsFigList GetTrimFig4(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();
            // With chk > 0, an open arc keeps its outer parts, obj.Sp to P1 and P2 to obj.Ep. A
            // full circle has no ends, so the two parts join into one arc from P2 around to P1.
            // With chk <= 0, the single piece runs from P1 to P2.
            if (chk > 0)
            {
                if (!obj.IsCircle())
                {
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    // The two-argument Set is given start then end, as the calls with obj.Sp first
                    // and obj.Ep second show.
                    arc.Set(obj.Sp, Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    arc.Set(Dat.GetClsXYZ(2), obj.Ep);
                    vecDst.Add(arc);
                }
                else
                {
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                }
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (3点)
        public ClsFigList GetTrimFig5(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            // chk selects which alternating pieces are kept: with chk > 0 they are Sp–P1 and
            // P2–P3, with chk <= 0 they are P1–P2 and P3–Ep.
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();
            // With chk > 0, a full circle keeps the same pieces as an open arc.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Ep.Set(Dat.GetClsXYZ(1));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Sp.Set(Dat.GetClsXYZ(3));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (4点)
        public ClsFigList GetTrimFig6(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();

            // Worked case with chk > 0 on an open arc: the pieces are Sp–P1, P4–Ep and P2–P3, in
            // that order. On a full circle the first and last join into P4–P1, giving two pieces.
            // chk <= 0 gives P1–P2 and P3–P4.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                if (!obj.IsCircle())
                {
                    arc.Ep.Set(Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    arc.Sp.Set(Dat.GetClsXYZ(4));
                    vecDst.Add(arc);
                }
                else
                {
                    arc.Set(Dat.GetClsXYZ(4), Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                }
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(3), Dat.GetClsXYZ(4));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (5点)
        public ClsFigList GetTrimFig7(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();

            // Odd point count like GetTrimFig5, with no full-circle case: chk > 0 gives Sp–P1,
            // P2–P3 and P4–P5; chk <= 0 gives P1–P2, P3–P4 and P5–Ep.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Ep.Set(Dat.GetClsXYZ(1));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(4), Dat.GetClsXYZ(5));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(3), Dat.GetClsXYZ(4));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Sp.Set(Dat.GetClsXYZ(5));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (6点)
        public ClsFigList GetTrimFig8(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();

            // Even point count like GetTrimFig6: the Sp–P1 and P6–Ep ends merge into P6–P1 on a
            // full circle. So chk > 0 yields three pieces on a circle and four on an open arc,
            // while chk <= 0 yields three.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                if (!obj.IsCircle())
                {
                    arc.Ep.Set(Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    arc.Sp.Set(Dat.GetClsXYZ(6));
                    vecDst.Add(arc);
                }
                else
                {
                    arc.Set(Dat.GetClsXYZ(6), Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                }
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(4), Dat.GetClsXYZ(5));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(3), Dat.GetClsXYZ(4));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(5), Dat.GetClsXYZ(6));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (7点)
        public ClsFigList GetTrimFig9(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();

            // chk > 0 yields four pieces, Sp–P1, P2–P3, P4–P5 and P6–P7; chk <= 0 yields P1–P2,
            // P3–P4, P5–P6 and P7–Ep.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Ep.Set(Dat.GetClsXYZ(1));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(4), Dat.GetClsXYZ(5));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(6), Dat.GetClsXYZ(7));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(3), Dat.GetClsXYZ(4));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(5), Dat.GetClsXYZ(6));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Sp.Set(Dat.GetClsXYZ(7));
                vecDst.Add(arc);
            }
            return (vecDst);
        }
        // 円分割ルーチン (8点)
        public ClsFigList GetTrimFig10(int chk, F.ClsArc obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var arc = new F.ClsArc();

            // With chk > 0, the end pieces Sp–P1 and P8–Ep, or P8–P1 on a full circle, come first,
            // followed by P2–P3, P4–P5 and P6–P7; chk <= 0 gives the four pairs from P1–P2 through
            // P7–P8.
            if (chk > 0)
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                if (!obj.IsCircle())
                {
                    arc.Ep.Set(Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                    arc = new F.ClsArc();
                    arc.Set(obj);
                    arc.Sp.Set(Dat.GetClsXYZ(8));
                    vecDst.Add(arc);
                }
                else
                {
                    arc.Set(Dat.GetClsXYZ(8), Dat.GetClsXYZ(1));
                    vecDst.Add(arc);
                }
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(2), Dat.GetClsXYZ(3));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(4), Dat.GetClsXYZ(5));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(6), Dat.GetClsXYZ(7));
                vecDst.Add(arc);
            }
            else
            {
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(3), Dat.GetClsXYZ(4));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(5), Dat.GetClsXYZ(6));
                vecDst.Add(arc);
                arc = new F.ClsArc();
                arc.Set(obj);
                arc.Set(Dat.GetClsXYZ(7), Dat.GetClsXYZ(8));
                vecDst.Add(arc);
            }
            return (vecDst);
        }

        // 直線分割ルーチン (2点)
        public ClsFigList GetTrimLine2(int io, F.ClsLine obj, F.ClsXYZLList Dat)
        {
            var vecDst = new ClsFigList();
            var line = new F.ClsLine();
            // Only io exactly 1 selects the middle piece P1–P2; any other value keeps the two
            // outer pieces Sp–P1 and P2–Ep. The final Add below serves both branches.
            if (io == 1)
            {
                line.Set(obj);
                line.Set(Dat.GetClsXYZ(1), Dat.GetClsXYZ(2));
            }
            else
            {
                // This first piece is copied from obj with Set(obj), like the second, before
                // its endpoints are set.
                line.Set(obj);
                line.Set(obj.Sp, Dat.GetClsXYZ(1));
                vecDst.Add(line);
                line = new F.ClsLine();
                line.Set(obj);
                line.Set(Dat.GetClsXYZ(2), obj.Ep);
            }
            vecDst.Add(line);
            return (vecDst);
        }

        // 直線分割ルーチン (1点)
        public ClsFigList GetTrimLine1(int io, F.ClsLine obj, F.ClsXYZ pp)
        {
            var vecDst = new ClsFigList();
            var line = new F.ClsLine();
            line.Set(obj);
            // io equal to 1 keeps the start and cuts at pp; any other value keeps the end and
            // starts at pp. One piece is returned either way.
            if (io == 1)
            {
                line.Ep.Set(pp);
            }
            else
            {
                line.Sp.Set(pp);
            }
            vecDst.Add(line);
            return (vecDst);
        }

    }
}
