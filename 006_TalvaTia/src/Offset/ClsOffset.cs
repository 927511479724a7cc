/*
 * ClsOffset is a list of figures that builds an offset copy of a connected chain. GetOffset picks
 * the signed distance and the chain end to start from. GetOffsetFig2 then walks the chain from
 * that end and offsets each edge it reaches. Next, GetOffsetFigCrossCalc2 trims neighbouring
 * offset edges to their cross points. GetRemoveBadData2 drops offset edges whose direction differs
 * too far from the source, and a second cross pass plus GetOffsetFigLineCheck2 close the gaps left
 * behind. The cross and line passes edit the list in place and return it, while the other steps
 * return new lists.
 */
using System;
namespace TalvaTia.Offset {
	/// <summary>
	/// 幂璆礉 ⛱歊ⵢⴑⴤⴠⴡⴢⴥ⴨ⴘⴚ彜
	/// </summary>
	public class ClsOffset : TalvaTia.FigList.ClsFigList {
		public ClsOffset() {
			Init();
		}

		// 幂璆尕肇砹晡硃捐鬾啾彘又嚖

		public void Init() {
			this.Clear();
		}

		/// <summary>
		/// Appends to the current contents without clearing them first, so call Init beforehand to
		/// replace the list; a null list adds nothing.
		/// </summary>
		public void Set(TalvaTia.FigList.ClsFigList objList) {
			if (objList != null) {
				foreach(var p in objList ) {
					this.Add( p);
				}
			}
		}

		public TalvaTia.FigList.ClsFigList Convert(){
			TalvaTia.FigList.ClsFigList rts = new TalvaTia.FigList.ClsFigList();
			foreach (var p in this) {
				rts.Add( p);
			}
			return rts;
		}

		/// <summary>
		/// · ℣伎囬忭⚥晡歊⛓
		/// </summary>
		/// <param name="mv">砒 硖姜萁⼓ 】厇】晡毚噍阮硅◁晡彍 鍩幂垇 屃屃廖 〿壜 ◁ₓₓₓⵤⴥ⴨ⴱ亢char</param>
		/// <param name="la">毚噍嚖 ▣Ŵ</param>
		public ClsOffset GetOffset( TalvaTia.Fig.ClsXYZ mv, double la,  object objS){
			TalvaTia.Fig.ClsXYZ stP = TalvaTia.SET.ClsFigA.GetStartPoint( objS);
			TalvaTia.Fig.ClsXYZ enP = TalvaTia.SET.ClsFigA.GetEndPoint( objS);
			double aTan1 = stP.aTan3( enP);
			TalvaTia.Fig.ClsXYZ cPnt = TalvaTia.SET.ClsFigA.GetVeritcalPoint( objS, mv);
			double aTan2 = cPnt.aTan3( mv);
			// The distance la is scaled by the ChkAngle result of the chain direction and the
			// direction from the vertical point to mv, so that factor decides the side and sign of
			// the offset.
			double ll = la * TalvaTia.SET.ClsFigA.ChkAngle( aTan1, aTan2);
			// This check comes after the angle is computed, so an empty list still reads objS
			// first and then returns itself unchanged.
			if( this.Count == 0) return this;

			// 彜囬忭 硅壜◁ ⺍硃彐毒⛥歊⛱硅圚◁ₓₓ▣Ŵ歊噂 嚗毒噍噍歀圳ⴊ⣓彊

			TalvaTia.Fig.ClsCrossPoints cs = this.GetStartEnd();
			object a = this[ 0];
			TalvaTia.Fig.ClsXYZ chkP = new TalvaTia.Fig.ClsXYZ();
			// The walk starts at cs.pa, but switches to cs.pb when chkEdge reports 0 for the first
			// figure at cs.pa.
			chkP = cs.pa;
			int cnt = TalvaTia.SET.ClsFigA.chkEdge( a, chkP);
			if( cnt == 0) chkP = cs.pb;

			ClsOffset vecX = new ClsOffset();
			vecX.Set( this);

			ClsOffset vecA = vecX.GetOffsetFig2( chkP, ll);
			cnt = 0;
			// When the chain's start and end points are closer than EPSS, the chain counts as
			// closed (cnt 1), and the later passes then wrap from the last figure back to the
			// first.
			if( cs.pa.Distance3D( cs.pb) < TalvaTia.Fig.ClsCrossPoints.EPSS)
				cnt = 1;
			ClsOffset vecB = vecA.GetOffsetFigCrossCalc2( cnt);


			// Directions are judged against the untrimmed source copy vecX, not against the
			// caller's list, and the trimmed offsets vecB are what get filtered.
			ClsOffset vecW = vecX.GetRemoveBadData2( cnt, vecB);
			ClsOffset vecC = vecW.GetOffsetFigCrossCalc2( cnt);
			ClsOffset vecD = vecC.GetOffsetFigLineCheck2( cnt);
			return vecD;
		}

		/// <summary>
		/// 垬歀 △囬忭⚥晡歊⛓
		/// </summary>
		public ClsOffset GetOffsetFig2( TalvaTia.Fig.ClsXYZ ps, double ll){
			ClsOffset retVec = new ClsOffset();

			int pCnt = this.Count;

			TalvaTia.Fig.ClsXYZ nSPnt = new TalvaTia.Fig.ClsXYZ();
			nSPnt.Set( ps);
			TalvaTia.Fig.ClsXYZ nEPnt = new TalvaTia.Fig.ClsXYZ();
			nEPnt.Set( ps);

			// Figures are taken in list order, and each one is used only if it touches the current
			// point when reached; the list is not rescanned. For edges e0 P→Q and e1 Q→R starting
			// at P, e0 moves the point to Q and then e1 matches, but in the order e1, e0 the edge
			// e1 is skipped.
			for( int i= 0; i<pCnt; i++) {
				object a = this[ i];
				object newO = new object();
				int cnt = TalvaTia.SET.ClsFigA.chkEdge( a, nSPnt);
				if (cnt > 0) {
					nEPnt = TalvaTia.SET.ClsFigA.getNextEdge( a, nSPnt);
					newO = TalvaTia.SET.ClsFigA.GetOffsetFig( a, nSPnt, ll);
					if( newO != null) retVec.Add( newO);
					nSPnt.Set( nEPnt);
				}
			}

			return retVec;
		}

		/// <summary>
		/// 计√⚥晡歊⛓
		/// 鍡⽨囬忭毜
		/// </summary>
		/// <param name="cf">硅圥算 0 硃 1 硅壜◁ ₓₓ▣Ŵ歊噂 噍</param>
		public ClsOffset GetOffsetFigCrossCalc2(int cf){
			TalvaTia.Fig.ClsXYZ xPnt = new TalvaTia.Fig.ClsXYZ();
			int pCnt = this.Count;
			int i_Max = pCnt;

			// With cf 0 (open chain), the pair from the last figure back to the first is not
			// processed; with 4 figures the pairs are (0,1), (1,2) and (2,3), and cf 1 adds (3,0).
			if( cf == 0){ // 歊噂 噍硃ₓₓ延歊垇▣⼥硅噋 砒硃毚坼 噍歀扢
				i_Max--;
			}

			TalvaTia.Fig.ClsCrossPoints csPnt = new TalvaTia.Fig.ClsCrossPoints();
			int firstEdge = 0;
			for( int i= 0; i<i_Max; i++) {
				object a1 = this[ i];
				int a2 = i+1;
				if( a2 < pCnt){
				}else{
					a2 -= pCnt;
				}
				object a = this[ a2];

				int cnt = TalvaTia.SET.ClsFigA.ChkEdge( a1, a);
				if (cnt == 0) {
					csPnt = TalvaTia.SET.ClsFigA.GetFigCrossPoint( a1, a);
					if( csPnt.cf > 0){ // ₓ 硌▣尕
						TalvaTia.Fig.ClsXYZ nChk1 = csPnt.pa;
						// When there are two candidates, it keeps the point whose summed distance
						// to both figures is smaller; for example, sums of 0.2 for pa and 0.1 for
						// pb pick pb.
						if( csPnt.cf > 1){ // ₓ 岯▣尕
							double l1 = TalvaTia.SET.ClsFigA.GetMinimumLength( csPnt.pa, a1);
							double l2 = TalvaTia.SET.ClsFigA.GetMinimumLength( csPnt.pa, a);
							double l3 = TalvaTia.SET.ClsFigA.GetMinimumLength( csPnt.pb, a1);
							double l4 = TalvaTia.SET.ClsFigA.GetMinimumLength( csPnt.pb, a);
							if( l1 + l2 > l3 + l4) nChk1 = csPnt.pb;
						}
						// The first trimmed pair calls EditEdgePoint with the cross point alone,
						// and each later pair also passes the previous cross point xPnt.
						if( firstEdge == 0){
							a1 = TalvaTia.SET.ClsFigA.EditEdgePoint( a1, nChk1);
							a = TalvaTia.SET.ClsFigA.EditEdgePoint( a, nChk1);
						}else{
							a1 = TalvaTia.SET.ClsFigA.EditEdgePoint( a1, nChk1, xPnt);
							a = TalvaTia.SET.ClsFigA.EditEdgePoint( a, nChk1, xPnt);
						}
						xPnt.Set( nChk1);
						if( firstEdge == 0) firstEdge++;
					}
				}
			}
			return this;
		}

		/// <summary>
		/// □□⚥晡歊⛓
		/// 歀扢囬忭毜
		/// </summary>
		/// <param name="cf">硅圥算 0 硃 1 硅壜◁ ₓₓ▣Ŵ歊噂 噍</param>
		public ClsOffset GetOffsetFigLineCheck2(int cf){
			// For cf 0 the first and last figures are skipped, so only inner lines are checked.
			// For cf 1 every figure is checked, and neighbours wrap around the ends of the list.
			int s_id = 0;
			if( cf == 0){ // 歊噂 噍硃ₓₓ延歊垇▣⼥硅噋 砒硃毚坼 噍歀扢
				s_id++;
			}
			int pCnt = this.Count;
			int i_Max = pCnt;

			if( cf == 0){ // 歊噂 噍硃ₓₓ延歊垇▣⼥硅噋 砒硃毚坼 噍歀扢
				i_Max--;
			}

			TalvaTia.Fig.ClsCrossPoints csPnt = new TalvaTia.Fig.ClsCrossPoints();

			for( int i= s_id; i<i_Max; i++) {
				object a1 = this[ i];

				if( a1.GetType().ToString() == TalvaTia.SET.ClsFigType.strClsLine) {
					int a1_ID = i - 1;
					if( a1_ID < 0){
						a1_ID += pCnt;
					}
					object a1_pre = this[ a1_ID];
					int a2 = i+1;
					if( a2 < pCnt){
					}else{
						a2 -= pCnt;
					}
					object a2_next = this[ a2];
					TalvaTia.Fig.ClsXYZ pSLine = TalvaTia.SET.ClsFigA.GetStartPoint( a1);
					TalvaTia.Fig.ClsXYZ pELine = TalvaTia.SET.ClsFigA.GetEndPoint( a1);
					// Each branch finds which end of the line touches one neighbour, and then
					// moves the other end to the point GetEdgePoint gives when the opposite
					// neighbour does not (or does) touch that end.
					int sRETS = TalvaTia.SET.ClsFigA.chkEdge( a1_pre, pSLine);
					if( sRETS > 0){
						int eRETS = TalvaTia.SET.ClsFigA.chkEdge( a2_next, pELine);
						if( eRETS == 0){
							TalvaTia.Fig.ClsXYZ chkP = new TalvaTia.Fig.ClsXYZ();
							chkP = TalvaTia.SET.ClsFigA.GetEdgePoint( a2_next, pSLine);
							TalvaTia.SET.ClsFigA.SetEndPoint( a1, chkP);
						}
					}else{
						sRETS = TalvaTia.SET.ClsFigA.chkEdge( a1_pre, pELine);
						if( sRETS > 0){
							int eRETS = TalvaTia.SET.ClsFigA.chkEdge( a2_next, pSLine);
							if( eRETS == 0){
								TalvaTia.Fig.ClsXYZ chkP = new TalvaTia.Fig.ClsXYZ();
								chkP = TalvaTia.SET.ClsFigA.GetEdgePoint( a2_next, pELine);
								TalvaTia.SET.ClsFigA.SetStartPoint( a1, chkP);
							}
						}else{
							int eRETS = TalvaTia.SET.ClsFigA.chkEdge( a2_next, pSLine);
							if( eRETS > 0){
								TalvaTia.Fig.ClsXYZ chkP = new TalvaTia.Fig.ClsXYZ();
								chkP = TalvaTia.SET.ClsFigA.GetEdgePoint( a1_pre, pSLine);
								TalvaTia.SET.ClsFigA.SetEndPoint( a1, chkP);
							}else{
								eRETS = TalvaTia.SET.ClsFigA.chkEdge( a2_next, pELine);
								if( eRETS > 0){
									TalvaTia.Fig.ClsXYZ chkP = new TalvaTia.Fig.ClsXYZ();
									chkP = TalvaTia.SET.ClsFigA.GetEdgePoint( a1_pre, pELine);
									TalvaTia.SET.ClsFigA.SetStartPoint( a1, chkP);
								}
							}
						}
					}
				}
			}
			return this;
		}

		/// <summary>
		/// 鍡⽨噍⛱歊㚁
		/// </summary>
		/// <param name="chk">鍡⽨噍⛱歘⏸ 〇渐 0 硃 1 歊□∑廯歊ℯ 硅圚 】厇】 噍⛱歊」裐毒硃噌歀噍 が广圓 屃⛓</param>
		/// <param name="vecDat">廮廮囬忭毜</param>
		public ClsOffset GetRemoveBadData( int chk, ClsOffset vecDat){
			int pCnt = this.Count;
			int rCnt = vecDat.Count;
			// A count mismatch returns vecDat itself unfiltered; otherwise item i of vecDat is
			// kept only if its direction lies within 1.41421356 of source item i, so equal
			// directions (distance 0) are kept. The chk argument does not affect the result.
			if( pCnt != rCnt) return vecDat;
			ClsOffset retVec = new ClsOffset();
			for( int i=0; i<pCnt; i++){
				object a = this[ i];
				TalvaTia.Fig.ClsXYZ nChk1 = TalvaTia.SET.ClsFigA.GetDirection( a);
				object r = vecDat[ i];
				TalvaTia.Fig.ClsXYZ rChk1 = TalvaTia.SET.ClsFigA.GetDirection( r);
				double dTmp = nChk1.Distance3D( rChk1);
				if( dTmp < 1.41421356)
					retVec.Add( r);
			}
			return retVec;
		}

		public ClsOffset GetRemoveBadData2( int chk, ClsOffset vecDat){
			int pCnt = this.Count;
			int rCnt = vecDat.Count;
			if( pCnt != rCnt) return vecDat;
			// With chk 0 and 4 figures, i runs from 1 to 2. At i 1 the first offset figure is
			// added unconditionally, and at i 2 the last one is, so only figures 1 and 2 can be
			// dropped.
			if( chk == 0 && pCnt < 3) return vecDat;
			ClsOffset retVec = new ClsOffset();

			int i_s = 1;
			int i_e = pCnt - 1;
			// chk 1 (closed chain) tests every edge. chk 0 tests the inner edges only and keeps
			// the first and the last edge as they are.
			if( chk == 1){
				i_s = 0;
				i_e = pCnt;
			}

			for( int i=i_s; i<i_e; i++){
				int iPre = i - 1;
				// For i 0 (chk 1 only) the previous edge is the last one.
				if( iPre < 0){
					iPre += pCnt;
				}
				int iNext = i + 1;
				if( iNext < pCnt){
				}else{
					iNext -= pCnt;
				}
				object o1= this[ iPre];
				object o2= this[ i];
				object o3= this[ iNext];
				TalvaTia.Fig.ClsXYZ pe1 = TalvaTia.SET.ClsFigA.GetEdgePoint( o1, o2);
				TalvaTia.Fig.ClsXYZ pe2 = TalvaTia.SET.ClsFigA.GetEdgePoint( o2, o3);
				o1 = vecDat[ iPre];
				o2 = vecDat[ i];
				o3 = vecDat[ iNext];
				TalvaTia.Fig.ClsXYZ pr1 = TalvaTia.SET.ClsFigA.GetEdgePoint( o1, o2);
				TalvaTia.Fig.ClsXYZ pr2 = TalvaTia.SET.ClsFigA.GetEdgePoint( o2, o3);
				// The direction compared is between the two joint points of a figure with its
				// neighbours, taken once from the source and once from the offsets, not the
				// figure's own direction.
				pe2.minus( pe1);
				TalvaTia.Fig.ClsXYZ vc1 = pe2.normal();
				pr2.minus( pr1);
				TalvaTia.Fig.ClsXYZ vc2 = pr2.normal();
				if( chk == 0){
					if( i == i_s)
						retVec.Add( o1);
				}
				double dTmp = vc1.Distance3D( vc2);
				if( dTmp < 1.41421356)
					retVec.Add( o2);
				if( chk == 0){
					if( i == i_e - 1)
						retVec.Add( o3);
				}
			}
			return retVec;
		}
	}
}
