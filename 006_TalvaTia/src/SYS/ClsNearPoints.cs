/*
 * Collects snap candidates near an indicated point pp from a list of figures and picks the closest
 * one. srchFig, or srchFigB for nested lists, walks each figure and dispatches on its runtime type
 * name to an overload of Set. Each Set overload adds ClsPoint candidates to the static VecPit list
 * according to the bits of CHitMode.HitMode, and lines and arcs can also add their intersection
 * points with later figures. GetNearPoint and getNearPoint then scan VecPit for the smallest 3D
 * distance to pp. Draw erases the marker kept in VecDrP and draws the new nearest one. Both lists
 * are static, so every instance shares them, and their contents last across calls until cleared.
 */
using System.Drawing;

using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

using TalvaTia.ClsNC.WjFlow;



namespace TalvaTia.SYS
{
    /// <summary>
    /// 近傍点抽出用のクラス
    /// </summary>
    public class ClsNearPoints
    {

        //*******************************************
        //***   外部から参照するクラスの定義      *****
        //*******************************************

        public ClsHitMode CHitMode = new ClsHitMode();




        //*******************************************
        //***   クラス内で使用する変数の定義      *****
        //*******************************************




        /// <summary>
        /// 近傍点一時記憶用の配列
        /// </summary>
        static private System.Collections.ArrayList VecPit =
                                new System.Collections.ArrayList();


        /// <summary>
        /// 近傍点一時表示用の配列
        /// </summary>
        static private System.Collections.ArrayList VecDrP =
                                new System.Collections.ArrayList();



        /// <summary>
        /// 構築関数
        /// </summary>
        ///===========================================================================
        public ClsNearPoints()
        {
            // Both lists are static, so constructing any instance discards the candidates and the
            // erase list built through every other instance; a marker still on screen at that
            // moment is no longer redrawn in the background color by a later Draw.
            VecPit.Clear();
            VecDrP.Clear();

        }




        /// <summary>
        /// 近傍点の抽出
        /// </summary>
        /// <param name="Gp">  描画平面</param>
        /// <param name="pp">  近傍点を求める指示点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        /// <param name="VecFigA">  図素リスト</param>
        /// <param name="SetDt">  設定データ</param>
        /// <returns></returns>
        public ClsCrossPoints srchFig(Graphics Gp, ClsXYZ pp, double  ll, ClsFigList VecFigA, ClsSetData SetDt)
        {

            int i, ii;





            //================================================================
            // 画像用の図素リストを新たに作成 (ここでは検索の効率化のため)
            //
            ClsFigList VecFig = VecFigA.GetSearchFigLC(pp, ll);
            //================================================================




            VecPit.Clear();

            // VecPit has just been cleared, so the result reflects only this call's figures; the
            // default result has cf 0 and pa equal to pp, which is what the caller gets when no
            // candidate lies within ll.
            ClsCrossPoints ObjcrE = new ClsCrossPoints();

            ObjcrE.cf = 0;
            ObjcrE.pa.Set(pp);

            // The figure type is tested by comparing the runtime type's full name with the strings
            // in ClsFigType; an object matching none of the four names is skipped in this method.
            for (i = 0; i < VecFig.Count; i++)
            {
                object obj = new object();

                obj = VecFig[i];
             
                
                //----------------------------------------------
                // ClsPoint  :  点 
                //
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint objP = new ClsPoint();

                    objP = (ClsPoint)VecFig[i];

                    // A point figure is tested only while no candidate has been collected yet, so
                    // the result depends on list order: once an earlier line or arc has added
                    // anything, later point figures are ignored.
                    if (VecPit.Count == 0)
                    {
                        Set(objP, pp, ll);
                    }
                }

                //----------------------------------------------
                // ClsLine  :  線 
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine objL = new ClsLine();

                    objL = (ClsLine)VecFig[i];

                    // Endpoint, midpoint and perpendicular candidates are added first; the
                    // intersection pass below adds to them and does not replace them.
                    Set(objL, pp, ll);

                    //----------------------------
                    // 座標計算モード※
                    // 線上点をクロス点にする
                    //
                    if ((CHitMode.HitMode & 16) > 0 && VecFig.Count > 1)
                    {

                        // With HitMode bit 16 set, the line is intersected with each figure after
                        // it, so every pair is tried once. Of each pair's intersections, the one
                        // nearest pp is added as a color 21 candidate. These candidates are not
                        // compared with ll here; only the overall nearest candidate is used
                        // afterwards.
                        for (ii = i + 1; ii < VecFig.Count; ii++)
                        {
                            object objC = new object();

                            objC = VecFig[ii];

                            ClsCrossPoints objcr = new ClsCrossPoints();

                            // cross takes the other figure as a plain object; cf above 0 is
                            // treated as at least one intersection being present.
                            objcr.Set(objL.cross(objC));

                            if (objcr.cf > 0)
                            {
                                ClsXYZ Xp = new ClsXYZ(objcr.compareNearPoint(pp));

                                ClsPoint objP = new ClsPoint();

                                objP.Em.FigColor = 21;
                                objP.Sp.Set(Xp);

                                VecPit.Add(objP);
                            }
                        }
                    }
                }

                //----------------------------------------------
                // ClsArc    :  円・弧
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc objA = new ClsArc();

                    objA = (ClsArc)VecFig[i];

                    // Endpoint, base point, midpoint, perpendicular and center candidates come
                    // first, then the same pairwise intersection pass as for lines, with the arc
                    // as the first operand.
                    Set(objA, pp, ll);

                    //----------------------------
                    // 座標計算モード※
                    // 線上点をクロス点にする
                    //
                    if ((CHitMode.HitMode & 16) > 0 && VecFig.Count > 1)
                    {

                        for (ii = i + 1; ii < VecFig.Count; ii++)
                        {
                            object objC = new object();

                            objC = VecFig[ii];

                            ClsCrossPoints objcr = new ClsCrossPoints();


                            objcr.Set(objA.cross(objC));

                            if (objcr.cf > 0)
                            {
                                ClsXYZ Xp = new ClsXYZ(objcr.compareNearPoint(pp));

                                ClsPoint objP = new ClsPoint();

                                objP.Em.FigColor = 21;
                                objP.Sp.Set(Xp);

                                VecPit.Add(objP);
                            }
                        }
                    }
                }

                //----------------------------------------------
                // ClsLeed    :  ワイヤーフレーム リング部
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    // ClsLeed figures add only endpoint and center candidates and take no part in
                    // the intersection pass.
                    ClsLeed objL = (ClsLeed)VecFig[i];

                    Set(objL, pp, ll);
                }
            }


            // The single nearest candidate decides the result. Color 19, given to perpendicular
            // points on lines and arcs and to ClsLeed centers, sets cf to 1. Color 21, given to
            // every other candidate, sets cf to 2. pa takes the candidate's coordinate.
            if (VecPit.Count != 0)
            {
                ClsPoint objP1 = GetNearPoint(pp);

                if (objP1.Em.FigColor == 19)
                    ObjcrE.cf = 1;

                if (objP1.Em.FigColor == 21)
                    ObjcrE.cf = 2;

                ObjcrE.pa.Set(objP1.Sp);
            }

            return ObjcrE;
        }


        /// <summary>
        /// 近傍点の抽出
        /// </summary>
        /// <param name="Gp">  描画平面</param>
        /// <param name="pp">  近傍点を求める指示点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        /// <param name="VecFig">  図素リスト</param>
        /// <param name="SetDt">  設定データ</param>
        public void srchFigB(Graphics Gp, ClsXYZ pp, double ll, System.Collections.ArrayList VecFig,
                                        ClsSetData SetDt)
        {

            // Unlike srchFig, this method neither clears VecPit nor returns a result: candidates
            // accumulate across calls and recursion, and the caller reads them through Draw,
            // getNearPoint or GetNearPoint.
            int i, ii;



            // The whole list is walked without the GetSearchFigLC narrowing that srchFig applies.
            for (i = 0; i < VecFig.Count; i++)
            {
                object obj = new object();

                obj = VecFig[i];

                //----------------------------------------------
                // ClsFigList  ：  図素リスト
                //
                if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    ClsFigList objc = (ClsFigList)obj;

                    // A nested figure list is searched recursively into the same VecPit; because
                    // the intersection pass indexes the current list, it pairs only figures on the
                    // same list level.
                    srchFigB(Gp, pp, ll, objc, SetDt);
                }

                //----------------------------------------------
                // ClsPoint  :  点 
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint objP = new ClsPoint();


                    objP = (ClsPoint)VecFig[i];

                    // Same order rule as in srchFig: a point figure counts only while VecPit is
                    // still empty.
                    if (VecPit.Count == 0)
                    {
                        Set(objP, pp, ll);
                    }
                }

                //----------------------------------------------
                // ClsLine  :  線 
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine objL = new ClsLine();


                    objL = (ClsLine)VecFig[i];

                    Set(objL, pp, ll);

                    //----------------------------
                    // 座標計算モード※
                    // 線上点をクロス点にする
                    //
                    if ((CHitMode.HitMode & 16) > 0 && VecFig.Count > 1)
                    {

                        // Same pairwise intersection pass as in srchFig, limited to figures after
                        // index i in this list.
                        for (ii = i + 1; ii < VecFig.Count; ii++)
                        {
                            object objC = new object();

                            objC = VecFig[ii];

                            ClsCrossPoints objcr = new ClsCrossPoints();

                            objcr.Set(objL.cross(objC));

                            if (objcr.cf > 0)
                            {
                                ClsXYZ Xp = new ClsXYZ(objcr.compareNearPoint(pp));

                                ClsPoint objP = new ClsPoint();

                                objP.Em.FigColor = 21;
                                objP.Sp.Set(Xp);

                                VecPit.Add(objP);
                            }
                        }
                    }
                }

                //----------------------------------------------
                // ClsArc    :  円・弧
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc objA = new ClsArc();

                    objA = (ClsArc)VecFig[i];

                    Set(objA, pp, ll);

                    //----------------------------
                    // 座標計算モード※
                    // 線上点をクロス点にする
                    //
                    if ((CHitMode.HitMode & 16) > 0 && VecFig.Count > 1)
                    {

                        for (ii = i + 1; ii < VecFig.Count; ii++)
                        {
                            object objC = new object();

                            objC = VecFig[ii];

                            ClsCrossPoints objcr = new ClsCrossPoints();

                            objcr.Set(objA.cross(objC));

                            if (objcr.cf > 0)
                            {
                                ClsXYZ Xp = new ClsXYZ(objcr.compareNearPoint(pp));

                                ClsPoint objP = new ClsPoint();

                                objP.Em.FigColor = 21;
                                objP.Sp.Set(Xp);

                                VecPit.Add(objP);
                            }
                        }
                    }
                }

                //----------------------------------------------
                // ClsLeed    :  ワイヤーフレーム リング部
                //
                else if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed objL = (ClsLeed)VecFig[i];

                    Set(objL, pp, ll);
                }
            }

            return;
        }





        /// <summary>
        /// 近傍点の判定および追加（点)
        /// </summary>
        /// <param name="objL">  判定用の図素</param>
        /// <param name="pp">  近傍点を求める指示点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        //============================================================
        public void Set(ClsPoint objL, ClsXYZ pp, double ll)
        {

            //********************************************************
            // 近傍点の判定
            //********************************************************
            ClsXYZ Objp = new ClsXYZ();


            ClsPoint objP = new ClsPoint();

            // ccf becomes 1 when any of HitMode bits 32, 1, 4 or 2 is set, so point figures also
            // snap in endpoint, midpoint and perpendicular modes; bit 8 on its own does not enable
            // them.
            int ccf = 0;

            //--------------------------------
            // 近傍点の判定
            //

            if ((CHitMode.HitMode & 32) > 0)
                ccf = 1;

            // 線上/端点
            //
            if ((CHitMode.HitMode & 1) > 0)
                ccf = 1;

            // 中点
            //
            if ((CHitMode.HitMode & 4) > 0)
                ccf = 1;

            // 法線点
            //
            if ((CHitMode.HitMode & 2) > 0)
                ccf = 1;


            if (ccf == 1)
            {
                Objp.Set(objL.Sp);

                // The limit is strict, so a point exactly ll away is not added; an accepted point
                // becomes a new color 21 candidate.
                if (Objp.Distance3D(pp) < ll)
                {
                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }

            return;
        }



        /// <summary>
        /// 近傍点の判定および追加（線分)
        /// </summary>
        /// <param name="objL">  判定用の図素</param>
        /// <param name="pp">  処理点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        //============================================================
        public void Set(ClsLine objL, ClsXYZ pp, double ll)
        {

            //********************************************************
            // 近傍点の判定
            //********************************************************
            ClsXYZ Objp = new ClsXYZ();


            //--------------------------------
            // 近傍点の判定
            //

            // [Lin]  線上/端点が対象
            //
            if ((CHitMode.HitMode & 1) > 0)
            {
                // whichNearEdge returning 0 selects Sp and any other value selects Ep, so only one
                // endpoint per line is tested against ll.
                int cpp = objL.whichNearEdge(pp);

                if (cpp == 0)
                {
                    Objp.Set(objL.Sp);
                }
                else
                {
                    Objp.Set(objL.Ep);
                }

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }

            // [Mid]  中点抽出対象
            //
            if ((CHitMode.HitMode & 4) > 0)
            {
                // Bit 4 adds the line's midpoint if it lies closer than ll.
                Objp = objL.getMiddlePoint();

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }


            // [Per]  法線点
            //
            if ((CHitMode.HitMode & 2) > 0)
            {
                // The perpendicular point for pp must be within ll and must make chkOnline with
                // 1.0 as its second argument return 1; it is tagged color 19, which srchFig
                // reports as cf 1.
                Objp = objL.getVerticalPoint(pp);

                if (Objp.Distance3D(pp) < ll && objL.chkOnline(Objp, 1.0f) == 1)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 19;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }

            return;
        }



        /// <summary>
        /// 近傍点の判定および追加（円弧）
        /// </summary>
        /// <param name="objA">  判定用の図素</param>
        /// <param name="pp">  処理点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        //============================================================
        public void Set(ClsArc objA, ClsXYZ pp, double ll)
        {


            //********************************************************
            // 近傍点の判定
            //********************************************************
            ClsXYZ Objp = new ClsXYZ();


            //--------------------------------
            // 近傍点の判定 [Lin]
            //
            if ((CHitMode.HitMode & 1) > 0)
            {
                // Endpoint choice works as in the line overload: 0 picks Sp, anything else picks
                // Ep.
                int cpp = objA.whichNearEdge(pp);

                ClsXYZ spp;

                if (cpp == 0)
                {
                    Objp.Set(objA.Sp);
                }
                else
                {
                    Objp.Set(objA.Ep);
                }

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }

                // Besides the chosen endpoint, GetBasePoint(pp) gives a second candidate under the
                // same bit 1, checked against the same ll limit.
                spp = objA.GetBasePoint(pp);

                if (spp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(spp);

                    VecPit.Add(objP);
                }
            }

            // [Mid] 中点抽出対象
            //
            if ((CHitMode.HitMode & 4) > 0)
            {
                Objp = objA.getMiddlePoint();

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }


            // [Per] 法線点
            //
            if ((CHitMode.HitMode & 2) > 0)
            {

                // Unlike the line case, the arc's perpendicular point is added without a chkOnline
                // test.
                Objp = objA.getVerticalPoint(pp);

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 19;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }


            // [Cnt] 円の中心
            //
            if ((CHitMode.HitMode & 8) > 0)
            {

                // Bit 8 adds the arc's center Cp whenever it lies within ll of pp.
                Objp = objA.Cp;

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }

            return;
        }



        /// <summary>
        /// 近傍点の判定および追加（リング)
        /// </summary>
        /// <param name="objL">  判定用の図素</param>
        /// <param name="pp">  処理点</param>
        /// <param name="ll">  近傍点までの最大距離</param>
        //============================================================
        public void Set(ClsLeed objL, ClsXYZ pp, double ll)
        {


            //********************************************************
            // 近傍点の判定
            //********************************************************
            ClsXYZ Objp = new ClsXYZ();



            //--------------------------------
            // 近傍点の判定
            //

            // [Lin]  線上/端点が対象
            //
            if ((CHitMode.HitMode & 1) > 0)
            {

                // The endpoint is chosen by 2D distance, but the limit test below uses 3D
                // distance, and a tie picks Ep. Example: Sp at 2D distance 3 and Ep at 5 selects
                // Sp, which is added only if its 3D distance to pp is under ll.
                double dsp = objL.Sp.Distance2D(pp);

                double dep = objL.Ep.Distance2D(pp);


                if (dsp < dep)
                {
                    Objp.Set(objL.Sp);
                }
                else
                {
                    Objp.Set(objL.Ep);
                }

                if (Objp.Distance3D(pp) < ll)
                {
                    ClsPoint objP = new ClsPoint();

                    objP.Em.FigColor = 21;
                    objP.Sp.Set(Objp);

                    VecPit.Add(objP);
                }
            }

            // [Cnt]  中心が対象
            //
            if ((CHitMode.HitMode & 8) > 0)
            {
                // The center is added only if it lies within ll and chkOnline(Cp, 1.0f) returns 1;
                // it is tagged color 19, so srchFig reports it with cf 1.
                Objp.Set(objL.Cp);

                if (Objp.Distance3D(pp) < ll)
                {
                    if (objL.chkOnline(Objp, 1.0f) == 1)
                    {
                        ClsPoint objP = new ClsPoint();

                        objP.Em.FigColor = 19;
                        objP.Sp.Set(Objp);

                        VecPit.Add(objP);
                    }
                }
            }

            return;
        }



        /// <summary>
        /// 近傍点を描く
        /// </summary>
        /// <param name="Gp">  描画平面</param>
        /// <param name="pp">  処理点</param>
        /// <param name="SetDt">  設定データ</param>
        //============================================================
        public ClsXYZ Draw(Graphics Gp, ClsXYZ pp, ClsSetData SetDt)
        {

            int ic;

            //--------------------------
            // 描画配列のクリア
            //


            ClsXYZ pit = new ClsXYZ();

            // Markers from the previous Draw are erased by redrawing them in ClsColor.BackColor.
            // The loop runs from the end so that RemoveAt leaves the indices still to visit
            // unchanged, and VecDrP is empty afterwards.
            int cn = VecDrP.Count;

            for (ic = cn - 1; ic >= 0; ic--)
            {
                ClsXYZ Pit = new ClsXYZ();

                Pit.Set((ClsXYZ)VecDrP[ic]);
                Pit.draw(Gp, SetDt, ClsColor.BackColor, 1);
                VecDrP.RemoveAt(ic);
            }


            //---------------------------------------
            // 近傍点の描画
            //
            if (VecPit.Count > 0)
            {
                // Only the nearest candidate is drawn, and it is remembered in VecDrP so the next
                // Draw can erase it. With VecPit empty nothing is drawn and the freshly
                // constructed pit is returned.
                pit = getNearPoint(pp);
                pit.draw(Gp, SetDt);

                VecDrP.Add(pit);
            }

            return pit;
        }

        /// <summary>
        /// 近傍点の取得
        /// </summary>
        /// <param name="pp">  処理点</param>
        /// <returns>  近傍点</returns>
        //============================================================
        public ClsXYZ getNearPoint(ClsXYZ pp)
        {

            ClsXYZ Objp = new ClsXYZ();


            // Linear scan for the smallest Distance3D to pp; because the comparison is strict, the
            // earliest of equally near candidates wins. Example: distances 3, 2, 2 keep the second
            // entry. An empty VecPit returns a freshly constructed ClsXYZ.
            int ic, n = VecPit.Count;

            if (n > 0)
            {
                Objp.Set(((ClsPoint)VecPit[0]).Sp);

                double dist = Objp.Distance3D(pp);

                for (ic = 1; ic < n; ic++)
                {
                    ClsXYZ Xp = new ClsXYZ(((ClsPoint)VecPit[ic]).Sp);
                    double dis = Xp.Distance3D(pp);

                    if (dist > dis)
                    {
                        Objp.Set(Xp);
                        dist = dis;
                    }
                }
            }

            return Objp;
        }


        /// <summary>
        /// 近傍点の取得
        /// </summary>
        /// <param name="pp">  処理点</param>
        /// <returns>  近傍点</returns>
        //============================================================
        public ClsPoint GetNearPoint(ClsXYZ pp)
        {

            ClsPoint Objp = new ClsPoint();


            // Same scan as getNearPoint, but the winning candidate is copied into a ClsPoint
            // through Set, so srchFig can read its FigColor. With VecPit empty the freshly
            // constructed ClsPoint is returned, which is why srchFig calls this only when
            // candidates exist.
            int ic = 0, n = VecPit.Count;

            if (n > 0)
            {
                Objp.Set(((ClsPoint)VecPit[0]));

                double dist = Objp.Sp.Distance3D(pp);

                for (ic = 1; ic < n; ic++)
                {
                    ClsPoint Pp = (ClsPoint)VecPit[ic];

                    ClsXYZ Xp = new ClsXYZ(Pp.Sp);

                    double dis = Xp.Distance3D(pp);

                    if (dist > dis)
                    {
                        Objp.Set(Pp);
                        dist = dis;
                    }
                }
            }

            return Objp;
        }


    }
}
