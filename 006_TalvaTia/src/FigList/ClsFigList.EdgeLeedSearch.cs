/*
 * Collects lines and arcs that connect end to end, finds WJ lead objects near a point or by their
 * io flag, and answers small geometric queries such as whether a figure chain closes. The
 * edge-chain search starts at a figure's start or end point and pulls the figures touching that
 * point out of this list through the one-argument GetSrchEdgeFigP. It then uses GetPointList to
 * get the far ends of those figures and repeats until a round finds nothing. Because matches are
 * removed with RemoveAt, the edge-chain searches empty this list of what they return. Type
 * dispatch throughout compares GetType().ToString() with the name strings held in ClsFigType.
 */
using System;
using System.Collections;

using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.ClsNC.WjFlow;

namespace TalvaTia.FigList
{
    /// <summary>
    /// Summary description for ClsFigList.
    /// </summary>
    public partial class ClsFigList : ArrayList
	{
        // フィグ検索
        //
        //　Edge付近 + SP, EP
        public ClsFigList GetSearchEdgeFig(object obj)
		{
			// The result is the start-side chain followed by the end-side chain. The start-side
			// search has already removed its figures from this list, so the end-side search cannot
			// return them a second time.
			ClsFigList a =new ClsFigList();
			// SP付近
			ClsFigList aC =GetSearchEdgeFigSp(obj);
			a.AddList(aC);
			// EP付近
			ClsFigList aD =GetSearchEdgeFigEp(obj);
			a.AddList(aD);
			return(a);
		}

		// SP付近
		public ClsFigList GetSearchEdgeFigSp(object obj)
		{
			ClsFigList a =new ClsFigList();
			TalvaTia.Fig.ClsXYZ PP =new TalvaTia.Fig.ClsXYZ();
			string sType =obj.GetType().ToString();
			// Only ClsLine and ClsArc are handled. Any other type, or a figure whose Em.ChkDel()
			// is true, yields an empty list.
			if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{
				TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
				if(!aa.Em.ChkDel())	{
					// SPから調査開始
					PP.Set(aa.Sp);
					// The first round holds the figures touching the start point, and they are
					// already removed from this list.
					ClsFigList c =GetSrchEdgeFigP(PP);
					a.AddList(c);
					// Each round finds figures at the far ends of the previous round's figures.
					// Every non-empty round removes at least one entry from this list, so the loop
					// must end once no connected figure is left. Example: A runs from (0,0) to
					// (10,0) and B from (10,0) to (10,5), starting at (0,0). Round 0 gives {A}.
					// GetPointList((0,0)) gives (10,0), and the search there finds B. The next
					// round gives (10,5), where nothing is found, so the result is {A,B}.
					do {
						// GetPointList only reports far ends for figures in c that touch the
						// current PP.
						TalvaTia.Fig.ClsXYZList cc =c.GetPointList(PP);
						c =new ClsFigList();
						foreach(TalvaTia.Fig.ClsXYZ dd in cc)	{
							ClsFigList ee =GetSrchEdgeFigP(dd);
							c.AddList(ee);
							// PP is updated to each explored point, so after this loop it holds
							// the last point of cc. The next round measures from that point.
							PP.Set(dd);
						}
						// The final empty round adds nothing, and it is this empty list that ends
						// the loop.
						a.AddList(c);
					} while(c.Count >0);
				}
			}
			else if(sType ==TalvaTia.SET.ClsFigType.strClsArc)	{
				// Same walk as the line branch, starting from the arc's Sp.
				TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
				if(!aa.Em.ChkDel())	{
					PP.Set(aa.Sp);
					ClsFigList c =GetSrchEdgeFigP(PP);
					a.AddList(c);
					do {
						TalvaTia.Fig.ClsXYZList cc =c.GetPointList(PP);
						c =new ClsFigList();
						foreach(TalvaTia.Fig.ClsXYZ dd in cc)	{
							ClsFigList ee =GetSrchEdgeFigP(dd);
							c.AddList(ee);
							PP.Set(dd);
						}
						a.AddList(c);
					} while(c.Count >0);
				}
			}
			return(a);
		}

		// EP付近
		public ClsFigList GetSearchEdgeFigEp(object obj)
		{
			ClsFigList a =new ClsFigList();
			TalvaTia.Fig.ClsXYZ PP =new TalvaTia.Fig.ClsXYZ();
			string sType =obj.GetType().ToString();
			if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

				TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
				if(!aa.Em.ChkDel())	{
					// EPから調査開始
					PP.Set(aa.Ep);
					// Mirrors the start-side search from Ep. The point is passed directly, and PP
					// holds the same value for the first GetPointList call.
					ClsFigList c =GetSrchEdgeFigP(aa.Ep);
					a.AddList(c);
					do {
						TalvaTia.Fig.ClsXYZList cc =c.GetPointList(PP);
						c =new ClsFigList();
						foreach(TalvaTia.Fig.ClsXYZ dd in cc)	{
							ClsFigList ee =GetSrchEdgeFigP(dd);
							c.AddList(ee);
							PP.Set(dd);
						}
						a.AddList(c);
					} while(c.Count >0);
				}
			}
			else if(sType ==TalvaTia.SET.ClsFigType.strClsArc)	{
				TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
				if(!aa.Em.ChkDel())	{
					PP.Set(aa.Ep);
					ClsFigList c =GetSrchEdgeFigP(aa.Ep);
					a.AddList(c);
					do {
						TalvaTia.Fig.ClsXYZList cc =c.GetPointList(PP);
						c =new ClsFigList();
						foreach(TalvaTia.Fig.ClsXYZ dd in cc)	{
							ClsFigList ee =GetSrchEdgeFigP(dd);
							c.AddList(ee);
							PP.Set(dd);
						}
						a.AddList(c);
					} while(c.Count >0);
				}
			}
			return(a);
		}

		// 指定座標の図形を検索
		public ClsFigList GetSrchEdgeFigP(TalvaTia.Fig.ClsXYZ pp)
		{
			ClsFigList a =new ClsFigList();

			// The loop walks backwards so that RemoveAt(i) shifts only entries already visited.
			// Results therefore come out in reverse list order.
			int a1 =this.Count;
			for(int i=a1-1 ; i>=0 ; i--)	{
				object obj =this[i];
				string sType =obj.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
					if(!aa.Em.ChkDel())	{
						// A figure matches when it is not deleted and ChkEdgePoint(pp) is
						// positive. It is moved from this list into the result.
						if(aa.ChkEdgePoint(pp) >0)	{
							a.Add(aa);
							this.RemoveAt(i);
						}
					}
				}
				else if(sType ==TalvaTia.SET.ClsFigType.strClsArc)	{

					TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
					if(!aa.Em.ChkDel())	{
						if(aa.ChkEdgePoint(pp) >0)	{
							a.Add(aa);
							this.RemoveAt(i);
						}
					}
				}
			}
			return(a);
		}
        
		// 指定座標の図形を検索（自図形無視）
		public ClsFigList GetSrchEdgeFigP(TalvaTia.Fig.ClsXYZ pp, object objFig )
		{
			// Unlike the one-argument overload, this version never removes anything from this
			// list. It skips figures IsSame as objFig, but only when their type string equals
			// objFig's, so an objFig of another type excludes nothing.
			ClsFigList a =new ClsFigList();
			string sType01 =objFig.GetType().ToString();

			int a1 =this.Count;
			for(int i=a1-1 ; i>=0 ; i--)	{
				object obj =this[i];
				string sType =obj.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
					if(!aa.Em.ChkDel())	{
						if(aa.ChkEdgePoint(pp) >0)	{
							int ii =0;
							if(sType.Equals(sType01))	{
								TalvaTia.Fig.ClsLine bbb =(TalvaTia.Fig.ClsLine)objFig;
								if(aa.IsSame(bbb))	ii =1;
							}
							if(ii ==0)	a.Add(aa);
						}
					}
				}
				else if(sType ==TalvaTia.SET.ClsFigType.strClsArc)	{

					TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
					if(!aa.Em.ChkDel())	{
						if(aa.ChkEdgePoint(pp) >0)	{
							int ii =0;
							if(sType.Equals(sType01))	{
								TalvaTia.Fig.ClsArc bbb =(TalvaTia.Fig.ClsArc)objFig;
								if(aa.IsSame(bbb))	ii =1;
							}
							if(ii ==0)	a.Add(aa);
						}
					}
				}
			}
			return(a);
		}
        
		// このListの点の集合
		public TalvaTia.Fig.ClsXYZList GetPointList(TalvaTia.Fig.ClsXYZ pp)
		{
			// For each line or arc that touches pp, the end opposite pp (GetEdgePointOp) is added.
			// Figures not touching pp and all other types add nothing, and the deleted flag is not
			// checked here.
			TalvaTia.Fig.ClsXYZList a =new TalvaTia.Fig.ClsXYZList();

			foreach(object obj in this)	{
				string sType =obj.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
					if(aa.ChkEdgePoint(pp) >0)	{
						TalvaTia.Fig.ClsXYZ bb =aa.GetEdgePointOp(pp);
						a.Add(bb);
					}
				}
				else if(sType ==TalvaTia.SET.ClsFigType.strClsArc)	{
					TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
					if(aa.ChkEdgePoint(pp) >0)	{
						TalvaTia.Fig.ClsXYZ bb =aa.GetEdgePointOp(pp);
						a.Add(bb);
					}
				}
			}
			return(a);
		}
        
		// Listに同一がないものを抜き取る
		public ClsFigList IsNotSameDelete(ClsFigList vecFig)
		{
			// Collects the entries for which vecFig.ExistSameFig is true and removes them from
			// this list. Entries with no match stay. Nested ClsFigList entries are handled
			// recursively: their matches are removed from the nested list and added flat to the
			// result, while the nested list itself stays here.
			ClsFigList a =new ClsFigList();
			ArrayList b =new ArrayList();

			int i1 =Count;
			for(int i=0 ; i<i1 ; i++)	{
				object obj =this[i];
				string sType =obj.GetType().ToString();
				if(sType.Equals(TalvaTia.SET.ClsFigType.strClsFigList))	{	// フィグリストか？
					ClsFigList fListList =(ClsFigList)obj;
					ClsFigList fL =fListList.IsNotSameDelete(vecFig);
					foreach(object oo in fL)	{
						a.Add(oo);
					}
				}
				else	{
					bool bb =vecFig.ExistSameFig(obj);
					if(bb ==true)	{
						b.Add(i);
						a.Add(obj);
					}
				}
			}
			// 削除
			i1 =b.Count;
			// Indices in b are in ascending order, and removing from the highest down keeps the
			// earlier recorded indices valid.
			for(int i=i1-1 ; i>=0 ; i--)	{
				this.RemoveAt((int)b[i]);
			}
			return(a);
		}

		public bool ExistSameFig(object obj)
		{
			// obj と 一致する 図形が存在するか？
			bool a =false;
			// Only line-to-line and arc-to-arc pairs are compared with IsSame, so any other type
			// returns false. The loop breaks on the first true, so a true result is never
			// overwritten.
			string sType =obj.GetType().ToString();
			foreach(object obj0 in this)	{
				if(obj0.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsLine && sType ==TalvaTia.SET.ClsFigType.strClsLine)	{
					TalvaTia.Fig.ClsLine a1 =(TalvaTia.Fig.ClsLine)obj0;
					TalvaTia.Fig.ClsLine a2 =(TalvaTia.Fig.ClsLine)obj;
					a =a1.IsSame(a2);
					if(a ==true)	{
						break;
					}
				}
				if(obj0.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsArc && sType ==TalvaTia.SET.ClsFigType.strClsArc)	{
					TalvaTia.Fig.ClsArc a1 =(TalvaTia.Fig.ClsArc)obj0;
					TalvaTia.Fig.ClsArc a2 =(TalvaTia.Fig.ClsArc)obj;
					a =a1.IsSame(a2);
					if(a ==true)	{
						break;
					}
				}

			}
			return(a);
		}
        
		// WJ用
		public ClsFigList GetSrchWjLeedStart(System.Drawing.Graphics Gp, ClsSetData cp,
                                             ClsLayer CLayer, TalvaTia.Fig.ClsXYZ pp)
		{
			// 指定座標からのリード起点のリスト
			ClsFigList Lst =new ClsFigList();

            // getL(cp) supplies the distance passed to each lead's search. Gp and CLayer are only
            // forwarded to the recursive calls.
            double dd =getL(cp);
			
			int iCou =Count;

			for(int i=0 ; i<iCou ; i++)	{
				object obj = new object();
				obj =this[i];
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{   // リード
					ClsLeed Leed =(ClsLeed)obj;
					// io == 1 marks a lead counted as a start. GetSrchWjLeedEnd selects io == 0,
					// and GetSrchWjLeed ignores io.
					if(Leed.io ==1)	{
						if(Leed.search(pp,dd) >0)	{
							Lst.Add(Leed);
						}
						else	{
						}
					}
				}
				else if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsFigList)	{	//  フィグリスト
					ClsFigList aa =(ClsFigList)obj;
					// Leads inside nested ClsFigList entries are searched recursively and added
					// flat to one list.
					Lst.AddList(aa.GetSrchWjLeedStart(Gp,cp,CLayer,pp));
				}
			}
			return(Lst);
		}

		public ClsFigList GetSrchWjLeedEnd(System.Drawing.Graphics Gp, ClsSetData cp,
                                           ClsLayer CLayer, TalvaTia.Fig.ClsXYZ pp)
		{
			// 指定座標からのリード終点のリスト
			ClsFigList Lst =new ClsFigList();

            double dd =getL(cp);
			
			int iCou =Count;

			for(int i=0 ; i<iCou ; i++)	{
				object obj = new object();
				obj =this[i];
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed )	{   // リード
					ClsLeed Leed =(ClsLeed)obj;
					if(Leed.io ==0)	{
						if(Leed.search(pp,dd) >0)	{
							Lst.Add(Leed);
						}
						else	{
						}
					}
				}
				else if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsFigList)	{	//  フィグリスト
					ClsFigList aa =(ClsFigList)obj;
					Lst.AddList(aa.GetSrchWjLeedEnd(Gp,cp,CLayer,pp));
				}
			}
			return(Lst);
		}

		public ClsFigList GetSrchWjLeed(System.Drawing.Graphics Gp, ClsSetData cp,
                                        ClsLayer CLayer, TalvaTia.Fig.ClsXYZ pp)
		{
			// 指定座標からのリードのリスト
			ClsFigList Lst =new ClsFigList();

            double dd =getL(cp);
			
			int iCou =Count;

			for(int i=0 ; i<iCou ; i++)	{
				object obj = new object();
				obj =this[i];
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{   // リード
					ClsLeed Leed =(ClsLeed)obj;
					if(Leed.search(pp,dd) >0)	{
						Lst.Add(Leed);
					}
					else	{
					}
				}
				else if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsFigList)	{	//  フィグリスト
					ClsFigList aa =(ClsFigList)obj;
					Lst.AddList(aa.GetSrchWjLeed(Gp,cp,CLayer,pp));
				}
			}
			return(Lst);
		}

		public ClsFigList GetSrchWjLeedStart()
		{
			// リード起点のリスト
			ClsFigList Lst =new ClsFigList();			
			// Same io split and recursion as the positional version, but with no distance filter.
			int iCou =Count;
			for(int i=0 ; i<iCou ; i++)	{
				object obj =this[i];
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{   // リード
					ClsLeed Leed =(ClsLeed)obj;
					if(Leed.io ==1)	{
						Lst.Add(Leed);
					}
				}
				else if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsFigList)	{	//  フィグリスト
					ClsFigList aa =(ClsFigList)obj;
					Lst.AddList(aa.GetSrchWjLeedStart());
				}
			}
			return(Lst);
		}

		public ClsFigList GetSrchWjLeedEnd()
		{
			// リード終点のリスト
			ClsFigList Lst =new ClsFigList();
			
			int iCou =Count;

			for(int i=0 ; i<iCou ; i++)	{
				object obj =this[i];
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{   // リード
					ClsLeed Leed =(ClsLeed)obj;
					if(Leed.io ==0)	{
						Lst.Add(Leed);
					}
				}
				else if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsFigList)	{	//  フィグリスト
					ClsFigList aa =(ClsFigList)obj;
					Lst.AddList(aa.GetSrchWjLeedEnd());
				}
			}
			return(Lst);
		}

		public ClsLeed GetLeedSp(TalvaTia.Fig.ClsXYZ pp)
		{
			// Returns null unless some lead's Sp lies within 0.0005 of pp. In that case it returns
			// a new ClsLeed that Set fills from the first such lead, not the list entry itself.
			// Nested lists are not searched.
			ClsLeed tL =new ClsLeed();
			tL =null;
			foreach(object obj01 in this)	{
				if(obj01.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{
					ClsLeed aa01 =(ClsLeed)obj01;
					if(aa01.Sp.Distance3D(pp) <0.0005)	{
						tL =new ClsLeed();
						tL.Set(aa01);
						break;
					}
				}
			}
			return(tL);
		}

		public ClsLeed GetLeedEp(TalvaTia.Fig.ClsXYZ pp)
		{
			// Same as GetLeedSp, but matches on Ep.
			ClsLeed tL =new ClsLeed();
			tL =null;
			foreach(object obj01 in this)	{
				if(obj01.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsWjFjLeed)	{
					ClsLeed aa01 =(ClsLeed)obj01;
					if(aa01.Ep.Distance3D(pp) <0.0005)	{
						tL =new ClsLeed();
						tL.Set(aa01);
						break;
					}
				}
			}
			return(tL);
		}

		// フィグ検索
		public ClsFigList GetSearchEdgeFig(TalvaTia.Fig.ClsXYZ pp)
		{
			// Unlike the object overload, this search leaves this list untouched and checks a
			// single point. It uses searchEdge with the ClsCrossPoints.EPSS tolerance, and a
			// deleted figure never matches.
			ClsFigList FigList =new ClsFigList();
			foreach(object obj in this)	{
				int iFlg =0;
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj;
					if(!aa.Em.ChkDel())	{
						iFlg =aa.searchEdge(pp, TalvaTia.Fig.ClsCrossPoints.EPSS);
						if(iFlg >0)	FigList.Add(aa);
					}
				}
				if(obj.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsArc)	{

					TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj;
					if(!aa.Em.ChkDel())	{
						iFlg =aa.searchEdge(pp,TalvaTia.Fig.ClsCrossPoints.EPSS);
						if(iFlg >0)	FigList.Add(aa);
					}
				}
			}
			return(FigList);
		}
        
		// 指定したの点で、指定値
		public ClsFigList OrdJoint(TalvaTia.Fig.ClsXYZ sp, double ang, double la, double lb)
		{

			// p1 and p2 are placed half of lb away from sp at ang ± π/2, and p3 and p4 lie la
			// further along ang. The three lines are the two sides and the far end, leaving the
			// side through sp open. Example: with lb = 4, Lb_2 = 2, so p1 and p2 are each 2 from
			// sp.
			double Lb_2 =0.5*lb;
			// 交差corn LEN
			double bb1 =ang+Math.PI*0.5;
			double bb2 =ang-Math.PI*0.5;

			TalvaTia.Fig.ClsXYZ p1 =sp.polarToRect(Lb_2,bb1);
			TalvaTia.Fig.ClsXYZ p2 =sp.polarToRect(Lb_2,bb2);
			// 奥
			TalvaTia.Fig.ClsXYZ p3 =p1.polarToRect(la, ang);
			TalvaTia.Fig.ClsXYZ p4 =p2.polarToRect(la, ang);
			TalvaTia.Fig.ClsLine line1 =new ClsLine(p1, p3);
			TalvaTia.Fig.ClsLine line2 =new ClsLine(p2, p4);
			TalvaTia.Fig.ClsLine line3 =new ClsLine(p3, p4);

			ClsFigList FigList =new ClsFigList();
			FigList.Add(line1);
			FigList.Add(line2);
			FigList.Add(line3);
			return(FigList);
		}

		// 図形が閉じているか？
		public bool ChkFigClosed()
		{
			// Only the first and last entries are compared, with a tolerance of 0.001. For two
			// lines, only first.Sp against last.Ep counts. With an arc at either end, the other
			// endpoint pairings listed below also count. An empty list, or other types at either
			// end, gives false.
			bool aBool =false;
			int iCou =Count;
			if(iCou >0)	{
				object obj1 =this[0];
				object obj2 =this[iCou-1];
				// A single entry is compared with itself. A single line is closed only if its Sp
				// and Ep coincide, while a single arc always passes because Sp is tested against
				// its own Sp.
				if(obj1.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine aa =(TalvaTia.Fig.ClsLine)obj1;
					if(obj2.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsLine)	{
						TalvaTia.Fig.ClsLine bb =(TalvaTia.Fig.ClsLine)obj2;
						if(aa.Sp.Distance3D(bb.Ep) <0.001)	{
							aBool =true;
						}
					}
					else if(obj2.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsArc)	{

						TalvaTia.Fig.ClsArc cc =(TalvaTia.Fig.ClsArc)obj2;
						if(aa.Sp.Distance3D(cc.Ep) <0.001)	{
							aBool =true;
						}
						else if(aa.Sp.Distance3D(cc.Sp) <0.001)	{
							aBool =true;
						}
					}
				}
				else if(obj1.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsArc)	{

					TalvaTia.Fig.ClsArc aa =(TalvaTia.Fig.ClsArc)obj1;
					if(obj2.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsLine)	{

						TalvaTia.Fig.ClsLine bb =(TalvaTia.Fig.ClsLine)obj2;
						if(aa.Sp.Distance3D(bb.Ep) <0.001)	{
							aBool =true;
						}
						else if(aa.Ep.Distance3D(bb.Ep) <0.001)	{
							aBool =true;
						}
					}
					else if(obj2.GetType().ToString() ==TalvaTia.SET.ClsFigType.strClsArc)	{

						TalvaTia.Fig.ClsArc cc =(TalvaTia.Fig.ClsArc)obj2;
						if(aa.Sp.Distance3D(cc.Sp) <0.001)	{
							aBool =true;
						}
						else if(aa.Sp.Distance3D(cc.Ep) <0.001)	{
							aBool =true;
						}
						else if(aa.Ep.Distance3D(cc.Sp) <0.001)	{
							aBool =true;
						}
						else if(aa.Ep.Distance3D(cc.Ep) <0.001)	{
							aBool =true;
						}
					}
				}
			}
			return(aBool);
		}

		// 指定点 と一致するがあるか？
		public bool LinePointExist(TalvaTia.Fig.ClsXYZ pp)
		{
			// Only ClsLine endpoints are tested, using ClsXYZ.Same, and the search stops at the
			// first hit.
			bool aa =false;
			
			foreach(object obj1 in this)	{
				string sType =obj1.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine bb =(TalvaTia.Fig.ClsLine)obj1;
					if(bb.Sp.Same(pp))	{
						aa =true;
						break;
					}
					if(bb.Ep.Same(pp))	{
						aa =true;
						break;
					}
				}
			}
			return(aa);
		}

		// 指定点 と一致するがあるか？
		public int LinePointCount(TalvaTia.Fig.ClsXYZ pp)
		{
			// Counts endpoints rather than lines. A line with both ends at pp adds 2, and two
			// lines meeting at pp also give 2.
			int aa =0;
			
			foreach(object obj1 in this)	{
				string sType =obj1.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsLine)	{

					TalvaTia.Fig.ClsLine bb =(TalvaTia.Fig.ClsLine)obj1;
					if(bb.Sp.Same(pp))	aa ++;
					if(bb.Ep.Same(pp))	aa ++;
				}
			}
			return(aa);
		}

		// 指定点 と一致するがあるか？
		public ArrayList LinePointCount(ClsFigList pList)
		{
			// The result runs parallel to pList. Entries that are not ClsPoint get 0, so positions
			// stay aligned.
			ArrayList bb =new ArrayList();

			foreach(object obj in pList)	{
				int iCou =0;
				string sType =obj.GetType().ToString();
				if(sType ==TalvaTia.SET.ClsFigType.strClsPoint)	{

					TalvaTia.Fig.ClsPoint aa =(TalvaTia.Fig.ClsPoint)obj;
					iCou =LinePointCount(aa.Sp);

				}
				bb.Add(iCou);
			}

			return(bb);
		}

	}
}
