/*
 * Unfolds the band between an upper and a lower closed contour of 3D points into a flat pattern of
 * triangles. SetUpper and SetLower load the contours. GetWeightCenter and Move make centred
 * copies. MakeMatrix fills and scales the pair table pLenMat. Search turns that table into the
 * step string lMat. MakeDevelop reads lMat to lay the triangles flat, one after another. The calls
 * must run in that order, because each step reads the fields the step before it filled.
 * SetMinimumPoint can rotate the lists between Move and MakeMatrix so that the best-matching pair
 * comes first.
 */
using System;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.DpDevelop
{
	public class ClsDevelop{
		public ClsXYZList pList=new ClsXYZList();
		public ClsXYZList qList=new ClsXYZList();
		public ClsXYZList p2List=new ClsXYZList();
		public ClsXYZList q2List=new ClsXYZList();
		public double ParLen=0.1;
		public double ParVec=0.9;
		public ClsXYZ pW=new ClsXYZ();
		public ClsXYZ qW=new ClsXYZ();
		/// <summary>
		/// One entry per unfolding step, N+M in all: 1 advances the upper contour and 0 the lower.
		/// Sized 2*Max, so contours longer than Max points index past it.
		/// </summary>
		public int[]     lMat=new int[Max+Max];            // 発展表作成結果
		public ClsPpLen[,]   pLenMat=new ClsPpLen[Max,Max];   // 距離
		public double LenMax=0;
		public double LenMin=0;
		public double LenMid=0;
		/// <summary>
		/// Selects the circle-intersection rule in MakeDevelop; the shown code only ever holds 1
		/// here.
		/// </summary>
		private int Swppp=1;
		private static int  Max=200;
		public void SetUpper(System.Collections.ArrayList strList){
			pList.Clear();
			pList.Set(strList);
			// A contour that repeats its first point at the end is closed, so the duplicate is
			// dropped and each vertex appears once.
			if(pList.ChkSame1Last()){
				int n= pList.Count;
				pList.RemoveAt(n-1);
			}
		}
		public void SetUpper(ClsXYZList ppList){
			pList.Clear();
			pList.AddList(ppList);
			if(pList.ChkSame1Last()){
				int n= pList.Count;
				pList.RemoveAt(n-1);
			}
		}
		public void SetLower(System.Collections.ArrayList strList){
			qList.Clear();
			qList.Set(strList);
			if(qList.ChkSame1Last()){
				int n= qList.Count;
				qList.RemoveAt(n-1);
			}
		}
		public void SetLower(ClsXYZList ppList){
			qList.Clear();
			qList.AddList(ppList);
			if(qList.ChkSame1Last()){
				int n= qList.Count;
				qList.RemoveAt(n-1);
			}
		}
		public void GetWeightCenter(){
			this.pW=pList.GetWeightPos();
			this.qW=qList.GetWeightPos();
		}
		public void ChkFirstLastData(){
			if(pList.ChkSame1Last()){
				int n= pList.Count;
				pList.RemoveAt(n-1);
			}
			if(qList.ChkSame1Last()){
				int n= qList.Count;
				qList.RemoveAt(n-1);
			}
		}
		public void Move(){
			ClsXYZ p3= new ClsXYZ();
			p3.Set(pW);
			// Only the horizontal offset is removed, so heights are kept and both contours are
			// centred over the origin in x and y.
			p3.z=0;
			ClsXYZ q3= new ClsXYZ();
			q3.Set(qW);
			q3.z=0;
			p2List=pList.Minus(p3);
			q2List=qList.Minus(q3);

		}
		public void MoveReturn(){
			ClsXYZ p3= new ClsXYZ();
			p3.Set(pW);
			p3.z=0;
			ClsXYZ q3= new ClsXYZ();
			q3.Set(qW);
			q3.z=0;

			// Rebuilds the absolute lists from the centred ones, so any renumbering done on p2List
			// and q2List carries over to pList and qList.
			pList=p2List.Plus(p3);
            qList=q2List.Plus(q3);
		   

		}
		public ClsPpLen SetMinimumPoint(){
			// 最小合計値の点をリストの先頭に持ってくる
            ClsPpLenList  pp=new ClsPpLenList(); 
			pp.pList.AddList(pList);
			pp.qList.AddList(qList);
			pp.GetMinMax();
			ClsPpLen m =pp.PtMin;
			int n=m.pN;
			int q=m.qN;
			// Both the absolute and the centred lists are rotated by the same index, keeping them
			// aligned element for element.
			pList=pList.Renum(n);
			qList=qList.Renum(q);
			p2List=p2List.Renum(n);
			q2List=q2List.Renum(q);
			return m;
		}

		public void MakeMatrix(){
			int N,M;
			N=p2List.Count;
			M=q2List.Count;
			for(int i=0;i<N;i++){
				int j,k;
				// Neighbours wrap around, so point 0 uses N-1 as its previous point and point N-1
				// uses 0 as its next.
				j=i-1;
				if(j<0)j=N-1;
				k=i+1;
				if(k>=N)k-=N;
				ClsXYZ pp=new ClsXYZ();
				pp=(ClsXYZ)p2List[j];
				ClsXYZ pp0=new ClsXYZ();
				pp0=(ClsXYZ)p2List[i];
				ClsXYZ ppn=new ClsXYZ();
				ppn=(ClsXYZ)p2List[k];
				for(int m=0;m<M;m++){
					int l,n;
					l=m-1;
					if(l<0)l=M-1;
					n=m+1;
					if(n>=M)n-=M;
					ClsXYZ qq=new ClsXYZ();
					qq=(ClsXYZ)q2List[l];
					ClsXYZ qq0=new ClsXYZ();
					qq0=(ClsXYZ)q2List[m];
					ClsXYZ qqn=new ClsXYZ();
					qqn=(ClsXYZ)q2List[n];
					pLenMat[i,m]=new ClsPpLen();
					pLenMat[i,m].Set(i,m,pp,pp0,ppn,qq,qq0,qqn);
				}
			}
			GetLenMaxMin();
		}
		public void GetLenMaxMin(){
			int N,M;
			N=p2List.Count;
			M=q2List.Count;
			ClsPpLen pp=pLenMat[0,0];
			LenMax=pp.Len;
			LenMin=pp.Len;
			for(int i=0;i<N;i++){
				for(int j=0;j<M;j++){
					ClsPpLen qq=pLenMat[i,j];
					if(LenMax<qq.Len)LenMax=qq.Len;
					if(LenMin>qq.Len)LenMin=qq.Len;
				}
			}
			// Every Len is then divided by the midpoint of the range. For example, Len values from
			// 2 to 6 give LenMid 4, and a Len of 6 becomes 1.5.
			this.LenMid=(LenMax+LenMin)/2;
            
			SetLen(LenMid);
		}
		public void SetLen(double mLen){
			int N,M;
			N=p2List.Count;
			M=q2List.Count;
			for(int i=0;i<N;i++){
				for(int j=0;j<M;j++){
					ClsPpLen pp=pLenMat[i,j];
					pp.Len/=mLen;
				}
			}
		}
		public string Search(){
			int N,M;
			N=p2List.Count;
			M=q2List.Count;
			int tNo=0,uNo=0;
			// Starts at pair (0,0) and makes N+M moves. Vector types 0 and 2 step the upper index
			// and record 1. Types 1 and 3 step the lower index and record 0. Indices wrap back to
			// 0 once they reach a list's length.
			for(int i=0;i<N+M;i++){
				if(tNo>=N)tNo-=N;
				if(uNo>=M)uNo-=M;
				ClsPpLen pp=pLenMat[tNo,uNo];
				int ans=0;
				switch(pp.PpVector.GetVtype()){
					case 0:
						tNo++;
						ans=1;
						break;
					case 1:
						uNo++;
						break;
					case 2:
						tNo++;
						ans=1;
						break;
					case 3:
						uNo++;
						break;
				}
				lMat[i]=ans;
			}
			string str=	"";
			for(int i=0;i<N+M;i++){
				str+=lMat[i].ToString();
			}
			return str;
		}
		// 描画
		public ClsFigList MakeDevelop(int Sw){
			// マトリクスから展開図を作成
			ClsFigList a=new ClsFigList();
			ClsFigList b=new ClsFigList();
			System.Collections.ArrayList c=new System.Collections.ArrayList();
			// Triangle edges are measured on the absolute 3D coordinates, so the centred lists are
			// moved back first.
			MoveReturn();
			ClsXYZ m,m1,m2,n,n1,n2;
			m = new ClsXYZ((ClsXYZ)pList[0]);//始点
			n = new ClsXYZ((ClsXYZ)qList[0]);//始点
			m1 = new ClsXYZ((ClsXYZ)pList[1]);//第２点
			n1 = new ClsXYZ((ClsXYZ)qList[1]);//第２点
			double p=m.Distance3D(n);
			ClsXYZ o  = new ClsXYZ();  //上の展開の始点は原点
			ClsXYZ o2 = new ClsXYZ();
			ClsXYZ o3 = new ClsXYZ();
			// The first upper point sits at the origin and the first lower point straight below
			// it, at their true 3D distance.
			o3.y = o.y - p;				//Ｔピースの下点
			ClsXYZ oo = new ClsXYZ(o3);
			
			ClsXYZ l  = new ClsXYZ();  // Lw　lw
			ClsXYZ l2 = new ClsXYZ();
			ClsXYZ lw = new ClsXYZ();
			ClsXYZ l2w = new ClsXYZ();
			// l/l2 keep the last two positions of the upper edge and lw/l2w those of the lower
			// edge; they serve as hints for picking between the two circle intersections.
			l.Set(o);  // ゼロ点に４頂点を設置
			lw.Set(o3); 
			l2.Set(o);
			l2w.Set(o3);
			// 設置したゼロ点から直線を見る
			ClsElm cElm=new ClsElm();
			cElm.FigType=ClsElmType.Fig_LINE;
			cElm.LineWidth=2;
			cElm.LineType=0;
			ClsElm cElmOut=new ClsElm();
			cElmOut.FigType=ClsElmType.Fig_LINE;
			cElmOut.LineWidth=1;
			cElmOut.LineType=2;
			ClsLine dLine   = new ClsLine(cElm,o,o3);

			a.Add(dLine);
			int N,M;
			N=pList.Count;
			M=qList.Count;
			int tNo=0,uNo=0;
			double sKak=0; // 回転してきた角度
			double bKak=0;
			ClsXYZ oBkup=new ClsXYZ();
			ClsXYZ oBkup3=new ClsXYZ();
			for(int i=0;i<N+M;i++){
				// のばす方向を決める
				// 交互にのばすことを基本
				int sw=lMat[i];
				// If lMat asks for a side that is already used up, the step switches to the other
				// side, so every one of the N+M steps still adds a triangle.
				if(sw==1){
					if(tNo>=N)sw=0;
				}
				if(sw==0){
					if(uNo>=M)sw=1;
				}
				if(sw==1){
					// その１角錐を広げる
					m=pList.Get(tNo);
					m1=pList.Get(tNo+1);
					n=qList.Get(uNo);
					n1=qList.Get(uNo+1);
					tNo++;
					// The new upper point o2 lies at distance |m m1| from o and |n m1| from o3,
					// which is where the two circles meet.
					double t=m.Distance3D(m1);
					ClsArc rArc =new ClsArc(o,t);
					double r=n.Distance3D(m1);
					ClsArc qArc =new ClsArc(o3,r);
					ClsXYZ w=o.polarToRect(r,sKak+0.39269908169872414);
					if(Swppp==1){
						o2 = rArc.CrsRRNearPoint(qArc,w,l2);
					}else{
						o2 = rArc.CrsLeftSidePoint(qArc,sKak);
					}
					// sKak carries the direction of the last upper edge into the next step's hint
					// point w.
					sKak = o.aTan3(o2);
					dLine  = new ClsLine(cElm,o,o2);
					a.Add(dLine);
					// On the last step the closing edge is drawn as a solid outline instead of a
					// fold line.
					if(i== N+M-1){	
						dLine  = new ClsLine(cElm,o3,o2);
						a.Add(dLine);
					}else{
						// 一つ上の面と交差角を求め
						// 角度が違っていれば外内の折り曲げ線を入れる
						ClsTriAngle tAng=new ClsTriAngle();
						tAng.Set(n,m1,m);
						ClsTriAngle tAng2=new ClsTriAngle();
						if(lMat[i+1]==0){
							tAng2.Set(m1,n,n1);
						}else{
							ClsXYZ q=pList.Get(tNo+1);
							tAng2.Set(q,m1,n);
						}
						if(Sw==1){
							dLine  = new ClsLine(cElmOut,o3,o2);
							b.Add(dLine);
						}else{
							// Fold lines go into b either on every step when Sw is 1, or only when
							// this triangle and the next one are not coplanar, with an angle above
							// 1e-6.
							double bAng=tAng.GetAngle(tAng2);
							if(Math.Abs(bAng)>0.000001){
								dLine  = new ClsLine(cElmOut,o3,o2);
								b.Add(dLine);
							}
						}
					}
					l2.Set(l);
					l.Set(o);
					o.Set(o2);
				}else{
					m=pList.Get(tNo);
					m1=pList.Get(tNo+1);
					n=qList.Get(uNo);
					n1=qList.Get(uNo+1);
					uNo++;
					// Mirror of the upper branch: the new lower point lies at distance |n n1| from
					// o3 and |m n1| from o.
					double t=n.Distance3D(n1);
					ClsArc qArc =new ClsArc(o3,t);
					double r=m.Distance3D(n1);
					ClsArc rArc =new ClsArc(o,r);
					ClsXYZ w=o3.polarToRect(t,bKak-0.39269908169872414);
					if(Swppp==1){
						o2 = rArc.CrsRRNearPoint(qArc,w,l2w);
					}else{
						ClsXYZ bw=new ClsXYZ(0.1615,0.06767,0);
						if(bw.Distance3D(lw)<0.0001){
							bw.Set(lw);
						}
						o2 = rArc.CrsLeftSidePoint(qArc,bKak);
					}
					bKak = o3.aTan3(o2);
					dLine  = new ClsLine(cElm,o3,o2);
					a.Add(dLine);
					if(i== N+M-1){	
						dLine  = new ClsLine(cElm,o,o2);
						a.Add(dLine);
					}else{
						ClsTriAngle tAng=new ClsTriAngle();
						tAng.Set(n,n1,m);
						ClsTriAngle tAng2=new ClsTriAngle();
						if(lMat[i+1]==1){
							tAng2.Set(m1,m,n1);
						}else{
							ClsXYZ q=qList.Get(uNo+1);
							tAng2.Set(n1,q,m);
						}
						
						if(Sw==1){
							dLine  = new ClsLine(cElmOut,o,o2);
							b.Add(dLine);
						}
						else{
							double bAng=tAng.GetAngle(tAng2);
							if(Math.Abs(bAng)>0.000001){
								dLine  = new ClsLine(cElmOut,o,o2);
								b.Add(dLine);
							}
						}
					}
				
					l2w.Set(lw);
					lw.Set(o3);
					o3.Set(o2);
				}
			}
			// Solid outline lines come first in the result and fold lines second.
			ClsFigList fl=new ClsFigList();
			fl.Add(a);
			fl.Add(b);
			
			return fl;
		}
		private void lMatOut(int No){
			//　記録をとる
			string aa="";
			int n=0;
			// Writes to Test.DAT a ruler row of digits cycling 1 to 9 and then 0, followed by the
			// lMat row and the counts of 0s and 1s.
			for(int i=0;i<No;i++){
				n++;
				if(n>9)n=0;
				aa+=n.ToString("0");
			}
			
			System.Collections.ArrayList ff=new System.Collections.ArrayList();
			ff.Add(aa);
			int a0=0;
			int a1=0;
			aa="";
			for(int i=0;i<No;i++){
				int md=lMat[i];
				if(md==1)a1++;
				else a0++;
				aa+=md.ToString("0");
			}

			ff.Add(aa);
			aa=" 0 = "+a0.ToString();
			ff.Add(aa);
			aa=" 1 = "+a1.ToString();
			ff.Add(aa);
			string strFlnm="Test.DAT";
            TalvaTia.SYS.ClsSystem.PutStringData(strFlnm,ff);

        }
		public int Check(){
			int N=pList.Count;
			int M=qList.Count;
			int a1=0;
			for(int m=0;m<N+M;m++){
				if(lMat[m]==1)a1++;
			}
			// Number of upper steps minus N. Zero means the upper contour was used exactly once
			// per point; for example, N=3 with five 1s gives 2.
			int n=a1-N;
			return n;
		}
		public string GetLmax(){
			int N=pList.Count;
			int M=qList.Count;
			string str="";
			for(int m=0;m<N+M;m++){
				int n=lMat[m];
				str+=n.ToString();
			}
			return str;
		}
		public void ChgLmat1(string str){
			// lMat[n]=1 でstr[n]=1 なら lMat[n]=0 にする
			int k=str.Length;
			// Clears only positions where both str and lMat hold 1. str must not be longer than
			// lMat.
			for (int n=0;n<k;n++){
				char c=str[n];
				if(c=='1'){
                    if (lMat[n]==1)lMat[n]=0;
				}
			}

		}
		public void PrintOutPlenMat(string strFlnm){
			// 距離の表を出力。数表にするため '0'-'4'の文字列を出力
			int N=pList.Count;
			int M=qList.Count;
			System.Collections.ArrayList ff=new System.Collections.ArrayList();
			string aa=" ,";
			int n=0;
			// The column header repeats digits 1 to 9 and then 0, so large tables stay readable.
			// Each cell holds the vector type of pLenMat[m,k].
			for(int k=0;k<M;k++){
				n++;
				if(n>9)n=0;
				aa=aa+n.ToString()+",";
			}

			ff.Add(aa);
			
			n=0;
			for(int m=0;m<N;m++){
				n++;
				if(n>9)n=0;
				aa=n.ToString()+",";
				for(int k=0;k<M;k++){
					ClsPpLen pp=pLenMat[m,k];
					aa=aa+pp.PpVector.GetVtype().ToString()+",";
				}
				ff.Add(aa);
			}
			TalvaTia.SYS.ClsSystem.PutStringData(strFlnm,ff);
		}
	}
}
