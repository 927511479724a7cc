/*
 * Static helpers that take figures as plain object and run geometric operations on them, picking a
 * branch by comparing GetType().ToString() with the string constants of ClsFigType. ClsLine,
 * ClsArc and the ClsG01/ClsG02/ClsG03 segments get endpoint access, side tests, trimming, offsets,
 * intersections and point lists. Drawing, equality and the deletion flag cover a wider set of
 * figure kinds. Most methods forward to a member of the matched type and return a default value
 * when no branch matches. The side tests (chkEdge, chkEdge2) feed getNextEdge, GetOffsetFig and
 * the trimming methods, and GetFigCrossPoint feeds GetCrossPointOnLine. The only static state is
 * csData, which Draw reloads on every call.
 */
using System;
using System.Collections;
using TalvaTia.Fig;
using TalvaTia.Pocket;
using TalvaTia.Dim;
using TalvaTia.NC;
using TalvaTia.Electric;

/// <summary>
/// TalvaTia.SET
///      Fig間の関係関数
/// </summary>
namespace TalvaTia.SET
{
    /// <summary>
    /// Fig間の関係関数
    /// </summary>
    public class ClsFigA
    {
        #region 定数
        /// <summary>
        /// SwStart and SwEnd give 0 and 1 as a start/end selector value; no method in this class
        /// reads them.
        /// </summary>
        public const int SwStart = 0;
        public const int SwEnd = 1;
        /// <summary>
        /// chkEdge2 compares its off argument with OffsetLeft (1) and OffsetRight (2). GetStartObj
        /// and GetEndObj pass their off argument through to it unchanged.
        /// </summary>
        public const int OffsetLeft = 1;
        public const int OffsetRight = 2;
        #endregion
        #region メソッド
        #region
        /// <summary>
        /// Draw uses this single static drawing setting. Each call loads it from the caller's
        /// ClsSetData with Set and may then apply SetSheetFmt. Most branches draw with it, so its
        /// content belongs to whichever Draw call ran last, including nested calls made for
        /// ClsFigList members.
        /// </summary>
        private static ClsSetData csData = new ClsSetData();
        #endregion
        #region 指示図形が、どの辺か調べる
        /// <summary>
        ///     指示図形が、どの辺か調べる
        /// </summary>
        ///  <param name="Obj">
        ///         指示図形
        ///         1;line
        ///         2;arcB
        /// </param>
        ///  <param name="pp">
        ///         指示位置
        /// </param>
        /// <returns>
        ///     どの辺か調べる
        ///     0;
        ///     1,3;エンド側の辺
        ///     2,4;スタート側の辺
        /// </returns>
        public static ClsXYZ getNextEdge(object Obj, ClsXYZ pp)
        {
            // ep starts as a new unset point. It is returned as is when chkEdge gives 0, when the
            // code is anything other than 1 or 2, or when the figure is none of the five handled
            // kinds.
            ClsXYZ ep = new ClsXYZ();
            int sw;
            // The side code comes from chkEdge, so it is whatever the figure's own searchEdge
            // reports at pp with the EPSS tolerance. This method only maps code 1 to the end point
            // Ep and code 2 to the start point Sp.
            sw = chkEdge(Obj, pp);
            if (sw > 0)
            {
                #region 直線
                // Matching compares full runtime type names. An instance of a class derived from
                // ClsLine has its own name, so it falls through to the next test instead of being
                // handled as a line. Every dispatch in this class works this way.
                if (Obj.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine ll = new ClsLine();
                    ll = (ClsLine)Obj;
                    // エンド側
                    if (sw == 1) ep = ll.Ep;
                    // スタート側
                    if (sw == 2) ep = ll.Sp;
                }
                #endregion
                #region 円弧
                else
                    if (Obj.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc arc = new ClsArc();
                        arc = (ClsArc)Obj;
                        // エンド側
                        if (sw == 1) ep = arc.Ep;
                        // スタート側
                        if (sw == 2) ep = arc.Sp;
                    }
                #endregion
                #region ポケットG01
                else
                    if (Obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 ll = (ClsG01)Obj;
                        // エンド側
                        if (sw == 1) ep = ll.Ep;
                        // スタート側
                        if (sw == 2) ep = ll.Sp;
                    }
                #endregion
                #region ポケットG02
                else
                    if (Obj.GetType().ToString() == ClsFigType.strClsG02)
                    {
                        // ClsG02 uses the same mapping as the other kinds: 1 returns the stored Ep
                        // and 2 the stored Sp. GetStartPoint and GetEndPoint, by contrast, read a
                        // ClsG02's Ep as its start.
                        ClsG02 ll = (ClsG02)Obj;
                        // スタート側
                        if (sw == 1) ep = ll.Ep;
                        // エンド側
                        if (sw == 2) ep = ll.Sp;
                    }
                #endregion
                #region ポケットG03
                else
                    if (Obj.GetType().ToString() == ClsFigType.strClsG03)
                    {
                        ClsG03 ll = (ClsG03)Obj;
                        // エンド側
                        if (sw == 1) ep = ll.Ep;
                        // スタート側
                        if (sw == 2) ep = ll.Sp;
                    }
                #endregion
            }
            // The returned point is the figure's own Sp or Ep value, not a new point set from it
            // as GetStartPoint and GetEndPoint build.
            return ep;
        }
        #endregion
        #region 指示図形が、どの辺か調べる
        /// <summary>
        ///     指示図形が、どの辺か調べる
        /// </summary>
        ///  <param name="Obj">
        ///         指示図形
        ///         1;line
        ///         2;arcB
        /// </param>
        ///  <param name="pp">
        ///         指示位置
        /// </param>
        /// <returns>
        ///     どの辺か調べる
        ///     0;指示位置が有効な辺がない
        ///     1;
        ///     2;
        /// </returns>
        public static int chkEdge(object Obj, ClsXYZ pp)
        {
            ClsXYZ ep = new ClsXYZ();
            // sw stays 0 when the type is none of the five kinds. getNextEdge then returns its
            // unset point, and GetOffsetFig keeps the positive offset sign, treating 0 like code
            // 1.
            int sw = 0;
            #region 直線
            // A null Obj throws NullReferenceException at GetType. The same holds in every
            // dispatching method here that has no null test of its own.
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                ll = (ClsLine)Obj;
                // Every kind answers through its own searchEdge with the shared
                // ClsCrossPoints.EPSS tolerance, so the meaning of codes 1 and 2 is set by those
                // methods. getNextEdge maps 1 to Ep and 2 to Sp.
                sw = ll.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            #region 円弧
            else
            if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)Obj;
                sw = arc.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            #region ポケットG01
            else
            if (Obj.GetType().ToString() == ClsFigType.strClsG01)
            {
                ClsG01 ll = (ClsG01)Obj;
                sw = ll.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            #region ポケットG02
            else
            if (Obj.GetType().ToString() == ClsFigType.strClsG02)
            {
                ClsG02 ll = (ClsG02)Obj;
                sw = ll.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            #region ポケットG03
            else
            if (Obj.GetType().ToString() == ClsFigType.strClsG03)
            {
                ClsG03 ll = (ClsG03)Obj;
                sw = ll.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            return sw;
        }
        #endregion
        #region 指示図形が、どの辺か調べる
        /// <summary>
        ///     指示図形が、どの辺か調べる
        ///             始点と終点が一致する場合に、
        ///             一致する場合は、円弧の内側、又は外側
        /// </summary>
        ///  <param name="Obj">
        ///         指示図形
        /// </param>
        ///  <param name="pp">
        ///         指示位置
        /// </param>
        /// <returns>
        ///     どの辺か調べる
        ///     0;指示位置が有効な辺がない
        ///     1;片側、終点
        ///     2;片側、始点
        /// </returns>
        public static int chkEdge2(object Obj, ClsXYZ sp, ClsXYZ pp, int off)
        {
            ClsXYZ ep = new ClsXYZ();
            // Only ClsLine and ClsArc are handled. ClsG01, ClsG02 and ClsG03 leave sw at 0, and
            // other types do too.
            int sw = 0;
            #region 直線
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                ll = (ClsLine)Obj;
                // For a line, sp and off play no part; the side comes from searchEdge at pp alone,
                // as in chkEdge.
                sw = ll.searchEdge(pp, ClsCrossPoints.EPSS);
            }
            #endregion
            #region 円弧
            // This is a separate if rather than else-if. An object has one type name, so at most
            // one of the two blocks runs.
            if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)Obj;
                // When IsCircle is true, the side is not taken from pp. It is taken from where sp
                // lies relative to the circle, combined with the requested offset side.
                if (arc.IsCircle())
                {
                    // Example: centre (0,0), radius 10, sp (3,4) gives distance 5, which is
                    // inside. There, off 1 (OffsetLeft) yields 2 and any other off yields 1. With
                    // sp (12,0), which is outside, off 2 (OffsetRight) yields 2 and any other off
                    // yields 1. A point at exactly radius 10 takes the outside branch because the
                    // test is strict.
                    double rr = arc.Cp.Distance2D(sp);
                    // 内側
                    if (rr < arc.rr)
                    {
                        sw = 1;
                        if (off == ClsFigA.OffsetLeft) sw = 2;
                    }
                    else
                    {
                        sw = 1;
                        if (off == ClsFigA.OffsetRight) sw = 2;
                    }
                }
                else
                {
                    // An arc for which IsCircle is false falls back to searchEdge at pp, like the
                    // line case.
                    sw = arc.searchEdge(pp, ClsCrossPoints.EPSS);
                }
            }
            #endregion
            // The code returned here decides which end GetStartObj and GetEndObj put first when
            // they rebuild an arc.
            return sw;
        }
        #endregion
        #region 指定側が交点側になるように図形の終点を切る
        /// <summary>
        ///     指定側が交点側になるように図形の終点を切る
        /// </summary>
        ///  <param name="objSt">
        ///         ポケット図形
        ///         answer;切った図形
        /// </param>
        ///  <param name="pp">
        ///         切る座標
        ///  <param name="swStartEnd">
        ///         切る方向
        ///      0;終点側を切る
        ///      1;始点側を切る
        ///  <param name="offset">
        ///     オフセットの方向
        ///         1;左
        ///         2;右
/// </param>
        /// <returns>
        /// </returns>
        public static object GetStartObj(object objSt, ClsXYZ sp, ClsXYZ ep, int off)
        {
            // objA stays a bare object when objSt is neither ClsLine nor ClsArc. For ClsG01,
            // ClsG02, ClsG03 or any other input, the caller gets a non-null value that is no
            // figure type.
            object objA = new object();
            int sw;

            // chkEdge2 receives sp as the reference point for the circle test and ep as the picked
            // position for searchEdge. GetEndObj passes the two the other way round.
            sw = ClsFigA.chkEdge2(objSt, sp, ep, off);
            #region 直線
            if (objSt.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                // Setting from objSt comes first so that Set(sp, ep) then overrides the end points
                // on the new line. The line result always runs from sp to ep; sw is not consulted
                // for lines.
                ll.Set((ClsLine)objSt);
                ll.Set(sp, ep);
                // The new ClsLine is returned, not objSt, so the caller's line object is not
                // reassigned by this method.
                objA = ll;
            }
            #endregion
            #region arcB
            if (objSt.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)objSt;
                ClsArc arcB = new ClsArc();
                // All later changes go to arcB, which is set from arc; no Set call here targets
                // arc itself.
                arcB.Set(arc);
                // Start and end within EPSS of each other are handled apart. Centre and radius
                // stay as copied, and both end points are moved onto sp, so the result begins and
                // ends at sp.
                if (arcB.Sp.Distance2D(arcB.Ep) < ClsCrossPoints.EPSS)
                {
                    arcB.Sp.Set(sp);
                    arcB.Ep.Set(sp);
                }
                else
                {
                    // On the same centre and radius, code 1 builds the arc from ep to sp and code
                    // 2 from sp to ep. Example: centre (0,0), radius 5, sp (5,0), ep (0,5): code 2
                    // gives start (5,0) and end (0,5), code 1 gives start (0,5) and end (5,0).
                    // Code 0 returns arcB unchanged from the input.
                    if (sw == 1)
                    {
                        //      終点を切る
                        arcB.Set(arc.Cp, arc.rr, ep, sp);
                    }
                    else
                        if (sw == 2)
                        {
                            //      始点側を切る
                            arcB.Set(arc.Cp, arc.rr, sp, ep);
                        }
                }
                // A ClsArc is returned whatever sw was, so a caller cannot tell from the result
                // whether a side was found.
                objA = arcB;
            }
            #endregion
            // The result is a new ClsLine, a new ClsArc or a bare object, depending on the input
            // type.
            return objA;
        }
        #endregion
        #region 指定側が交点側になるように図形の終点を切る
        /// <summary>
        ///     指定側が交点側になるように図形の終点を切る
        /// </summary>
        ///  <param name="objSt">
        ///         ポケット図形
        ///         answer;切った図形
        /// </param>
        ///  <param name="pp">
        ///         切る座標
        ///  <param name="swStartEnd">
        ///         切る方向
        ///      0;終点側を切る
        ///      1;始点側を切る
        ///  <param name="offset">
        ///     オフセットの方向
        ///         1;左
        ///         2;右
/// </param>
        /// <returns>
        /// </returns>
        public static object GetEndObj(object objSt, ClsXYZ sp, ClsXYZ ep, int off)
        {
            // Mirror of GetStartObj. It differs in the argument order given to chkEdge2, in the
            // way the line is built, in the point used for a closed arc and in the orientation
            // chosen for each side code.
            object objA = new object();
            int sw;

            // Arguments to chkEdge2 are swapped compared with GetStartObj: ep is the reference
            // point for the circle test and sp is the position given to searchEdge.
            sw = ClsFigA.chkEdge2(objSt, ep, sp, off);
            #region 直線
            if (objSt.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                // Unlike GetStartObj, the line is built from sp and ep alone, without first
                // setting it from objSt, so only the two end points are taken from the caller.
                ll.Set(sp, ep);
                objA = ll;
            }
            #endregion
            #region arcB
            if (objSt.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)objSt;
                // The arc is built with the ClsArc constructor that takes an arc, rather than new
                // followed by Set as in GetStartObj.
                ClsArc arcB = new ClsArc(arc);
                // For start and end within EPSS of each other, both end points are moved onto ep
                // here, where GetStartObj uses sp.
                if (arcB.Sp.Distance2D(arcB.Ep) < ClsCrossPoints.EPSS)
                {
                    arcB.Sp.Set(ep);
                    arcB.Ep.Set(ep);
                }
                else
                {
                    // The mapping is the reverse of GetStartObj: code 1 builds the arc from sp to
                    // ep and code 2 from ep to sp, on the original centre and radius. Code 0 keeps
                    // the copy as it was.
                    if (sw == 1)
                    {
                        //      終点を切る
                        arcB.Set(arc.Cp, arc.rr, sp, ep);
                    }
                    else
                        if (sw == 2)
                        {
                            //      始点側を切る
                            arcB.Set(arc.Cp, arc.rr, ep, sp);
                        }
                }
                objA = arcB;
            }
            #endregion
            // Returns a new ClsLine, a new ClsArc or a bare object for any other input type.
            return objA;
        }
        #endregion

        #region 指定側が交点側になるように図形の終点を切る
        /// <summary>
        ///     指定側が交点側になるように図形の終点を切る
        /// </summary>
        ///  <param name="objSt">
        ///         ポケット図形
        ///         answer;切った図形
        /// </param>
        ///  <param name="pp">
        ///         切る座標
        ///  <param name="swStartEnd">
        ///         切る方向
        ///      0;終点側を切る
        ///      1;始点側を切る
        ///  <param name="offset">
        ///     オフセットの方向
        ///         1;左
        ///         2;右
/// </param>
        /// <returns>
        /// </returns>
        public static object GetFinalCutObj(object objSt, ClsXYZ sp, ClsXYZ ep)
        {
            // No side test is made here. A line always runs from sp to ep, and an arc keeps its
            // centre and radius with sp as start and ep as end.
            object objA = new object();

            #region 直線
            // As in GetEndObj, only the two given points go into the new line; nothing else is
            // taken from objSt.
            if (objSt.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                ll.Set(sp, ep);
                objA = ll;
            }
            #endregion
            #region arc
            if (objSt.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)objSt;
                ClsArc arcB = new ClsArc(arc);
                // When start and end are within EPSS of each other, the centre and radius are kept
                // and both ends are placed on ep.
                if (arcB.Sp.Distance2D(arcB.Ep) < ClsCrossPoints.EPSS)
                {
                    arcB.Sp.Set(ep);
                    arcB.Ep.Set(ep);
                }
                else
                {
                    // The direction is fixed as sp to ep, so which part of the circle the result
                    // covers depends on the order in which the caller passes the points.
                    arcB.Set(arc.Cp, arc.rr, sp, ep);
                }
                objA = arcB;
            }
            #endregion
            return objA;
        }
        #endregion

        #region 配列の追加
        /// <summary>
        ///     配列の追加
        /// </summary>
        ///  <param name="DatA">
        /// </param>
        ///  <param name="DatB">
        ///     
/// </param>
        /// <returns>
        /// </returns>
        public static ArrayList ListAdd(ArrayList DatA, ArrayList DatB)
        {
            // The count is read once before the loop. Passing the same list as DatA and DatB
            // therefore doubles it instead of looping forever: a list of 3 items ends with 6.
            int len = DatB.Count;
            for (int i = 0; i < len; i++)
            {
                DatA.Add(DatB[i]);
            }
            // DatA is extended in place and the same reference is returned. An empty DatB leaves
            // it as it was, and a null in either argument throws.
            return DatA;
        }
        #endregion
        #region オフセット方向を返す
        /// <summary>
        ///     オフセットの方向を返す
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///  <param name="pp">
        ///         ポインタ、座標
        ///     
/// </param>
        /// <returns>
        ///         オフセットの方向
        ///         -1;NoMatch、図形情報が正しくないなど
        ///         1;外側
        /// </returns>
        public static int GetOffsetDirection(object Fig, ClsXYZ pp)
        {
            // -1 is returned for a line point that is not recognised as lying on the outside, for
            // a point on or inside an arc, and for any type other than ClsLine and ClsArc.
            int sw = -1;

            #region Line
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                ll = (ClsLine)Fig;
                // th is the direction angle of the line from Sp toward Ep, as given by aTan3.
                double th = ll.Sp.aTan3(ll.Ep);
                // ep is the point getVerticalPoint gives for pp on the line, and thEp is the
                // direction from there to pp, i.e. the normal on pp's side.
                ClsXYZ ep = ll.getVerticalPoint(pp);
                double thEp = ep.aTan3(pp);
                double pai2 = Math.PI * (0.5);
                // th2 is th turned a quarter turn back. The loop adds 2π while it is negative, so
                // a value below zero is moved into the non-negative range.
                double th2 = th - pai2;
                while (th2 < 0.0)
                {
                    th2 = th2 + Math.PI * 2.0;
                }
                // 外側
                if (Math.Abs(th - pai2 - thEp) < ClsCrossPoints.EPSS) sw = 1;

                // Both the unwrapped and the wrapped angle are tested, so a match is found whether
                // aTan3 reports the downward normal as -π/2 or 3π/2. Example, if aTan3 measures
                // counterclockwise from +x: Sp (0,0), Ep (10,0) gives th 0. pp (5,-3) then looks
                // straight down and gives 1, while pp (5,3) looks up at π/2 and leaves -1.
                if (Math.Abs(th2 - thEp) < ClsCrossPoints.EPSS) sw = 1;

            }
            #endregion
            #region Arc
            if (Fig.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc arc = new ClsArc();
                arc = (ClsArc)Fig;
                // For an arc only the distance from the centre counts, and the angular extent is
                // not checked. With radius 10, pp at distance 12 gives 1, while 8 or exactly 10
                // gives -1.
                double rr = arc.Cp.Distance2D(pp);
                // 外側
                if (rr > arc.rr) sw = 1;
            }
            #endregion
            // Only -1 and 1 can come back; there is no separate code for the inner side.
            return sw;
        }
        #endregion
        #region スタート点を得る
        /// <summary>
        ///     スタート点を得る
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///     
/// </param>
        /// <returns>
        ///         座標、ポインタ
        /// </returns>
        public static ClsXYZ GetStartPoint(object Fig)
        {
            // A new ClsXYZ is set from the figure's point rather than handing out the figure's own
            // point. For an unrecognised type this point is returned unset.
            ClsXYZ pp = new ClsXYZ();
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)Fig;
                pp.Set(vv.Sp);
            }
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    pp.Set(vv.Sp);
                }
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)Fig;
                        pp.Set(vv.Sp);
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            // For ClsG02 the stored Ep is read as the start point. SetStartPoint,
                            // GetEndPoint, SetEndPoint and GetDirection follow the same swapped
                            // reading, so callers that go through these helpers see one direction
                            // of travel.
                            ClsG02 vv = (ClsG02)Fig;
                            pp.Set(vv.Ep);
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)Fig;
                                pp.Set(vv.Sp);
                            }
            // A null Fig throws at the first GetType; there is no null test.
            return pp;
        }
        #endregion
        #region スタート点をセット
        /// <summary>
        ///     スタート点をセット
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///         answer;set
        ///  <param name="pp">
        ///         座標、ポインタ
        ///     
/// </param>
        /// <returns>
        ///     
/// </returns>
        public static object SetStartPoint(object Fig, ClsXYZ pp)
        {
            // The figure is changed in place and the same reference is returned. pp is assigned
            // through the property, not applied with Set as GetStartPoint does.
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)Fig;
                // From here on, the line's start is whatever object the caller passed as pp.
                vv.Sp = pp;
            }
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    vv.Sp = pp;
                }
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)Fig;
                        vv.Sp = pp;
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            // ClsG02 takes the new start into its stored Ep, matching the reading
                            // in GetStartPoint.
                            ClsG02 vv = (ClsG02)Fig;
                            vv.Ep = pp;
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)Fig;
                                vv.Sp = pp;
                            }
            // Fig is returned even when no type matched, and in that case it is untouched.
            return Fig;
        }
        #endregion
        #region エンド点を得る
        /// <summary>
        ///     エンド点を得る
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///     
/// </param>
        /// <returns>
        ///         座標、ポインタ
        /// </returns>
        public static ClsXYZ GetEndPoint(object Fig)
        {
            // Builds a new point as GetStartPoint does; an unrecognised type yields the unset
            // point.
            ClsXYZ pp = new ClsXYZ();
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)Fig;
                pp.Set(vv.Ep);
            }
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    pp.Set(vv.Ep);
                }
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)Fig;
                        pp.Set(vv.Ep);
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            // For ClsG02 the stored Sp is read as the end point, the counterpart
                            // of GetStartPoint.
                            ClsG02 vv = (ClsG02)Fig;
                            pp.Set(vv.Sp);
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)Fig;
                                pp.Set(vv.Ep);
                            }
            return pp;
        }
        #endregion
        #region エンド点をセット
        /// <summary>
        ///     エンド点をセット
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///         answer;set
        ///  <param name="pp">
        ///         座標、ポインタ
        ///     
/// </param>
        /// <returns>
        ///     
/// </returns>
        public static object SetEndPoint(object Fig, ClsXYZ pp)
        {
            // Assigns pp as the figure's end point in place and returns the same reference;
            // nothing is copied into a new figure.
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)Fig;
                vv.Ep = pp;
            }
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    vv.Ep = pp;
                }
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)Fig;
                        vv.Ep = pp;
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            // ClsG02 receives the new end in its stored Sp, in line with
                            // GetEndPoint.
                            ClsG02 vv = (ClsG02)Fig;
                            vv.Sp = pp;
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)Fig;
                                vv.Ep = pp;
                            }
            // An unrecognised Fig is returned unchanged.
            return Fig;
        }
        #endregion
        #region オフセット図形を得る
        /// <summary>
        ///     オフセット図形を得る
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///  <param name="pp">
        ///         ポインタ
        ///  <param name="ll">
        ///         オフセット量
        ///     
/// </param>
        /// <returns>
        ///         図形
        /// </returns>
        public static object GetOffsetFig(object Fig, ClsXYZ pp, double ll)
        {
            // The side picked at pp sets the sign of the offset. Code 2 negates the distance,
            // while codes 1 and 0 (no side found) keep it positive.
            int sw = chkEdge(Fig, pp);
            double llp = ll;
            // Example: ll 5 picked on side 2 gives llp -5. A line is then offset by -5 and an arc
            // by +5, because the arc branches pass the negated value.
            if (sw == 2) llp = -ll;
            object objA = new object();
            #region ClsLine
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)Fig;
                objA = vv.offSet(llp);
            }
            #endregion
            #region arcB
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    // Arcs get -llp, so the same picked side moves a line and an arc with opposite
                    // sign conventions.
                    objA = vv.offSet(-llp);
                }
            #endregion
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        // The ClsG01 branch casts to ClsLine and calls the line offSet. The ClsG02
                        // and ClsG03 branches below cast to ClsArc, so these kinds follow the line
                        // and arc sign rules.
                        ClsLine vv = (ClsLine)Fig;
                        objA = vv.offSet(llp);
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsArc vv = (ClsArc)Fig;
                            objA = vv.offSet(-llp);
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsArc vv = (ClsArc)Fig;
                                objA = vv.offSet(-llp);
                            }
            // objA is a bare object when no type matched; otherwise it holds whatever the figure's
            // offSet returned.
            return objA;
        }
        #endregion
        #region 水平点を得る
        /// <summary>
        ///     水平点を得る
        /// </summary>
        ///  <param name="Fig">
        ///         図形
        ///         answer;set
        ///  <param name="pp">
        ///         座標、ポインタ
        ///     
/// </param>
        /// <returns>
        ///     垂直点
        /// </returns>
        public static ClsXYZ GetVeritcalPoint(object Fig, ClsXYZ pp)
        {
            // Returns the point each kind's getVerticalPoint computes for pp. ClsG02 and ClsG03 go
            // through a ClsArc cast, and any other type gives the unset point.
            ClsXYZ ep = new ClsXYZ();
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = (ClsLine)Fig;
                ep = ll.getVerticalPoint(pp);
            }
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)Fig;
                    ep = vv.getVerticalPoint(pp);
                }
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)Fig;
                        ep = vv.getVerticalPoint(pp);
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            // ClsG02 and ClsG03 both use the arc version of getVerticalPoint
                            // through the cast.
                            ClsArc vv = (ClsArc)Fig;
                            ep = vv.getVerticalPoint(pp);
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsArc vv = (ClsArc)Fig;
                                ep = vv.getVerticalPoint(pp);
                            }
            return ep;
        }
        #endregion
        #region 角度を調整
        /// <summary>
        ///     角度を調整
        /// </summary>
        ///  <param name="tha">
        ///         角度
        ///  <param name="thb">
        ///         角度
        ///     
/// </param>
        /// <returns>
        /// </returns>
        public static int ChkAngle(double tha, double thb)
        {
            // The result is 1 by default and when the two angles are within EPSS of each other.
            int sw = 1;
            double th = Math.Abs(tha - thb);
            // The empty branch leaves sw at 1 for equal angles.
            if (th < ClsCrossPoints.EPSS)
            {
            }
            else
            {
                // Example: tha 0.5, thb 1.0 gives thb - π = -2.64, below 0.5, so -1. tha 0.5, thb
                // 4.0 gives 0.86, not below 0.5, so 1. tha 4.0, thb 0.5 gives 3.64, below 4.0, so
                // -1. Thus -1 means thb lies less than π ahead of tha in increasing angle,
                // wrapping at 2π. A difference of exactly π gives 1.
                if (tha > thb)
                {
                    if (thb + Math.PI < tha) sw = -1;
                    else sw = 1;
                }
                else
                {
                    // The strict comparison here and above means a difference of exactly π falls
                    // to 1 in both branches.
                    if (thb - Math.PI < tha) sw = -1;
                    else sw = 1;
                }
            }
            return sw;
        }
        #endregion
        #region core
        #region 図形と図形の交点
        /// <summary>
        ///     図形と図形の交点
        /// </summary>
        ///  <param name="objA">
        ///         図形A
        ///  <param name="objB">
        ///         図形B
        /// </param>
        /// <remarks>
        ///     cf:交点の数
        ///         1   1交点
        ///         2   2交点
        /// </remarks>
        ///  <returns>
        /// </returns>
        public static ClsCrossPoints GetFigCrossPoint(object objA, object objB)
        {
            // cp stays a default ClsCrossPoints when either figure's type is not one of the five
            // kinds; its cf is whatever the constructor sets.
            ClsCrossPoints cp = new ClsCrossPoints();
            // Line–line uses crsll, line–arc crslr, arc–line crsrl and arc–arc crsrr. ClsG01 is
            // turned into a ClsLine with G01ToLine, and ClsG02 and ClsG03 into a ClsArc with
            // G02ToArc or G03ToArc, before the same calls.
            if (objA.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine gaA = (ClsLine)objA;
                if (objB.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine gaB = (ClsLine)objB;
                    cp = gaA.crsll(gaB);
                }
                else
                    if (objB.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc gaB = (ClsArc)objB;
                        cp = gaA.crslr(gaB);
                    }
                    else
                        if (objB.GetType().ToString() == ClsFigType.strClsG01)
                        {
                            ClsG01 gaB = (ClsG01)objB;
                            // The second figure is converted only for the call; objB itself is not
                            // replaced.
                            ClsLine gc = gaB.G01ToLine();
                            cp = gaA.crsll(gc);
                        }
                        else
                            if (objB.GetType().ToString() == ClsFigType.strClsG02)
                            {
                                ClsG02 gaB = (ClsG02)objB;
                                ClsArc vv = gaB.G02ToArc();
                                cp = gaA.crslr(vv);
                            }
                            else
                                if (objB.GetType().ToString() == ClsFigType.strClsG03)
                                {
                                    ClsG03 gaB = (ClsG03)objB;
                                    ClsArc vv = gaB.G03ToArc();
                                    cp = gaA.crslr(vv);
                                }
            }
            else
                if (objA.GetType().ToString() == ClsFigType.strClsArc)
                {
                    // With an arc first, the arc-based crsrl and crsrr are used, so the order of
                    // the result points follows those methods, not the line-based ones.
                    ClsArc arcA = (ClsArc)objA;
                    if (objB.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ll = (ClsLine)objB;
                        cp = arcA.crsrl(ll);
                    }
                    else
                        if (objB.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc vv = (ClsArc)objB;
                            cp = arcA.crsrr(vv);
                        }
                        else
                            if (objB.GetType().ToString() == ClsFigType.strClsG01)
                            {
                                ClsG01 gaB = (ClsG01)objB;
                                ClsLine ll = gaB.G01ToLine();
                                cp = arcA.crsrl(ll);
                            }
                            else
                                if (objB.GetType().ToString() == ClsFigType.strClsG02)
                                {
                                    ClsG02 gaB = (ClsG02)objB;
                                    ClsArc vv = gaB.G02ToArc();
                                    cp = arcA.crsrr(vv);
                                }
                                else
                                    if (objB.GetType().ToString() == ClsFigType.strClsG03)
                                    {
                                        ClsG03 gaB = (ClsG03)objB;
                                        ClsArc vv = gaB.G03ToArc();
                                        cp = arcA.crsrr(vv);
                                    }
                }
                else
                    if (objA.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        // A segment given as the first figure is converted and the call recurses
                        // once. The converted value is a ClsLine or ClsArc, so the second pass
                        // lands in one of the branches above and does not recurse again.
                        ClsG01 gaA = (ClsG01)objA;
                        ClsLine ll = gaA.G01ToLine();
                        cp = GetFigCrossPoint(ll, objB);
                    }
                    else
                        if (objA.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 gaA = (ClsG02)objA;
                            ClsArc vv = gaA.G02ToArc();
                            cp = GetFigCrossPoint(vv, objB);
                        }
                        else
                            if (objA.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 gaA = (ClsG03)objA;
                                ClsArc vv = gaA.G03ToArc();
                                cp = GetFigCrossPoint(vv, objB);
                            }
            // Points are for the full underlying line and arc geometry as computed by the cross
            // methods. GetCrossPointOnLine filters them against the figures afterwards.
            return cp;
        }
        #endregion
        #region 座標が指定図形、上か？
        /// <summary>
        ///     座標が指定図形、上か？
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///  <param name="pp">
        ///         ポインタ
        /// </param>
        /// <returns>
        ///         0;上にない。
        /// </returns>
        public static int ChkOnLine(object obj, ClsXYZ pp)
        {
            // Only ClsLine and ClsArc are tested. Every other type, ClsG01, ClsG02 and ClsG03
            // included, gives 0.
            int sw = 0;
            #region 直線
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                sw = vv.chkOnline(pp);
            }
            #endregion
            #region 円弧
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    sw = vv.chkOnline(pp);
                }
            #endregion
            return sw;
        }
        #endregion
        #region 線と線上の交点
        /// <summary>
        ///     線と線上の交点
        /// </summary>
        ///  <param name="objA">
        ///         図形A
        ///  <param name="objB">
        ///         図形A
        /// </param>
        /// <remarks>
        ///     Cf  1   交点が１点
        ///         2   交点
        /// </remarks>
        ///  <returns>
        /// </returns>
        public static ClsCrossPoints GetCrossPointOnLine(object objA, object objB)
        {
            // Intersections come from GetFigCrossPoint first. They are then filtered with
            // ChkOnLine against both figures, keeping only points that lie on each of them.
            ClsCrossPoints cp3 = GetFigCrossPoint(objA, objB);
            if (cp3.cf == 2)
            {
                // With two points, pb is checked first. If it is off either figure the count drops
                // to 1 and pa is kept.
                int sw = ChkOnLine(objA, cp3.pb);
                if (sw == 0)
                {
                    cp3.cf = 1;
                }
                else
                {
                    sw = ChkOnLine(objB, cp3.pb);
                    if (sw == 0) cp3.cf = 1;
                }
                // pa is checked only while both points still count. If it fails, pb is copied into
                // pa, so the one remaining point is always in pa.
                if (cp3.cf == 2)
                {
                    sw = ClsFigA.ChkOnLine(objA, cp3.pa);
                    if (sw == 0)
                    {
                        cp3.cf = 1;
                        // After this copy, pa and pb hold the same position and cf 1 marks that
                        // only pa counts.
                        cp3.pa.Set(cp3.pb);
                    }
                    else
                    {
                        sw = ChkOnLine(objB, cp3.pa);
                        if (sw == 0)
                        {
                            cp3.cf = 1;
                            cp3.pa.Set(cp3.pb);
                        }
                    }
                }
            }
            // This block also runs after a reduction above, so the remaining pa is tested against
            // both figures again. Example: pb off A and pa off A gives 1 in the first block, the
            // pa test is skipped, and here pa fails and cf becomes 0.
            if (cp3.cf == 1)
            {
                int sw2 = ChkOnLine(objA, cp3.pa);
                if (sw2 == 0)
                {
                    cp3.cf = 0;
                }
                else
                {
                    sw2 = ClsFigA.ChkOnLine(objB, cp3.pa);
                    if (sw2 == 0) cp3.cf = 0;
                }
            }
            // ChkOnLine gives 0 for ClsG01, ClsG02 and ClsG03, so a result with cf 1 or 2 that
            // involves one of these ends with cf 0. cp3.pb keeps its computed value even when cf
            // falls.
            return cp3;
        }
        #endregion
        #region 座標と辺間の座標を更新する
        /// <summary>
        ///     座標と辺間の座標を更新する
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///         answer;obj
        ///  <param name="pp">
        ///         ポインタ
        /// </param>
        /// <returns>
        ///         図形
        /// </returns>
        public static object EditEdgePoint(object obj, ClsXYZ pp)
        {
            #region Given.直線のとき
            // The figure updates itself through its own SetEdgePoint and the same reference is
            // returned. An unmatched type comes back untouched.
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                vv.SetEdgePoint(pp);
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    vv.SetEdgePoint(pp);
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)obj;
                        vv.SetEdgePoint(pp);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 vv = (ClsG02)obj;
                            vv.SetEdgePoint(pp);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)obj;
                                vv.SetEdgePoint(pp);
                            }
            return obj;
        }
        #endregion
        #region 座標と辺間の座標を更新する
        /// <summary>
        ///     座標と辺間の座標を更新する
        /// </summary>
        ///  <param name="obj">
        ///  <param name="pp">
        ///         ポインタ
        ///  <param name="ppB">
        ///         線分リスト
        /// </param>
        /// <returns>
        /// </returns>
        public static object EditEdgePoint(object obj, ClsXYZ pp, ClsXYZList pList)
        {
            #region Given.直線のとき
            // Same dispatch as the one-point overload, but the point list is passed on to each
            // kind's SetEdgePoint.
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                vv.SetEdgePoint(pp, pList);
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    vv.SetEdgePoint(pp, pList);
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)obj;
                        vv.SetEdgePoint(pp, pList);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 vv = (ClsG02)obj;
                            vv.SetEdgePoint(pp, pList);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)obj;
                                vv.SetEdgePoint(pp, pList);
                            }
            return obj;
        }
        #endregion
        #region 座標と辺間の座標を更新する
        /// <summary>
        ///     座標と辺間の座標を更新する
        ///             1ライン指定で、（pp,PbA)を連続して指定したときに連続ライン作成
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///         answer:obj
        ///         
        ///  <param name="pa">
        ///         ポインタ
        ///  <param name="pb">
        ///         ポインタ
/// </param>
        /// <returns>
        /// </returns>
        public static object EditEdgePoint(object obj, ClsXYZ pp, ClsXYZ pb)
        {
            #region Given.直線のとき
            // The two-point overload is chosen when the third argument is a ClsXYZ. Each kind's
            // SetEdgePoint(pp, pb) does the work on the object in place.
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                vv.SetEdgePoint(pp, pb);
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    vv.SetEdgePoint(pp, pb);
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)obj;
                        vv.SetEdgePoint(pp, pb);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 vv = (ClsG02)obj;
                            vv.SetEdgePoint(pp, pb);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)obj;
                                vv.SetEdgePoint(pp, pb);
                            }
            return obj;
        }
        #endregion
        #region 座標と辺間の座標を更新する、２
        /// <summary>
        ///     座標と辺間の座標を更新する、２
        ///                 前回選択されている方向を再度選択したとき
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///         answer:obj
        ///         
        ///  <param name="pa">
        ///         ポインタ
        ///  <param name="pb">
        ///         ポインタ
/// </param>
        /// <returns>
        /// </returns>
        public static object EditEdgePoint2(object obj, ClsXYZ pp, ClsXYZ pb)
        {
            #region Given.直線のとき
            // Calls SetEdgePoint2 rather than SetEdgePoint on each kind; which of the two applies
            // is left to the caller.
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                vv.SetEdgePoint2(pp, pb);
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    vv.SetEdgePoint2(pp, pb);
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)obj;
                        vv.SetEdgePoint2(pp, pb);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 vv = (ClsG02)obj;
                            vv.SetEdgePoint2(pp, pb);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)obj;
                                vv.SetEdgePoint2(pp, pb);
                            }
            return obj;
        }
        #endregion
        #region 図形が隣接しているか？
        /// <summary>
        ///     図形が隣接しているか？
        /// </summary>
        ///  <param name="objA">
        ///  <param name="objB">
/// </param>
        /// <returns>
        ///         0;離れている
        ///         1;隣接している
        /// </returns>
        public static int ChkEdge(object objA, object objB)
        {
            // This is a different method from chkEdge, since C# names are case sensitive. It tests
            // the four start/end pairings in 3D and returns 1 on the first pair closer than EPSS,
            // otherwise 0.
            ClsXYZ pp = new ClsXYZ();
            pp = GetStartPoint(objA);
            // GetStartPoint and GetEndPoint supply the points, so a ClsG02 is compared by its
            // stored Ep as start. Example: A from (0,0,0) to (10,0,0) and B from (10,0,0) to
            // (10,5,0) fail the first two tests and match on A's end against B's start.
            double ll = pp.Distance3D(ClsFigA.GetStartPoint(objB));
            int sw = 0;
            // SのmSから一致
            if (ll < ClsCrossPoints.EPSS)
            {
                sw = 1;
            }
            else
            {
                // The tests stop at the first match through nested else branches, so at most four
                // distances are computed.
                ll = pp.Distance3D(ClsFigA.GetEndPoint(objB));
                // SのEndから一致
                if (ll < ClsCrossPoints.EPSS)
                {
                    sw = 1;
                }
                else
                {
                    pp = GetEndPoint(objA);
                    ll = pp.Distance3D(ClsFigA.GetStartPoint(objB));
                    // EndのStertから一致
                    if (ll < ClsCrossPoints.EPSS)
                    {
                        sw = 1;
                    }
                    else
                    {
                        ll = pp.Distance3D(ClsFigA.GetEndPoint(objB));
                        // EndのEntから一致
                        if (ll < ClsCrossPoints.EPSS)
                        {
                            sw = 1;
                        }
                    }
                }
            }
            return sw;
        }
        #endregion
        #region Give.図形のstart.endと座標の３次元距離を算出し、近い方を返す
        /// <summary>
        ///     Give.図形のstart.endと座標の３次元距離を算出し、近い方を返す
        /// </summary>
        ///  <param name="pp">
        ///         座標
        ///  <param name="obj">
        ///         図形
        /// </param>
        /// <returns>
        /// </returns>
        public static double GetMinimumLength(ClsXYZ pp, object obj)
        {
            // Both distances are 3D, so a Z difference between pp and the figure adds to them.
            double lla = pp.Distance3D(GetStartPoint(obj));
            double llb = pp.Distance3D(GetEndPoint(obj));
            // The smaller distance wins; on a tie the start distance is kept, which is the same
            // value.
            if (lla > llb) lla = llb;
            return lla;
        }
        #endregion
        #region Give.図形の辺と座標のどちらか近い方を返す
        /// <summary>
        ///     Give.図形の辺と座標のどちらか近い方を返す
        /// </summary>
        ///  <param name="fig">
        ///         図形
        ///  <param name="pp">
        ///         座標
        /// </param>
        /// <returns>
        /// </returns>
        public static ClsXYZ GetEdgePoint(object obj, ClsXYZ pp)
        {
            // Each kind answers through its own GetEdgePoint. An unmatched type gives the unset
            // point.
            ClsXYZ pc = new ClsXYZ();
            #region Given.直線のとき
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine vv = (ClsLine)obj;
                pc = vv.GetEdgePoint(pp);
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc vv = (ClsArc)obj;
                    pc = vv.GetEdgePoint(pp);
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 vv = (ClsG01)obj;
                        pc = vv.GetEdgePoint(pp);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 vv = (ClsG02)obj;
                            pc = vv.GetEdgePoint(pp);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 vv = (ClsG03)obj;
                                pc = vv.GetEdgePoint(pp);
                            }
            return pc;
        }
        #endregion
        #region 図形と図形の隣接点を算出
        /// <summary>
        ///     図形と図形の隣接点を算出
        /// </summary>
        ///  <param name="objA">
        ///     図形
        ///  <param name="objB">
        ///     図形
        /// </param>
        /// <returns>
        ///     ＣｌｓＸＹＺ
        /// </returns>
        public static ClsXYZ GetEdgePoint(object objA, object objB)
        {
            // Overload resolution picks GetEdgePoint(object, ClsXYZ) whenever the second argument
            // is typed ClsXYZ, so this version is reached only with a second argument of another
            // static type.
            ClsXYZ pp = new ClsXYZ();
            // The four pairing tests below run without else, so a later match overrides an earlier
            // one and a match at A's end beats one at A's start. Example: A (0,0)→(10,0) and B
            // (10,0)→(0,0) match both ends, and (10,0) is returned.
            ClsXYZ pa = GetStartPoint(objA);
            ClsXYZ pb = GetEndPoint(objA);
            ClsXYZ pc = GetStartPoint(objB);
            ClsXYZ pd = GetEndPoint(objB);
            // pa&pcの距離が近い
            if (pa.Distance3D(pc) < ClsCrossPoints.EPSS)
            {
                pp = pa;
            }
            // pa&pdの距離が近い
            if (pa.Distance3D(pd) < ClsCrossPoints.EPSS)
            {
                pp = pa;
            }
            // pb&pcの距離が近い
            if (pb.Distance3D(pc) < ClsCrossPoints.EPSS)
            {
                pp = pb;
            }
            // pb&pdの距離が近い
            if (pb.Distance3D(pd) < ClsCrossPoints.EPSS)
            {
                pp = pb;
            }
            // With no match the unset ClsXYZ made at the top is returned; otherwise the result is
            // a point built by GetStartPoint or GetEndPoint of objA.
            return pp;
        }
        #endregion
        #region Give.図形の進行方向を得る
        /// <summary>
        ///   Give.図形の進行方向を得る
        /// </summary>
        ///  <param name="obj">
        ///  <param name="pp">
/// </param>
        /// <returns>
        /// </returns>
        public static ClsXYZ GetDirection(object obj)
        {
            // For arcs and segments this is the direction of the chord from start to end, not the
            // tangent at either end. The value is normal() of the end-minus-start difference, e.g.
            // (3,4) for a line from (0,0) to (3,4).
            ClsXYZ ep = new ClsXYZ();
            #region Given.直線のとき
            if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = (ClsLine)obj;
                ClsXYZ vv = new ClsXYZ();
                vv.Set(ll.Ep);
                vv.minus(ll.Sp);
                // vv is set from Ep before minus subtracts Sp, so the order of these two calls
                // decides the sign of the direction.
                ep = vv.normal();
            }
            #endregion
            #region Given.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc arcA = (ClsArc)obj;
                    ClsXYZ vv = new ClsXYZ();
                    vv.Set(arcA.Ep);
                    vv.minus(arcA.Sp);
                    ep = vv.normal();
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 arcA = (ClsG01)obj;
                        ClsXYZ vv = new ClsXYZ();
                        vv.Set(arcA.Ep);
                        vv.minus(arcA.Sp);
                        ep = vv.normal();
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 arcA = (ClsG02)obj;
                            ClsXYZ vv = new ClsXYZ();
                            // ClsG02 subtracts in the other order, Sp minus Ep, which matches
                            // reading its stored Ep as the start in GetStartPoint.
                            vv.Set(arcA.Sp);
                            vv.minus(arcA.Ep);
                            ep = vv.normal();
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 arcA = (ClsG03)obj;
                                ClsXYZ vv = new ClsXYZ();
                                vv.Set(arcA.Ep);
                                vv.minus(arcA.Sp);
                                ep = vv.normal();
                            }
            return ep;
        }
        #endregion
        #region Give.Offset線分を得る
        /// <summary>
        ///     Give.Offset線分を得る
        /// </summary>
        ///  <param name="SwSE">
        ///         なし、Start.End.2
        ///  <param name="SwRL">
        ///         OFFSET方向
        ///  <param name="obj">
        ///         図形
        /// </param>
        /// <returns>
        /// </returns>
        public static ClsLine GetOffsetDirectLine(int SwSE, int SwRL, double ll, object obj)
        {
            // Only ClsG01, ClsG02 and ClsG03 are handled. Any other type, ClsLine and ClsArc
            // included, returns the new default ClsLine.
            ClsLine ep = new ClsLine();
            #region Give.直線のとき
            if (obj.GetType().ToString() == ClsFigType.strClsG01)
            {
                ClsG01 vv = (ClsG01)obj;
                ep = vv.OffsetDirectLine(SwSE, SwRL, ll);
            }
            #endregion
            #region Give.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsG02)
                {
                    ClsG02 vv = (ClsG02)obj;
                    // OffsetDirectLines returns a list of lines. Index 1 is taken when SwSE is 0
                    // and index 0 otherwise, so the list must hold two lines for SwSE 0 and at
                    // least one for any other value.
                    ArrayList al = vv.OffsetDirectLines(SwRL, ll);
                    ep = (ClsLine)al[0];
                    // SwSE is not passed to OffsetDirectLines for ClsG02; it only picks the list
                    // entry.
                    if (SwSE == 0) ep = (ClsLine)al[1];
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG03)
                    {
                        ClsG03 vv = (ClsG03)obj;
                        // ClsG03 gets the side code negated, so SwRL 1 arrives as -1 and 2 as -2,
                        // while ClsG02 receives it unchanged.
                        ep = vv.OffsetDirectLine(SwSE, -SwRL, ll);
                    }
            return ep;
        }
        #endregion
        #region 図形をOFFSET
        /// <summary>
        ///     図形をOFFSET
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///  <param name="pp">
        /// </param>
        /// <returns>
        /// </returns>
        public static object Offset(int SwRL, double ll, object obj)
        {
            #region Give.直線のとき
            // Each branch wraps the offset geometry in a new segment of the same kind through
            // SetG01, SetG02 or SetG03. An unsupported type gives null.
            if (obj.GetType().ToString() == ClsFigType.strClsG01)
            {
                ClsG01 gc = (ClsG01)obj;
                ClsLine ll2 = gc.Offset(SwRL, ll);
                ClsG01 gcb = new ClsG01();
                gcb.SetG01(ll2);
                // The return value is the new ClsG01, not obj.
                return gcb;
            }
            #endregion
            #region Give.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsG02)
                {
                    ClsG02 arcA = (ClsG02)obj;
                    ClsArc arc = arcA.Offset(SwRL, ll);
                    ClsG02 gc = new ClsG02();
                    gc.SetG02(arc);
                    return gc;
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG03)
                    {
                        ClsG03 arcA = (ClsG03)obj;
                        // As in GetOffsetDirectLine, ClsG03 gets the side code negated, while
                        // ClsG02 uses it as given.
                        ClsArc arc = arcA.Offset(-SwRL, ll);
                        ClsG03 gc = new ClsG03();
                        gc.SetG03(arc);
                        return gc;
                    }
                    else return null;
        }
        #endregion
        #region 図形をOFFSET2
        /// <summary>
        ///     図形をOFFSET
        ///             OFFSET距離がR値より大きい場合は、距離を０とする
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///  <param name="pp">
        /// </param>
        /// <returns>
        /// </returns>
        public static object Offset2(int SwRL, double ll, object obj)
        {
            #region Give.直線のとき
            // Same as Offset, but a negative radius after an arc offset is set to 0 before
            // wrapping.
            if (obj.GetType().ToString() == ClsFigType.strClsG01)
            {
                ClsG01 gc = (ClsG01)obj;
                ClsLine ll2 = gc.Offset(SwRL, ll);
                ClsG01 gcb = new ClsG01();
                gcb.SetG01(ll2);
                return gcb;
            }
            #endregion
            #region Give.円弧のとき
            else
                if (obj.GetType().ToString() == ClsFigType.strClsG02)
                {
                    ClsG02 g2 = (ClsG02)obj;
                    ClsArc arc = g2.Offset(SwRL, ll);
                    // Example: radius 3 offset inward by 5 to -2 is stored as 0, giving a
                    // zero-radius arc rather than a negative radius.
                    if (arc.rr < 0.0) arc.rr = 0.0;
                    ClsG02 gc = new ClsG02();
                    gc.SetG02(arc);
                    return gc;
                }
            #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsG03)
                    {
                        ClsG03 g3 = (ClsG03)obj;
                        ClsArc arc = g3.Offset(-SwRL, ll);
                        if (arc.rr < 0.0) arc.rr = 0.0;
                        ClsG03 gc = new ClsG03();
                        gc.SetG03(arc);
                        return gc;
                    }
            // null for any type other than the three segment kinds, as in Offset.
            return null;
        }
        #endregion
        #region 誤差座標
        /// <summary>
        ///     誤差座標
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///  <param name="pp">
        /// </param>
        /// <returns>
        /// </returns>
        public static double DistanceLp(object Fig, ClsXYZ pp)
        {
            // 0.0 is returned for unsupported types. A point lying on a figure may give the same
            // value, so the result alone does not show whether the type was handled.
            double kk = 0.0;
            #region ClsLine
            if (Fig.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ff = (ClsLine)Fig;
                kk = ff.DistanceLP(pp);
            }
            #endregion
            #region arcB
            else
                if (Fig.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc ff = (ClsArc)Fig;
                    kk = ff.DistanceLP(pp);
                }
            #endregion
                else
                    if (Fig.GetType().ToString() == ClsFigType.strClsG01)
                    {
                        ClsG01 ff = (ClsG01)Fig;
                        kk = ff.DistanceLP(pp);
                    }
                    else
                        if (Fig.GetType().ToString() == ClsFigType.strClsG02)
                        {
                            ClsG02 ff = (ClsG02)Fig;
                            kk = ff.DistanceLP(pp);
                        }
                        else
                            if (Fig.GetType().ToString() == ClsFigType.strClsG03)
                            {
                                ClsG03 ff = (ClsG03)Fig;
                                kk = ff.DistanceLP(pp);
                            }
            // The value is what each kind's DistanceLP returns for pp; no sign or unit conversion
            // is applied here.
            return kk;
        }
        #endregion
        #region 画面を作成
        /// <summary>
        ///     図形を描画
        /// </summary>
        ///  <param name="mod">
        ///         処理方法
        ///  <param name="pp">
        /// </param>
        public static void Draw(int SwScale, object obj, System.Drawing.Graphics gp,
                ClsSetData Csd, ClsLayer CLayer, int col)
        {
            // csData is loaded before anything else, so even a call with a null obj changes the
            // shared drawing setting.
            csData.Set(Csd);
            // Only SwScale 1 applies SetSheetFmt; any other value draws with the setting as
            // loaded.
            if (SwScale == 1) csData.SetSheetFmt();

            // col -1 and -2 are codes rather than colours. Any other value passes through to col2
            // unless a figure branch replaces it.
            int col2 = col;
            if (col == -1) col2 = 19;		//選択色
            if (col == -2) col2 = ClsColor.BackColor;		//背景色
            // This null test comes after csData has been loaded and the colour mapped, so those
            // steps run even when nothing is drawn.
            if (obj == null) return;
            if (obj.GetType().ToString() == ClsFigType.strClsXYZ)
            {
                ClsXYZ ff = new ClsXYZ();
                ff = (ClsXYZ)obj;
                // A bare coordinate is drawn with the raw col, not col2, so -1 and -2 reach its
                // draw unmapped. The width is ClsColor.BackWidth.
                ff.draw(gp, csData, col, ClsColor.BackWidth);
            }
            else
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint ff = new ClsPoint();
                    ff = (ClsPoint)obj;
                    // For figures, a non-negative col means the figure's own colour from
                    // Em.GetFigCol. Negative values keep the mapped colour: col 7 draws a point in
                    // its own colour, col -1 in 19.
                    if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                    ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                }
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine ff = new ClsLine();
                        ff = (ClsLine)obj;
                        if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                        ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc ff = new ClsArc();
                            ff = (ClsArc)obj;
                            if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                            ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsDim)
                            {
                                ClsDimension ff = new ClsDimension();
                                ff = (ClsDimension)obj;
                                if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                            }
                            else
                                if (obj.GetType().ToString() == ClsFigType.strClsText)
                                {
                                    ClsText ff = new ClsText();
                                    ff = (ClsText)obj;
                                    if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                    // ClsText is given Csd rather than csData, so the SetSheetFmt
                                    // change made to csData does not reach it, and no line width
                                    // is passed.
                                    ff.Draw(gp, Csd, CLayer, col2);
                                }
                                else
                                    if (obj.GetType().ToString() == ClsFigType.strClsText2)
                                    {
                                        ClsText2 ff = new ClsText2();
                                        ff = (ClsText2)obj;
                                        if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                        ff.Draw(gp, csData, CLayer, col2);
                                    }
                                    else
                                        if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                                        {
                                            ClsNcData ff = new ClsNcData();
                                            ff = (ClsNcData)obj;
                                            if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                            ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                                        }
                                        else
                                            if (obj.GetType().ToString() == ClsFigType.strClsNode)
                                            {
                                                ClsNode ff = new ClsNode();
                                                ff = (ClsNode)obj;
                                                // ClsNode takes its colour and width from Arc.Em,
                                                // not from its own Em.
                                                if (col > -1) col2 = ff.Arc.Em.GetFigCol(Csd);
                                                ff.Draw(gp, csData, CLayer, col2, ff.Arc.Em.LineWidth);
                                            }
                                            else
                                                if (obj.GetType().ToString() == ClsFigType.strClsBranch)
                                                {
                                                    ClsBranch ff = new ClsBranch();
                                                    ff = (ClsBranch)obj;
                                                    if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                                    ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                                                }
                                                else
                                                    if (obj.GetType().ToString() == ClsFigType.strClsTana)
                                                    {
                                                        TalvaTia.Chinretsu.ClsChinretsu ff = new TalvaTia.Chinretsu.ClsChinretsu();
                                                        ff = (TalvaTia.Chinretsu.ClsChinretsu)obj;
                                                        if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                                        ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                                                    }
                                                    else
                                                        if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                                                        {
                                                            TalvaTia.ClsNC.WjFlow.ClsLeed ff = new TalvaTia.ClsNC.WjFlow.ClsLeed();
                                                            ff = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                                                            if (col > -1) col2 = ff.Em.GetFigCol(Csd);
                                                            ff.Draw(gp, csData, CLayer, col2, ff.Em.LineWidth);
                                                        }
                                                        else
                                                            if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                                                            {
                                                                TalvaTia.FigList.ClsFigList ff = (TalvaTia.FigList.ClsFigList)obj;
                                                                // Members of a ClsFigList are drawn by recursion
                                                                // with the same arguments. Each nested call reloads
                                                                // csData from Csd, and nested lists are walked to
                                                                // any depth.
                                                                foreach (object kc in ff)
                                                                {
                                                                    // col is passed on unmapped, so every member does
                                                                    // its own -1/-2 mapping or own-colour lookup.
                                                                    ClsFigA.Draw(SwScale, kc, gp, Csd, CLayer, col);
                                                                }
                                                            }
        }
        #endregion
        #region ２つの図形が一致しているか
        /// <summary>
        ///     ２つの図形が一致しているか
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///     
/// </param>
        /// <returns></returns>
        public static bool IsSame(object objA, object objB)
        {
            // false is returned for a deleted or null objA, a null objB, differing types and any
            // type outside the eight compared kinds.
            bool sw = false;
            #region Delete?
            // ChkDel runs before the null tests but handles null itself by returning false, so a
            // null objA still reaches the test below. Only objA's deletion flag is checked.
            if (ChkDel(objA)) return sw;
            if (objA == null) return sw;
            if (objB == null) return sw;
            #endregion
            #region 名前チェック
            // Both figures must have the same runtime type name. ClsNode, ClsBranch, the lead,
            // ClsFigList, ClsXYZ and the segment kinds are not compared and give false.
            if (objA.GetType().ToString() == objB.GetType().ToString())
            {
                #region Line
                if (objA.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine qa = (ClsLine)objA;
                    ClsLine qb = (ClsLine)objB;
                    sw = qa.IsSame(qb);
                }
                #endregion
                #region arcB
                else
                    if (objA.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc qa = (ClsArc)objA;
                        ClsArc qb = (ClsArc)objB;
                        if (qa.Cp.IsSame(qb.Cp))
                            if (qa.rr == qb.rr)
                            {
                            }
                        // The arc result rests on ClsArc.IsSame alone.
                        sw = qa.IsSame(qb);
                    }
                #endregion
                    else
                        if (objA.GetType().ToString() == ClsFigType.strClsPoint)
                        {
                            ClsPoint qa = (ClsPoint)objA;
                            ClsPoint qb = (ClsPoint)objB;
                            sw = qa.IsSame(qb);
                        }
                        else
                            if (objA.GetType().ToString() == ClsFigType.strClsText)
                            {
                                ClsText qa = (ClsText)objA;
                                ClsText qb = (ClsText)objB;
                                sw = qa.IsSame(qb);
                            }
                            else
                                if (objA.GetType().ToString() == ClsFigType.strClsText2)
                                {
                                    ClsText2 qa = (ClsText2)objA;
                                    ClsText2 qb = (ClsText2)objB;
                                    sw = qa.IsSame(qb);
                                }
                                else
                                    if (objA.GetType().ToString() == ClsFigType.strClsDim)
                                    {
                                        ClsDimension qa = (ClsDimension)objA;
                                        ClsDimension qb = (ClsDimension)objB;
                                        sw = qa.IsSame(qb);
                                    }
                                    else
                                        if (objA.GetType().ToString() == ClsFigType.strClsNcData)
                                        {
                                            ClsNcData qa = (ClsNcData)objA;
                                            ClsNcData qb = (ClsNcData)objB;
                                            sw = qa.IsSame(qb);
                                        }
                                        else
                                            if (objA.GetType().ToString() == ClsFigType.strClsTana)
                                            {
                                                TalvaTia.Chinretsu.ClsChinretsu qa = (TalvaTia.Chinretsu.ClsChinretsu)objA;
                                                TalvaTia.Chinretsu.ClsChinretsu qb = (TalvaTia.Chinretsu.ClsChinretsu)objB;
                                                sw = qa.IsSame(qb);
                                            }
            }
            // sw holds the type's own IsSame answer when a compared kind matched, and false
            // otherwise.
            return sw;
            #endregion
        }
        #endregion
        #region 消去指示
        /// <summary>
        ///     消去指示
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///     
/// </param>
        /// <returns></returns>
        public static void SetDel(object obj)
        {
            #region ClsXYZ
            // A figure is marked by setting Em.Del to 1. A bare ClsXYZ has no such flag and is
            // skipped, and a null obj throws at GetType since there is no null test.
            if (obj.GetType().ToString() == ClsFigType.strClsXYZ)
            {
            }
            #endregion
            else
                if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint vv = (ClsPoint)obj;
                    // The flag is set to 1 regardless of its previous value, so marking twice has
                    // the same effect as once.
                    vv.Em.Del = 1;
                }
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine vv = (ClsLine)obj;
                        vv.Em.Del = 1;
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsArc)
                        {
                            ClsArc vv = (ClsArc)obj;
                            vv.Em.Del = 1;
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsDim)
                            {
                                ClsDimension vv = (ClsDimension)obj;
                                vv.Em.Del = 1;
                            }
                            else
                                if (obj.GetType().ToString() == ClsFigType.strClsText)
                                {
                                    ClsText vv = (ClsText)obj;
                                    vv.Em.Del = 1;
                                }
                                else
                                    if (obj.GetType().ToString() == ClsFigType.strClsText2)
                                    {
                                        ClsText2 vv = (ClsText2)obj;
                                        vv.Em.Del = 1;
                                    }
                                    else
                                        if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                                        {
                                            ClsNcData vv = (ClsNcData)obj;
                                            vv.Em.Del = 1;
                                        }
                                        else
                                            if (obj.GetType().ToString() == ClsFigType.strClsNode)
                                            {
                                                ClsNode vv = (ClsNode)obj;
                                                vv.Em.Del = 1;
                                            }
                                            else
                                                if (obj.GetType().ToString() == ClsFigType.strClsBranch)
                                                {
                                                    ClsBranch vv = (ClsBranch)obj;
                                                    vv.Em.Del = 1;
                                                }
                                                else
                                                    if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                                                    {
                                                        TalvaTia.ClsNC.WjFlow.ClsLeed vv = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                                                        vv.Em.Del = 1;
                                                    }
                                                    else
                                                        if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                                                        {
                                                            // A ClsFigList is marked through each element
                                                            // recursively, so lists nested in lists are handled
                                                            // to any depth.
                                                            TalvaTia.FigList.ClsFigList gg = (TalvaTia.FigList.ClsFigList)obj;
                                                            foreach (object JJ in gg)
                                                            {
                                                                ClsFigA.SetDel(JJ);
                                                            }
                                                        }
        }
        #endregion
        #region Delete?
        /// <summary>
        ///     Delete?
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///     
/// </param>
        /// <returns></returns>
        public static bool ChkDel(object obj)
        {
            // del stays 0 for null, ClsXYZ, ClsFigList and any unlisted type, so these always read
            // as not deleted.
            int del = 0;
            if (obj == null)
            {
            }
            else
            {
                #region ClsXYZ
                if (obj.GetType().ToString() == ClsFigType.strClsXYZ)
                {
                }
                #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint vv = new ClsPoint();
                        vv = (ClsPoint)obj;
                        del = vv.Em.Del;
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine vv = new ClsLine();
                            vv = (ClsLine)obj;
                            del = vv.Em.Del;
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc vv = new ClsArc();
                                vv = (ClsArc)obj;
                                del = vv.Em.Del;
                            }
                            else
                                if (obj.GetType().ToString() == ClsFigType.strClsDim)
                                {
                                    ClsDimension vv = new ClsDimension();
                                    vv = (ClsDimension)obj;
                                    del = vv.Em.Del;
                                }
                                else
                                    if (obj.GetType().ToString() == ClsFigType.strClsText)
                                    {
                                        ClsText vv = new ClsText();
                                        vv = (ClsText)obj;
                                        del = vv.Em.Del;
                                    }
                                    else
                                        if (obj.GetType().ToString() == ClsFigType.strClsText2)
                                        {
                                            ClsText2 vv = new ClsText2();
                                            vv = (ClsText2)obj;
                                            del = vv.Em.Del;
                                        }
                                        else
                                            if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                                            {
                                                ClsNcData vv = new ClsNcData();
                                                vv = (ClsNcData)obj;
                                                del = vv.Em.Del;
                                            }
                                            else
                                                if (obj.GetType().ToString() == ClsFigType.strClsNode)
                                                {
                                                    ClsNode vv = new ClsNode();
                                                    vv = (ClsNode)obj;
                                                    del = vv.Em.Del;
                                                }
                                                else
                                                    if (obj.GetType().ToString() == ClsFigType.strClsBranch)
                                                    {
                                                        ClsBranch vv = new ClsBranch();
                                                        vv = (ClsBranch)obj;
                                                        del = vv.Em.Del;
                                                    }
                                                    else
                                                        if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                                                        {
                                                            TalvaTia.ClsNC.WjFlow.ClsLeed vv = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                                                            del = vv.Em.Del;
                                                        }
            }
            bool sw = false;
            // Any positive flag counts as deleted, not only 1; zero and negative values do not.
            if (del > 0) sw = true;
            return sw;
        }
        #endregion
        #region 図形を消去
        /// <summary>
        ///     図形を消去
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///     
/// </param>
        /// <returns></returns>
        public static void Delete(object obj)
        {
            // Marks like SetDel, except that null is ignored and a ClsFigList is not walked.
            // Calling this on a list leaves its members unmarked.
            if (obj == null)
            {
            }
            else
            {
                #region ClsXYZ
                // The early return for ClsXYZ has the same effect as the empty branch in SetDel:
                // no flag is touched.
                if (obj.GetType().ToString() == ClsFigType.strClsXYZ)
                {
                    return;
                }
                #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint vv = new ClsPoint();
                        vv = (ClsPoint)obj;
                        vv.Em.Del = 1;
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine vv = new ClsLine();
                            vv = (ClsLine)obj;
                            vv.Em.Del = 1;
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc vv = new ClsArc();
                                vv = (ClsArc)obj;
                                vv.Em.Del = 1;
                            }
                            else
                                if (obj.GetType().ToString() == ClsFigType.strClsDim)
                                {
                                    ClsDimension vv = new ClsDimension();
                                    vv = (ClsDimension)obj;
                                    vv.Em.Del = 1;
                                }
                                else
                                    if (obj.GetType().ToString() == ClsFigType.strClsText)
                                    {
                                        ClsText vv = new ClsText();
                                        vv = (ClsText)obj;
                                        vv.Em.Del = 1;
                                    }
                                    else
                                        if (obj.GetType().ToString() == ClsFigType.strClsText2)
                                        {
                                            ClsText2 vv = new ClsText2();
                                            vv = (ClsText2)obj;
                                            vv.Em.Del = 1;
                                        }
                                        else
                                            if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                                            {
                                                ClsNcData vv = new ClsNcData();
                                                vv = (ClsNcData)obj;
                                                vv.Em.Del = 1;
                                            }
                                            else
                                                if (obj.GetType().ToString() == ClsFigType.strClsNode)
                                                {
                                                    ClsNode vv = new ClsNode();
                                                    vv = (ClsNode)obj;
                                                    vv.Em.Del = 1;
                                                }
                                                else
                                                    if (obj.GetType().ToString() == ClsFigType.strClsBranch)
                                                    {
                                                        ClsBranch vv = new ClsBranch();
                                                        vv = (ClsBranch)obj;
                                                        vv.Em.Del = 1;
                                                    }
                                                    else
                                                        if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                                                        {
                                                            TalvaTia.ClsNC.WjFlow.ClsLeed vv = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                                                            vv.Em.Del = 1;
                                                        }
            }
        }
        #endregion
        #region 図形を消去を再生
        /// <summary>
        ///     図形を消去を再生
        /// </summary>
        ///  <param name="obj">
        ///         図形
        ///     
/// </param>
        /// <returns></returns>
        public static object DelReverse(object obj)
        {
            // objA starts as a bare object and is returned for null, ClsXYZ and unlisted types
            // instead of the input.
            object objA = new object();
            if (obj == null)
            {
            }
            else
            {
                #region ClsXYZ
                if (obj.GetType().ToString() == ClsFigType.strClsXYZ)
                {
                }
                #endregion
                else
                    if (obj.GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint vv = new ClsPoint();
                        vv = (ClsPoint)obj;
                        // Each figure kind updates its own flag through Em.DelReverse and is
                        // returned as the same instance.
                        vv.Em.DelReverse();
                        objA = vv;
                    }
                    else
                        if (obj.GetType().ToString() == ClsFigType.strClsLine)
                        {
                            ClsLine vv = new ClsLine();
                            vv = (ClsLine)obj;
                            vv.Em.DelReverse();
                            objA = vv;
                        }
                        else
                            if (obj.GetType().ToString() == ClsFigType.strClsArc)
                            {
                                ClsArc vv = new ClsArc();
                                vv = (ClsArc)obj;
                                vv.Em.DelReverse();
                                objA = vv;
                            }
                            else
                                if (obj.GetType().ToString() == ClsFigType.strClsDim)
                                {
                                    ClsDimension vv = new ClsDimension();
                                    vv = (ClsDimension)obj;
                                    vv.Em.DelReverse();
                                    objA = vv;
                                }
                                else
                                    if (obj.GetType().ToString() == ClsFigType.strClsText)
                                    {
                                        ClsText vv = new ClsText();
                                        vv = (ClsText)obj;
                                        vv.Em.DelReverse();
                                        objA = vv;
                                    }
                                    else
                                        if (obj.GetType().ToString() == ClsFigType.strClsText2)
                                        {
                                            ClsText2 vv = new ClsText2();
                                            vv = (ClsText2)obj;
                                            vv.Em.DelReverse();
                                            objA = vv;
                                        }
                                        else
                                            if (obj.GetType().ToString() == ClsFigType.strClsNcData)
                                            {
                                                ClsNcData vv = new ClsNcData();
                                                vv = (ClsNcData)obj;
                                                vv.Em.DelReverse();
                                                objA = vv;
                                            }
                                            else
                                                if (obj.GetType().ToString() == ClsFigType.strClsNode)
                                                {
                                                    ClsNode vv = new ClsNode();
                                                    vv = (ClsNode)obj;
                                                    vv.Em.DelReverse();
                                                    objA = vv;
                                                }
                                                else
                                                    if (obj.GetType().ToString() == ClsFigType.strClsBranch)
                                                    {
                                                        ClsBranch vv = new ClsBranch();
                                                        vv = (ClsBranch)obj;
                                                        vv.Em.DelReverse();
                                                        objA = vv;
                                                    }
                                                    else
                                                        if (obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
                                                        {
                                                            TalvaTia.ClsNC.WjFlow.ClsLeed vv = (TalvaTia.ClsNC.WjFlow.ClsLeed)obj;
                                                            vv.Em.DelReverse();
                                                            objA = vv;
                                                        }
                                                        else
                                                            if (obj.GetType().ToString() == ClsFigType.strClsFigList)
                                                            {
                                                                // A list is not changed in place. A new ClsFigList
                                                                // is built from each element's result, so a ClsXYZ
                                                                // element becomes a bare object in the new list.
                                                                TalvaTia.FigList.ClsFigList ans = new TalvaTia.FigList.ClsFigList();
                                                                TalvaTia.FigList.ClsFigList vv = (TalvaTia.FigList.ClsFigList)obj;
                                                                foreach (object gc in vv)
                                                                {
                                                                    // Recursion lets nested lists be rebuilt the same
                                                                    // way at every depth.
                                                                    object gc2 = ClsFigA.DelReverse(gc);
                                                                    ans.Add(gc2);
                                                                }
                                                                objA = ans;
                                                            }
            }
            return objA;
        }
        #endregion
        #region 座標がどの辺を指示しているか
        /// <summary>
        ///     座標がどの辺を指示しているか
        /// </summary>
        ///  <param name="Obj">
        ///         図形
        ///  <param name="pp">
        ///         座標
        /// </param>
        /// <returns>
        ///     NOTE:ARC ANG away from clockwise
        ///         
        ///     0   どれでもない
        ///     1   SAngleLine
        ///     2   EAngLine
/// </returns>
        public static int ChkWhich(object Obj, ClsXYZ pp)
        {
            // 0 is returned for any type other than ClsLine and ClsArc.
            int sw = 0;
            #region ClsLine
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ll = new ClsLine();
                ll = (ClsLine)Obj;
                // The line's whichNearEdge result is shifted up by one to fit the 1/2 codes used
                // by GetPointList.
                sw = ll.whichNearEdge(pp);
                sw += 1;
            }
            #endregion
            #region arcB
            else
                if (Obj.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc arc = new ClsArc();
                    arc = (ClsArc)Obj;
                    // The arc's whichNearEdgeAng result is used as returned, without the shift
                    // applied to lines.
                    sw = arc.whichNearEdgeAng(pp);
                }
            #endregion
            return sw;
        }
        #endregion
        #region 図形の座標をDivだけ分割して座標リストとして返す
        /// <summary>
        ///     図形の座標をDivだけ分割して座標リストとして返す
        /// </summary>
        ///  <param name="fig">
        ///         図形
        ///  <param name="ppS">
        ///         スタート点
        ///  <param name="ppC">
        ///         中間点
        ///  <param name="ppE">
        ///         エンド点
/// </param>
        /// <returns>
        /// </returns>
        public static ClsXYZList GetPointList(object fig, ClsXYZ pp, double div)
        {
            // The list holds the points from the side away from the picked edge to the far end. It
            // is empty when the figure is neither ClsLine nor ClsArc.
            ClsXYZList xyz = new ClsXYZList();

            // Only codes 1 and 2 are described, but anything other than 1, including 0, takes the
            // second branch.
            int sw = ChkWhich(fig, pp);
            #region
            if (sw == 1)
            {
                if (fig.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine ll = (ClsLine)fig;
                    xyz.Add(ll.Ep);
                }
                else
                    if (fig.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc arc = (ClsArc)fig;
                        // aa.x is the angle this branch steps up from and aa.y the other end; the
                        // second branch steps down from aa.y toward Sp.
                        ClsXYZ aa = arc.getAngle();
                        // The span is cut into num equal steps, with num one more than the whole
                        // number of div steps that fit. div must be non-zero, since it divides the
                        // span.
                        int num = (int)((aa.y - aa.x) / div);
                        num = num + 1;
                        double ll = ((aa.y - aa.x) / num);
                        double th = aa.x;
                        // With num = 4 the loop adds i = 1 to 3, at aa.x + 0.3927, aa.x + 0.7854
                        // and aa.x + 1.1781. Ep is then added explicitly, so the list does not start
                        // with the picked end. When num is 1 only the far end point is added.
                        for (int i = 1; i < num; i++)
                        {
                            th = th + ll;
                            // Each point lies on the circle of radius arc.rr around Cp at angle
                            // th, so the points follow the arc rather than its chord.
                            ClsXYZ cc = arc.Cp.polarToRect(arc.rr, th);
                            xyz.Add(cc);
                        }
                        xyz.Add(arc.Ep);
                    }
            }
            else // sw=2
            {
                if (fig.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine ll = (ClsLine)fig;
                    // Code 2 mirrors code 1: the line yields only Sp.
                    xyz.Add(ll.Sp);
                }
                else
                    if (fig.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc arc = (ClsArc)fig;
                        ClsXYZ aa = arc.getAngle();
                        // Example: span 1.0 and div 0.3 give 3.33, truncated to 3, so num is 4 and
                        // the step is 0.25. Points then go at aa.y - 0.25, aa.y - 0.5 and aa.y -
                        // 0.75, and Sp follows: four points in all.
                        int num = (int)((aa.y - aa.x) / div);
                        num = num + 1;
                        double ll = ((aa.y - aa.x) / num);
                        double th = aa.y;
                        for (int i = 1; i < num; i++)
                        {
                            th = th - ll;
                            ClsXYZ cc = arc.Cp.polarToRect(arc.rr, th);
                            xyz.Add(cc);
                        }
                        xyz.Add(arc.Sp);
                    }
            }
            #endregion
            // The caller gets num points for an arc (num - 1 intermediate plus one end) and one
            // point for a line.
            return xyz;
        }
        #endregion
        #endregion
        #endregion
    }
}
