/*
 * Cuts an upper and a lower polyline into matching pieces at branch points and unfolds each pair
 * of pieces on its own. Divide, Divide2 and Divide3 split a list either at matching points or at
 * stored indices. GetDividePoints finds those indices and also stores each branch line's direction
 * in VecList. Develop pairs the i-th pieces of uuPList and llPList, and returns one step string
 * per pair.
 */
using TalvaTia.Fig;
using TalvaTia.SolidWorks;

namespace TalvaTia.DpDevelop
{
	public class ClsDevelopExt{
		private ClsXYZList uPList=new ClsXYZList();
		private ClsXYZList lPList=new ClsXYZList();
		public ClsObjectList uuPList=new ClsObjectList();
		public ClsObjectList llPList=new ClsObjectList();
		public ClsObjectList VecList=new ClsObjectList();

		//支線とか持たないものを単一で展開したもの
		//このクラスでは支線をのぞいて展開のあらい図を作る
		public void SetUpper(ClsXYZList ppList){	
			uPList.Clear();
			uPList.AddList(ppList);
			if(uPList.ChkSame1Last()){
				int n= uPList.Count;
				uPList.RemoveAt(n-1);
			}
		}
		public void SetLower(ClsXYZList ppList){
			lPList.Clear();
			lPList.AddList(ppList);
			if(lPList.ChkSame1Last()){
				int n= lPList.Count;
				lPList.RemoveAt(n-1);
			}
		}
		public ClsObjectList Divide(ClsXYZList dList, ClsObjectList pList){
			ClsObjectList dd =new ClsObjectList();
			ClsXYZList dum=new ClsXYZList();
			foreach(ClsXYZ pp in dList){
				dum.Add(pp);
				// A split point ends the current piece and also becomes the first point of the
				// next piece, so neighbouring pieces share it.
				int no=pList.ExistSamePointB(pp);
				if(no!=-1){
					dd.Add(dum);
					dum=new ClsXYZList();
					dum.Add (pp); // 次のList初項は必ず分割点
				}
			}
			
			// A trailing single point is dropped, unless no split happened at all.
			if(dum.Count > 1 || (dd.Count == 0 && dum.Count > 0)) dd.Add(dum);
		
			return dd;
		}
		public ClsObjectList Divide2(ClsXYZList dList, System.Collections.ArrayList NoList){
			ClsObjectList dd =new ClsObjectList();
			ClsXYZList dum=new ClsXYZList();
			int N=NoList.Count;
			if(N==0){
				dd.Add(dList);
				return dd;
			}
			// Piece i runs from index NoList[i] to NoList[i+1], and the last piece wraps around to
			// NoList[0].
			for(int i=0;i<N;i++){
				int m=(int)NoList[i];
				int n=i+1;
				if(n>=N)n-=N;
				int k=(int)NoList[n];
				dum=dList.GetDataList(m,k);
				dd.Add(dum);
			}
			return dd;
		}
		public ClsObjectList Divide3(ClsXYZList dList, System.Collections.ArrayList NoList){
			// データその物を分割しようと思う（不具合でＶＳ用に改良した版）
			ClsObjectList dd =new ClsObjectList();
			ClsXYZList dum=new ClsXYZList();
			int N=NoList.Count;
			if(N==0){
				dd.Add(dList);
				return dd;
			}
			int m=0;
			int k=0;
			// Pieces are taken in index order starting at 0. An index of 0 is skipped, and the
			// last piece runs to the final point.
			for(int i=0;i<N;i++){
				k=(int)NoList[i];
				if(k==0){
					continue;
				}
				dum=dList.GetDataList(m,k);
				dd.Add(dum);
				m=k;
			}
			k=dList.Count-1;
			dum=dList.GetDataList(m,k);
			dd.Add(dum);
			return dd;
		}
		public System.Collections.ArrayList GetDividePoints(ClsXYZList dList, ClsObjectList pList){
			System.Collections.ArrayList dd =new System.Collections.ArrayList();
			// With no branch lines, the first two points of dList are used as the single divide
			// pair.
			if(pList.Count==0){
				ClsXYZ p1=(ClsXYZ)dList[0];
				ClsXYZ p2=(ClsXYZ)dList[1];
				int w1=dList.GetNoNearest(p1);
				int w2=dList.GetNoNearest(p2);
				ClsXYZList dum = new ClsXYZList();
				int no=dList.Which(w1,p1,w2,p2);
				if(no==-1){
					dd.Add(w1);
					dum.Add(p1);
				    dum.Add(p2);
				}else{
					dd.Add(w2);
					dum.Add(p2);
					dum.Add(p1);
				}
				VecList.Add(dum);		//向きが必要なのでここでVecListにも入れておく
			}else{
				foreach(ClsXYZList lL in pList){
					ClsXYZ p1=(ClsXYZ)lL[0];
					ClsXYZ p2=(ClsXYZ)lL[1];
					int m1=dList.GetNoNearest(p1);
					int m2=dList.GetNoNearest(p2);
					ClsXYZList dum = new ClsXYZList();
					int no=dList.Which(m1,p1,m2,p2);
					if(no==-1){
						dd.Add(m1);
						dum.Add(p1);
						dum.Add(p2);
					}else{
						dd.Add(m2);
						dum.Add(p2);
						dum.Add(p1);
					}
					VecList.Add(dum);
				}
			}
			return dd;
		}
		//分割点が全長１の場合の特殊な処理
		public System.Collections.ArrayList GetDividePointsB(ClsXYZList dList, ClsObjectList pList){
			System.Collections.ArrayList dd =new System.Collections.ArrayList();
			foreach(ClsXYZList lL in pList){
				// Only the second point of each branch line is matched.
				ClsXYZ p2=(ClsXYZ)lL[1];
				int m2=dList.GetNoNearest(p2);
				dd.Add(m2);
			}
			return dd;
		}
		public int ExistSamePoint(ClsObjectList ddList, ClsXYZ pp){
			int no=-1;
			// Returns the position inside whichever sublist matched first, not which sublist it
			// was, or -1 if no point matches.
			foreach(ClsXYZList ppX in ddList){
				ClsXYZList pp1=ppX;
				int m=0;
				foreach(ClsXYZ pp2 in pp1){
					if(pp2.Same(pp)){
						no=m;
						return no;
					}
					m++;
				}
			}
			return no;
		}
		public System.Collections.ArrayList Develop(){
			System.Collections.ArrayList fStr=new System.Collections.ArrayList();  //スキップを含む結果をいれる
			int u=uuPList.Count;
			int l=llPList.Count;
			// Pieces are matched by index, so lists of different lengths give an empty result.
			if(u==l){
				for(int i=0;i<u;i++){
					ClsXYZList uPList=(ClsXYZList)uuPList[i];
					ClsXYZList lPList=(ClsXYZList)llPList[i];
					ClsDevelopNoLoop dd=new ClsDevelopNoLoop();
					dd.SetUpper(uPList);
					dd.SetLower(lPList);
					dd.GetWeightCenter();
					dd.Move();
					dd.MakeMatrix();
					string str=dd.Search();
					fStr.Add(str);
				}
			}
			return fStr;
		}
	}
}
