/*
 * Keeps the figure list's cursor-driven lookups and its loader. The list is an ArrayList of mixed
 * figure objects and nested ClsFigList groups. Each method picks a branch by comparing the runtime
 * type name with the ClsFigType strings. Most searches walk the list, test lines, arcs and other
 * figures against the cursor point with a distance, and flatten hits from nested lists into one
 * new ClsFigList through AddList. Load rebuilds that nested tree from text lines with a stack of
 * lists, sized beforehand by GetCountVectorFig, so Load relies on that pass.
 */
using System;
using System.Drawing;
using TalvaTia.SET;
using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.Dim;
using TalvaTia.Chinretsu;
using TalvaTia.ClsNC.WjFlow;

namespace TalvaTia.FigList
{
	public partial class ClsFigList : System.Collections.ArrayList {

		#region クロス候補図形からクロスポイントを探して図形編集(エッジから探すバージョン)


		/// <summary>
		/// クロス候補図形からクロスポイントを探して図形編集(エッジから探すバージョン)
		/// </summary>
		/// <param name="pp"> 指定エッジ</param>
		/// <param name="figNum">置き換え図形の要素番号</param>
		/// <returns>操作有無</returns>
		public int ChkOnLine(ClsXYZ pp, int figNum) {
            // Stays 0 when the list is empty or the entry is of a type not handled below, so
            // callers read 0 as "not on any edge".
            int pHit = 0;

            // Only emptiness is checked; a figNum outside 0..Count-1 on a non-empty list makes the
            // indexer throw.
            if(this.Count > 0) {
                object cp = new object();
                cp = this[figNum];

                // Lines, arcs and leaders all test the point with the same fixed tolerance of
                // 0.001, and the method returns whatever their chkOnline reports.
                if(cp.GetType().ToString() == ClsFigType.strClsLine) {      //<ClsLine>
                    ClsLine wk = new ClsLine();
                    wk = (ClsLine)cp;
                    pHit = wk.chkOnline(pp, 0.001);
                } else if(cp.GetType().ToString() == ClsFigType.strClsArc) {     //<ClsArc>
                    ClsArc wk = new ClsArc();
                    wk = (ClsArc)cp;
                    pHit = wk.chkOnline(pp, 0.001);
                //<< 2016/12/16 引出線
                } else if(cp.GetType().ToString() == ClsFigType.strClsWjFjLeed) {      //<ClsLeed>
                    ClsLeed wk = (ClsLeed)cp;
                    pHit = wk.chkOnline(pp, 0.001);
                //>> 2016/12/16 引出線
                } else if(cp.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList wk = (ClsFigList)cp;
                    // For a nested group the same figNum is reused as the index inside that group,
                    // not inside this list.
                    pHit = wk.ChkOnLine(pp, figNum);
                } else {
                }
            }
            // The value is passed back unchanged from chkOnline, so its meaning beyond 0 comes
            // from the figure classes.
            return pHit;
		}
		#endregion
		#region エッジまでの距離を返す


		/// <summary>
		/// エッジまでの距離を返す
		/// </summary>
		/// <param name="pp"> 指定エッジ</param>
		/// <param name="figNum">置き換え図形の要素番号</param>
		/// <returns>エッジまでの距離</returns>
		public double DistanceEdge(ClsXYZ pp, int figNum) {
            // 2000 is what callers receive for any entry that is neither a line nor an arc.
            double Dt = 2000f;              // エッジまでの距離
            object wk = new object();

            wk = this[figNum];
            // The result is the distance from pp to the nearer endpoint, start or end.
            if(wk.GetType().ToString() == ClsFigType.strClsLine) {      //<ClsLine>
                ClsLine wf = new ClsLine();
                wf = (ClsLine)wk;
                double dt1, dt2;
                dt1 = wf.Sp.Distance3D(pp);
                dt2 = wf.Ep.Distance3D(pp);
                Dt = dt1;
                // Example: Sp (0,0,0), Ep (10,0,0), pp (7,0,0) gives dt1 = 7 and dt2 = 3, so Dt
                // becomes 3; on a tie the start-point distance is kept.
                if(dt1 > dt2) Dt = dt2;
            } else if(wk.GetType().ToString() == ClsFigType.strClsArc) {     //<ClsArc>
                ClsArc wf = new ClsArc();
                wf = (ClsArc)wk;
                double dt1, dt2;
                dt1 = wf.Sp.Distance3D(pp);
                dt2 = wf.Ep.Distance3D(pp);
                Dt = dt1;
                if(dt1 > dt2) Dt = dt2;
            }

            // Nested ClsFigList entries fall through, so a group also yields 2000.
            return Dt;
		}
		#endregion
		#region クロス図形の再定義


		/// <summary>
		/// クロス図形の再定義
		/// </summary>
		/// <param name="figNo">クロス図形の要素番号</param>
		/// <param name="CrossP">エッジの位置</param>
		/// <param name="pp">クロス図形の位置</param>
		/// <returns>変更情報</returns>
		public object ReMake(int figNo, ClsXYZ CrossP, ClsXYZ pp) {
            // The returned object is the edited figure; the list entry at figNo is not replaced
            // here, so the caller must store the result if it should take effect.
            object wk = this[figNo];

            if(wk.GetType().ToString() == ClsFigType.strClsLine) {      //<ClsLine>
                ClsLine wf = new ClsLine();
                // The edit is made on a new ClsLine filled by Set from the stored line, and the
                // stored entry is left as it was.
                wf.Set((ClsLine)wk);
                // If CrossP lies on an endpoint (closer than EPSS), that endpoint is moved to pp
                // and the other end stays.
                if(wf.Sp.Distance3D(CrossP) < ClsCrossPoints.EPSS) {        // 始点側
                    wf.Sp.Set(pp);
                } else if(wf.Ep.Distance3D(CrossP) < ClsCrossPoints.EPSS) { // 終点側
                    wf.Ep.Set(pp);
                } else {
                    // Otherwise the end to move is chosen by comparing distances from the start
                    // point. Example: Sp (0,0), CrossP (5,0), pp (8,0) gives dist1 = 5 < dist2 =
                    // 8, so Ep moves to pp and the line becomes (0,0)-(8,0); if pp were (2,0)
                    // instead, Sp would move.
                    double dist1 = wf.Sp.Distance3D(CrossP);
                    double dist2 = wf.Sp.Distance3D(pp);
                    if(dist1 < dist2) {
                        wf.Ep.Set(pp);
                    } else { wf.Sp.Set(pp); }
                }
                wk = wf;
            } else if(wk.GetType().ToString() == ClsFigType.strClsArc) {     //<ClsArc>
                ClsArc wf = new ClsArc();
                wf.Set((ClsArc)wk);
                if(wf.Sp.Distance3D(CrossP) < ClsCrossPoints.EPSS) {
                    wf.Sp.Set(pp);
                } else if(wf.Ep.Distance3D(CrossP) < ClsCrossPoints.EPSS) {
                    wf.Ep.Set(pp);
                } else {
                    // For arcs the choice uses angles from getAngle instead of distances: when the
                    // crossing's angle is below pp's, the end point moves to pp, otherwise the
                    // start point does.
                    double ang1 = wf.getAngle(CrossP);
                    double ang2 = wf.getAngle(pp);
                    if(ang1 < ang2) {
                        wf.Ep.Set(pp);
                    } else { wf.Sp.Set(pp); }
                }
                wk = wf;
            }

            // Entries of any other type come back as the stored object itself, unchanged.
            return wk;
		}
		#endregion
		#region その時点でのカーソル位置から近い方のエッジのポイントを返す


		/// <summary>
		/// その時点でのカーソル位置から近い方のエッジのポイントを返す
		/// </summary>
		/// <param name="pp">カーソル位置</param>
		/// <param name="figNum">要素番号</param>
		/// <returns>座標</returns>
		public ClsXYZ GetNextEdgePoint(ClsXYZ pp, int figNum) {
            double Dt = 0;              // エッジまでの距離
            // This fresh point is the return value for entries that are neither lines nor arcs.
            ClsXYZ wg = new ClsXYZ();
            object wk = new object();

            wk = this[figNum];
            // The endpoint nearer the cursor is chosen; equal distances keep the start point.
            if(wk.GetType().ToString() == ClsFigType.strClsLine) {      //<ClsLine>
                ClsLine wf = new ClsLine();
                wf = (ClsLine)wk;
                double dist1 = wf.Sp.Distance3D(pp);
                double dist2 = wf.Ep.Distance3D(pp);
                Dt = dist1;
                wg = wf.Sp;
                // Example: Sp 4 away and Ep 6 away keeps Sp; Sp 6 away and Ep 4 away switches to
                // Ep.
                if(dist1 > dist2) {
                    Dt = dist2;
                    wg = wf.Ep;
                }
            }
            // This test is separate from the line test above, but an entry matches at most one of
            // the two type names.
            if(wk.GetType().ToString() == ClsFigType.strClsArc) {      //<ClsArc>
                ClsArc wf = new ClsArc();
                wf = (ClsArc)wk;
                double dist1 = wf.Sp.Distance3D(pp);
                double dist2 = wf.Ep.Distance3D(pp);
                Dt = dist1;
                wg = wf.Sp;
                if(dist1 > dist2) {
                    Dt = dist2;
                    wg = wf.Ep;
                }
            }

            // The returned point is the figure's own Sp or Ep member, not a new point built from
            // its coordinates.
            return wg;
		}
		#endregion

		#region この図形の要素数を検索する
		/// <summary>
		/// この図形の要素数を検索する
		/// </summary>
		/// <returns></returns>
		public int GetCt() {
            // All seven counters are reset before counting, so each call recounts from scratch
            // instead of adding to an earlier total.
            CtPoint = 0;            // 点図形数
            CtLine = 0;             // 線図形数
            CtArc = 0;              // 円弧図形数
            CtNcDt = 0;             // NCデータ数
            CtText = 0;             // テキスト数
            CtDim = 0;              // 寸法数
            CtLeed = 0;             // 指引線数

            foreach(object ob in this) {
                // Null slots are skipped; each figure type counts only when its element flag says
                // it is not deleted.
                if(ob == null){
                    // 図形が登録されていない !?
                    continue;
                } else if(ob.GetType().ToString() == ClsFigType.strClsPoint) {     //<ClsPoint>
                    ClsPoint fg = (ClsPoint)ob;
                    if(!fg.Em.ChkDel()) { CtPoint++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsLine) {     //<ClsLine>
                    ClsLine fg = (ClsLine)ob;
                    if(!fg.Em.ChkDel()) { CtLine++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {  //<ClsArc>
                    ClsArc fg = (ClsArc)ob;
                    if(!fg.Em.ChkDel()) { CtArc++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsNcData) {    //<ClsNcData>
                    ClsNcData fg = (ClsNcData)ob;
                    if(!fg.Em.ChkDel()) { CtNcDt++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText) {    //<ClsText>
                    ClsText fg = (ClsText)ob;
                    if(!fg.Em.ChkDel()) { CtText++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText2) {    //<ClsText2>
                    ClsText2 fg = (ClsText2)ob;
                    if(!fg.Em.ChkDel()) { CtText++; }
                } else if(ob.GetType().ToString() == ClsFigType.strClsDim) {     //<ClsDimension>
                    ClsDimension fg = (ClsDimension)ob;
                    if(!fg.Em.ChkDel()) { CtDim++; }
                //<< 2016/12/15 引出線
                } else if(ob.GetType().ToString() == ClsFigType.strClsWjFjLeed) {     //<ClsLeed>
                    ClsLeed fg = (ClsLeed)ob;
                    if(!fg.Em.ChkDel()) { CtLeed++; }
                //>> 2016/12/15 引出線
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    // A nested group is counted first, which resets and fills its own counters,
                    // then those counts are added here, so totals include every level of nesting.
                    ClsFigList fg = (ClsFigList)ob;
                    fg.GetCt();
                    CtPoint += fg.CtPoint;
                    CtLine += fg.CtLine;
                    CtArc += fg.CtArc;
                    CtNcDt += fg.CtNcDt;
                    CtText += fg.CtText;
                    CtDim += fg.CtDim;
                    CtLeed += fg.CtLeed;
                } else { //其他
                }
            }

            // Only the line count is returned; the other totals are read from the Ct fields after
            // the call.
            return CtLine;
		}
		#endregion

		#region この図形のエッジの候補
		/// <summary>
		/// この図形のエッジの候補
		/// </summary>
		/// <param name="Lay">指定レイヤ</param>
		/// <returns>エッジ候補図形</returns>
		public ClsFigList GetSrchFigLayer(int Lay) {
            // Picks non-deleted lines and arcs on layer Lay from this list only; nested groups and
            // other figure types are not looked into.
            ClsFigList wk = new ClsFigList();
            int ct = Count;
            for(int i = 0;i < ct;i++) {     // 図形数分
                int Flg = 0;
                object ob = new object();
                ob = this[i];
                // Entries must not be null, since GetType is called on each one.
                if(ob.GetType().ToString() == ClsFigType.strClsLine) {     //<ClsLine>
                    ClsLine fg = (ClsLine)ob;
                    if(!fg.Em.ChkDel()) {
                        if(fg.ChkLayer(Lay)) Flg = 1;
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {//<ClsArc>
                    ClsArc fg = (ClsArc)ob;
                    if(!fg.Em.ChkDel()) {
                        if(fg.ChkLayer(Lay)) Flg =1;
                    }
                }
                // The original object is added, so the result shares figures with this list.
                if(Flg > 0) wk.Add(ob);
            }

            return wk;
		}
		#endregion

		#region カーソル位置(近い距離)から候補図形を検索する:実際に作図する
		/// <summary>
		/// カーソル位置(近い距離)から候補図形を検索する:実際に作図する
		/// </summary>
		/// <param name="Gp">GDI+</param>
		/// <param name="cp">環境設定情報</param>
		/// <param name="CLayer">レイヤ情報</param>
		/// <param name="pp">カーソル位置</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC(Graphics Gp, ClsSetData cp, ClsLayer CLayer, ClsXYZ pp) {
            // Collects lines and arcs whose search against pp within the distance from getL(cp) is
            // positive; Gp and CLayer are only handed on to nested calls.
            ClsFigList wk = new ClsFigList();

            // The match distance comes from the settings, so every level of the recursion uses the
            // same value.
            double ll = getL(cp);
            int ct = this.Count;
            for(int i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                // No deleted check is made here; deleted figures are judged only by their own
                // search method.
                if(ob.GetType().ToString() == ClsFigType.strClsLine) { //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {}
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {    //<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {}
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    // Hits from the nested group are appended flat to wk, not kept as a sub-group.
                    ClsFigList ws = (ClsFigList)ob;
                    wk.AddList(ws.getSrchFigLC(Gp, cp, CLayer, pp));
                }
            }

            return wk;
		}
		#endregion

		#region カーソル位置(近い距離)から候補図形を検索表示する
		/// <summary>
		/// カーソル位置(近い距離)から候補図形を検索表示する
		/// </summary>
		/// <param name="Gp">GDI+</param>
		/// <param name="cp">環境設定情報</param>
		/// <param name="CLayer">レイヤ情報</param>
		/// <param name="pp">カーソル位置</param>
		/// <param name="ll">比較移動量</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC(Graphics Gp, ClsSetData cp, ClsLayer CLayer, ClsXYZ pp, double ll) {
            // The caller gives the distance ll; every line or arc that misses is drawn with Gp,
            // and hits are only collected, not drawn.
            ClsFigList wk = new ClsFigList();
            int ct = this.Count;
            for(int i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsLine) { //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                        // Drawing happens during the scan, so misses are drawn in list order
                        // before the method returns.
                        fg.Draw(Gp, cp, CLayer);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {    //<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                        fg.Draw(Gp, cp, CLayer);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    // Nested lists are searched with the same distance and draw their misses too.
                    wk.AddList(ws.getSrchFigLC(Gp, cp, CLayer, pp, ll));
                }
            }

            return wk;
		}
		#endregion

		#region [sw] カーソル位置(近い距離)から候補図形を検索表示する

		#region 解説
		//-------------------------------------------------------
		//	[仕様]	カーソル位置(近い距離)から候補図形を検索表示する
		//-------------------------------------------------------
		#endregion

		/// <summary>
		/// カーソル位置(近い距離)から候補図形を検索表示する(他の要素も非表示にする)
		/// </summary>
		/// <param name="sw">検索する要素</param>
		/// <param name="Gp">GDI+</param>
		/// <param name="cp">環境設定情報</param>
		/// <param name="CLayer">レイヤ情報</param>
		/// <param name="pp">カーソル位置</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFig(int sw, Graphics Gp, ClsSetData cp, ClsLayer CLayer, ClsXYZ pp) {
            // sw is a bit mask: bit 0 points, bit 1 lines, bit 2 arcs, bit 3 NC data, plus the
            // SRCH_TEXT, SRCH_DIM and SRCH_LEED bits. Example: sw = 6 (bits 1 and 2) finds only
            // lines and arcs.
            ClsFigList wk = new ClsFigList();

            double ll = getL(cp);
            // Entries must be non-null, because GetType is called on each one.
            foreach(object ob in this) {            // 図形数分
                if(ob.GetType().ToString() == ClsFigType.strClsLine) {          //<ClsLine>
                    // Types whose bit is clear are skipped without calling search.
                    if((sw & (1 << 1)) > 0) {       // 線図形
                        ClsLine fg = (ClsLine)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsPoint) {  //<ClsPoint>  2013.11.23
                    if((sw & (1 << 0)) > 0) {   // 点図形
                        ClsPoint fg = (ClsPoint)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType ().ToString () == ClsFigType.strClsArc) {       //<ClsArc>
                    if((sw & (1 << 2)) > 0) {   // 円図形
                        ClsArc fg = (ClsArc)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText) {   //<ClsText>
                    if((sw & SRCH_TEXT) > 0) {  // テキスト
                        ClsText fg = (ClsText)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText2) {   //<ClsText2>
                    if((sw & SRCH_TEXT) > 0) {  // テキスト
                        ClsText2 fg = (ClsText2)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsDim) {    //<ClsDimension>
                    if((sw & SRCH_DIM) > 0) {   // 寸法
                        ClsDimension fg = (ClsDimension)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsNcData) { //<ClsNcData>
                    if((sw & (1 << 3)) > 0) {   // NCデータ
                        ClsNcData fg = (ClsNcData)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) { //<ClsFigList>
                    // Nested groups are always searched, whatever sw holds; the mask is applied
                    // again inside them.
                    ClsFigList ws = (ClsFigList)ob;
                    wk.AddList(ws.getSrchFig(sw, Gp, cp, CLayer, pp));
                } else if(ob.GetType().ToString() == ClsFigType.strClsWjFjLeed) {  //引出線 図形01
                    if((sw & SRCH_LEED) > 0) {    //指引線
                        ClsLeed fg = (ClsLeed)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                }
            }

            return wk;
		}
		#endregion

		#region "getSrchFigLC"		カーソル位置にある候補図形を検索表示する
		/// <summary>
		/// カーソル位置にある候補図形を検索表示する
		/// </summary>
		/// <param name="Gp">GDI+</param>
		/// <param name="cp">環境設定情報</param>
		/// <param name="CLayer">レイヤ情報</param>
		/// <param name="pp">カーソル位置</param>
		/// <param name="Lay">レイヤ</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC(Graphics Gp, ClsSetData cp, ClsLayer CLayer, ClsXYZ pp, int Lay) {
            // Only lines and arcs for which ChkLayer(Lay) is true are tested against the cursor
            // with the settings distance.
            ClsFigList wk = new ClsFigList();

            double ll = getL(cp);
            int ct = this.Count;
            for(int i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsLine) { //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    // The layer is checked before search, so figures on other layers are never
                    // distance-tested.
                    bool Flg = fg.ChkLayer(Lay);
                    if(Flg) {
                        if(fg.search(pp, ll) > 0) {
                            wk.Add(fg);
                        }
                    } else {
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {    //<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    bool Flg = fg.ChkLayer(Lay);
                    if(Flg) {
                        if(fg.search(pp, ll) > 0) {
                            wk.Add(fg);
                        }
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    // The same layer filter carries into nested groups.
                    wk.AddList(ws.getSrchFigLC(Gp, cp, CLayer, pp, Lay));
                } else { }
            }

            return wk;
		}
		#endregion

		#region カーソル位置にある候補図形を検索表示する:点図形  2013.11.23
		/// <summary>
		/// カーソル位置にある候補図形を検索表示する
		/// </summary>
		/// <param name="Gp">GDI+</param>
		/// <param name="cp">環境設定情報</param>
		/// <param name="CLayer">レイヤ情報</param>
		/// <param name="pp">カーソル位置</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLCP(Graphics Gp, ClsSetData cp, ClsLayer CLayer, ClsXYZ pp) {
            // Adds points and leaders to the line and arc search, with the distance from getL(cp);
            // Gp and CLayer are not used except in the recursion.
            ClsFigList wk = new ClsFigList();
            double ll = getL(cp);
            int ct = this.Count;
            for(int i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                // Unlike the other cursor searches, null slots are skipped here instead of being
                // dereferenced.
                if(ob == null) {
                    continue;
                } else if(ob.GetType().ToString() == ClsFigType.strClsPoint) {  //<ClsPoint>
                    ClsPoint fg = new ClsPoint();
                    fg = (ClsPoint)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsLine) { //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {        //<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                //<< 2016/12/15 引出線
                } else if(ob.GetType().ToString() == ClsFigType.strClsWjFjLeed) {      //<ClsLeed>
                    ClsLeed fg = (ClsLeed)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                //>> 2016/12/15 引出線
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    wk.AddList(ws.getSrchFigLCP(Gp, cp, CLayer, pp));
                } else { }
            }

            return wk;
		}
		#endregion

		#region カーソル位置にある候補図形を検索表示する
		/// <summary>
		/// カーソル位置にある候補図形を検索表示する 編集枠のデータは対象外
		/// </summary>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC() {
            // Without a cursor or distance this returns all non-deleted lines and arcs, with
            // nested groups flattened in.
            ClsFigList wk = new ClsFigList();
            int ct = this.Count;
            for(int i = 0; i < ct; i++) {   //<ClsFigList>     // 図形数分
                int Flg = 0;
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsLine) {     //<ClsLine>
                    ClsLine fg = (ClsLine)ob;
                    if(!fg.Em.ChkDel()) Flg = 1;    // 未削除
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {//<ClsArc>
                    ClsArc fg = (ClsArc)ob;
                    if(!fg.Em.ChkDel()) Flg = 1;    // 未削除
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {     //<ClsFigList>
                    ClsFigList fg = (ClsFigList)ob;
                    // A nested group's entries are appended before this loop moves to the next
                    // entry, so the result keeps list order depth-first.
                    wk.AddList(fg.getSrchFigLC());
                }
                // Flg stays 0 for groups and other types, so a group object itself is never added.
                if(Flg > 0) wk.Add(ob);
            }

            return wk;
		}
		#endregion

		#region カーソル位置(入力した距離)から候補図形を検索する:実際に作図する
		/// <summary>
		/// カーソル位置(入力した距離)から候補図形を検索する:実際に作図する
		/// </summary>
		/// <param name="pp">カーソル位置</param>
		/// <param name="ll">比較移動量</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC(ClsXYZ pp, double ll) {
            // Same line and arc search as the settings-based version, but with the distance passed
            // in and no drawing arguments.
            ClsFigList wk = new ClsFigList();

            int ct = this.Count;
            for(int i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                // Null slots are skipped.
                if(ob == null) {
                    continue;
                } else if(ob.GetType().ToString() == ClsFigType.strClsLine) {  //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) { //<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    if(fg.search(pp, ll) > 0) {
                        wk.Add(fg);
                    } else {
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    wk.AddList(ws.getSrchFigLC(pp, ll));
                }
            }

            return wk;
		}
		#endregion

		#region [sw] カーソル位置(入力した距離)から候補図形を検索する
		/// <summary>
		/// カーソル位置(入力した距離)から候補図形を検索する
		/// </summary>
		/// <param name="sw">検索する要素</param>
		/// <param name="pp">カーソル位置</param>
		/// <param name="ll">比較移動量</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFig(int sw, ClsXYZ pp, double ll) {
            // Same mask rules as the drawing variant of getSrchFig: bit 0 points, bit 1 lines, bit
            // 2 arcs, bit 3 NC data, plus the SRCH_ flags; ll is supplied by the caller.
            ClsFigList wk = new ClsFigList();

            // Each entry must be non-null because GetType is called on it.
            foreach(object ob in this) {            // 図形数分
                if(ob.GetType().ToString() == ClsFigType.strClsLine) {          //<ClsLine>
                    if((sw & (1 << 1)) > 0) {   // 線図形
                        ClsLine fg = (ClsLine)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsPoint) {  //<ClsPoint>
                    if((sw & (1 << 0)) > 0) {   // 点図形
                        ClsPoint fg = (ClsPoint)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {       //<ClsArc>
                    if((sw & (1 << 2)) > 0) {   // 円図形
                        ClsArc fg = (ClsArc)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText) {   //<ClsText>
                    if((sw & SRCH_TEXT) > 0) {  // テキスト
                        ClsText fg = (ClsText)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsText2) {   //<ClsText2>
                    if((sw & SRCH_TEXT) > 0) {  // テキスト
                        ClsText2 fg = (ClsText2)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsDim) {    //<ClsDimension>
                    if((sw & SRCH_DIM) > 0) {   // 寸法
                        ClsDimension fg = (ClsDimension)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsNcData) { //<ClsNcData>
                    if((sw & (1 << 3)) > 0) {   // NCデータ
                        ClsNcData fg = (ClsNcData)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) { //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    // Nested groups are searched whatever the mask is.
                    wk.AddList(ws.getSrchFig(sw, pp, ll));
                } else if(ob.GetType().ToString() == ClsFigType.strClsWjFjLeed) {  //引出線 図形02
                    if((sw & SRCH_LEED) > 0) {    //指引線
                        ClsLeed fg = (ClsLeed)ob;
                        if(fg.search(pp, ll) > 0) wk.Add(fg);
                    }
                }
            }

            return wk;
		}
		#endregion

		#region カーソル位置(入力した距離)から候補図形を検索する:指定個数分
		/// <summary>
		/// カーソル位置(入力した距離)から候補図形を検索する:指定個数分
		/// </summary>
		/// <param name="pp">カーソル位置</param>
		/// <param name="no">検索個数</param>
		/// <returns>候補図形</returns>
		public ClsFigList getSrchFigLC(ClsXYZ pp, int no) {
            int i;
            int ct;
            // dist[k] holds the distance for wk[k]; every line and arc added to wk, including
            // those from nested lists, adds a distance entry.
            System.Collections.ArrayList dist = new System.Collections.ArrayList();
            // Gathers every line and arc with its distance from pp, then picks the no nearest in
            // ascending order of distance.
            ClsFigList wk = new ClsFigList();
            ct = Count;
            for(i = 0; i < ct; i++) {     // 図形数分
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsLine) {  //<ClsLine>
                    ClsLine fg = new ClsLine();
                    fg = (ClsLine)ob;
                    // DistanceLP gives the distance used for ranking; no distance limit is
                    // applied, so every line and arc is a candidate.
                    double t = fg.DistanceLP(pp);
                    dist.Add(t);
                    wk.Add(ob);
                } else if(ob.GetType().ToString() == ClsFigType.strClsArc) {//<ClsArc>
                    ClsArc fg = new ClsArc();
                    fg = (ClsArc)ob;
                    double t = fg.DistanceLP(pp);
                    dist.Add(t);
                    wk.Add(ob);
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList ws = (ClsFigList)ob;
                    // The nested call already keeps only its own no nearest, so at most no figures
                    // per group enter the ranking here.
                    ClsFigList sub = ws.getSrchFigLC(pp, no);
                    foreach(object so in sub) {
                        // Anything in sub that is not a line is cast to ClsArc; the nested result
                        // holds only lines and arcs.
                        if(so.GetType().ToString() == ClsFigType.strClsLine) {
                            dist.Add(((ClsLine)so).DistanceLP(pp));
                        } else {
                            dist.Add(((ClsArc)so).DistanceLP(pp));
                        }
                        // Adding to wk right after dist keeps the two lists aligned index by
                        // index.
                        wk.Add(so);
                    }
                }
            }

            ClsFigList L2 = new ClsFigList();
            // no must not exceed the number of candidates: each pass removes one, and wk[0] throws
            // once wk is empty.
            for(i = 0; i < no; i++) {   // sort
                // This add only reserves slot i in L2; it is overwritten below with the nearest
                // remaining figure.
                L2.Add(wk[0]);
                double min = (double)dist[0];
                int mini = 0;
                ct = wk.Count;
                // Strict ">" keeps the earliest index on equal distances.
                for(int j = 1; j < ct; j++) {
                    double d = (double)dist[j];
                    if(min > d) { min = d; mini = j; }
                }
                // Example: distances [4, 1, 3] with no = 2 pick index 1 (1) first, leaving [4, 3],
                // then index 1 again (3), so L2 holds the figures at distances 1 and 3.
                L2[i] = wk[mini];
                wk.RemoveAt(mini);
                // Both lists lose the same index, so they stay aligned for the next pass.
                dist.RemoveAt(mini);  // 取得済は要素を外す
            }
            return L2;
		}
		#endregion

		#region (加工用)NCデータのみを検索する
		/// <summary>
		/// (加工用)NCデータのみを検索する
		/// </summary>
		/// <returns>NCデータ</returns>
		public ClsFigList getSrchNcDt() {
            // Collects non-deleted NC data entries and flattens nested groups; nothing else is
            // added.
            ClsFigList wk = new ClsFigList();
            for(int i = 0; i < Count; i++) {     // 図形数分
                int Flg = 0;
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsNcData) {   //<ClsNcData>
                    ClsNcData fg = new ClsNcData();
                    fg = (ClsNcData)ob;
                    if(!fg.Em.ChkDel()) Flg = 1;    // 未削除
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList fg = (ClsFigList)ob;
                    wk.AddList(fg.getSrchNcDt());
                }
                // Groups leave Flg at 0, so only their contents, not the group objects, reach wk.
                if(Flg == 1) { wk.Add(ob); }
            }

            return wk;
		}
		#endregion

		#region [WF]指引線のみを検索する  2016.12.15
		/// <summary>
		///  指引線のみを検索する
		/// </summary>
		/// <returns>指引線</returns>
		public ClsFigList getSrchWjLeed() {
            // Collects non-deleted leader figures, with nested groups flattened in, in list order.
            ClsFigList wk = new ClsFigList();
            for(int i = 0; i < Count; i++) {     // 図形数分
                int Flg = 0;
                object ob = new object();
                ob = this[i];
                if(ob.GetType().ToString() == ClsFigType.strClsWjFjLeed) {     //指引線 図形03
                    ClsLeed fg = (ClsLeed)ob;
                    if(!fg.Em.ChkDel()) Flg = 1;    // 未削除
                } else if(ob.GetType().ToString() == ClsFigType.strClsFigList) {  //<ClsFigList>
                    ClsFigList fg = (ClsFigList)ob;
                    wk.AddList(fg.getSrchWjLeed());
                }
                if(Flg == 1) { wk.Add(ob); }
            }

            return wk;
		}
		#endregion

		#region データの読み込み
		/// <summary>
		/// リストからデータを読み込む
		/// </summary>
		/// <param name="no">アイテム番号</param>
		/// <param name="strList">ファイルから読み込んだリスト</param>
		public void Load(int no, System.Collections.ArrayList strList) {
            // No is the current nesting depth and indexes the stack of lists in wk; wk[0] is the
            // top level that is finally stored.
            int No = 0;		// 配列番号
            string ss = "";

            // Reading starts after the two lines following item no, the same range
            // GetCountVectorFig scans.
            int ct = GetCountVectorFig(no, strList);
            // The array holds the top-level list plus one list per open group; its size comes from
            // the count pass.
            ClsFigList[] wk = new ClsFigList[ct + 2];

            wk[No] = new ClsFigList();
            // Example: "VectorFig,A", "VectorFig,B", a figure line, "VectorFig,END",
            // "VectorFig,END" goes to depth 1, then 2, puts the figure in wk[2], adds wk[2] to
            // wk[1], then adds wk[1] to wk[0].
            for(int i = (no + 2), ii = strList.Count; i < ii; i++) {
                ss = (string)strList[i];
                if(ss.StartsWith("VectorFig")) {       // C(「ベクトル図形」∪「文字図形」)
                    string[] buf;
                    buf = ss.Split(',');                // csv文字分割
                    // A "VectorFig" line needs at least one comma, or buf[1] throws; END must
                    // match an earlier opening line, since at depth 0 it would index wk[-1].
                    if(buf[1].Equals("END")) {
                        // A closing line adds the finished group to its parent, so a group that is
                        // never closed is not attached to wk[0].
                        wk[No - 1].Add(wk[No]);
                        No--;
                    } else {
                        // Any VectorFig line without END in its second field opens a new group one
                        // level deeper.
                        No++;
                        wk[No] = new ClsFigList();
                    }
                } else if (ss.StartsWith("TanaDai")) {   // チナレット
                    // This block is its header line, then a line whose first field is the count of
                    // data lines, then that many lines; all of them are passed to LoadStr
                    // together.
                    System.Collections.ArrayList GetDt = new System.Collections.ArrayList();
                    GetDt.Add(ss);
                    i ++;
                    ss = (string)strList[i];
                    GetDt.Add(ss);  // count
                    string[] buf;
                    buf = ss.Split(',');                // csv文字分割
                    // i is advanced inside the block, so the outer loop resumes after the last
                    // data line; a count larger than the lines left makes the indexer throw.
                    int ct1 = ClsValue.StrToInt(buf[0]);
                    for(int j = 0;j < ct1;j++) {
                        i ++;
                        ss = (string)strList[i];
                        GetDt.Add(ss);  // データ
                    }
                    ClsChinretsu fig = new ClsChinretsu();
                    fig.LoadStr(GetDt);
                    wk[No].Add(fig);
                } else {
                    // Each other line is turned into one figure by DataLoad and added to the
                    // current group.
                    object ob = DataLoad(ss);
                    wk[No].Add(ob);
                }
            }
            // Only the top-level list built here replaces this list's contents through Set.
            Set(wk[0]);
		}
		#endregion

		#region ファイルから図形ベクトルの数を調べる
		/// <summary>
		/// ファイルから図形ベクトルの数を調べる
		/// </summary>
		/// <param name="no">アイテム番号</param>
		/// <param name="strList">ファイルから読み込んだリスト</param>
		/// <returns>図形ベクトル数</returns>
		private int GetCountVectorFig(int no, System.Collections.ArrayList strList) {
            // Ct is the highest value Num reaches; Load uses it to size its stack of lists.
            int Ct = 0;
            int Num = 0;
            string ss = "";

            for(int i = (no + 2), ii = strList.Count; i < ii; i++) {	// ファイル全体
                ss = (string)strList[i];
                if(ss.StartsWith("VectorFig")) {       // C(「ベクトル図形」∪「文字図形」)
                    // Every VectorFig line, closing ones too, raises Num first, so Ct can exceed
                    // the real depth by one.
                    Num ++;
                    if(Num > Ct) Ct = Num;
                    string[] buf;
                    buf = ss.Split(',');            // csv文字分割
                    // A closing line lowers Num right back, so closing lines leave Num unchanged
                    // and opening lines keep adding to it. Example: open, open, END, END gives Ct
                    // 3 while Load's deepest level is 2.
                    if(buf[1].Equals("END")) {
                        Num --;
                    }
                }
            }

            // Because Num never drops below the number of opening lines seen so far, Ct is at
            // least the deepest level Load reaches.
            return Ct;
		}
		#endregion
	}
}
