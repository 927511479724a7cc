/*
 * Holds an ordered profile of ClsCamData entries, each an angle in degrees and a radius about a
 * centre point, and turns it into geometry. GetDivideData resamples the profile at a chosen angle
 * step. GetOffsetData and GetPosData derive positions. GetArcPartsData and the Display methods
 * make arcs where neighbouring radii match, and lines or interpolated curves where they differ.
 * Every method works on neighbouring pairs, so list order is profile order, and ReCalcAng can make
 * angles keep climbing past 360 instead of wrapping.
 */
using System;
using System.Collections;
using TalvaTia.Fig;
using System.Windows.Forms;
using TalvaTia.FigList;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.CAM
{
		/// <summary>
		/// 数値制御データClsCAM： System.Collections.ArrayList
		/// </summary>
		public class ClsCAM : System.Collections.ArrayList
		{
				public ClsCAM()
				{
						Init();
				}

				public void Init()
				{ // ArrayList初期化
						Clear();
				}

				/// <summary>
				/// 領域線を角度で分割,pThで細かさを指定する
				/// </summary>
				/// <param name="pc"></param>
				/// <param name="pTh"></param>
				/// <param name="CrvType"></param>
				/// <returns></returns>
				public ClsCAM GetDivideData( ClsXYZ pc, double pTh, int CrvType )
				{
						ClsCAM cm = new ClsCAM();
						ClsCamCurve clsk = new ClsCamCurve();

						double ang = 0;
						double rad = 0;

						int ca = Count;
						for( int i = 1; i < ca; i++ ) {
								ClsCamData ci0 = (ClsCamData)this[i - 1];
								ClsCamData ci1 = (ClsCamData)this[i];
								// A segment is split into imx equal steps, one more than the whole
								// pTh steps that fit. From 0 to 10 degrees with pTh 3, imx = 3 + 1
								// = 4 and dAng = 2.5, which samples 0, 2.5, 5 and 7.5. The end
								// angle is left to the next segment or to the final append.
								int imx = (int)((ci1.Ang - ci0.Ang) / pTh) + 1;
								double dR = Math.Abs( ci1.Rad - ci0.Rad );
								double dAng = (ci1.Ang - ci0.Ang) / imx;
								if( dR <= ClsCrossPoints.EPSS ) {
										for( int j = 0; j < imx; j++ ) { // Moves
												ClsCamData cp = new ClsCamData();
												ang = ci0.Ang + j * dAng;
												cp.Set( ang, ci0.Rad );
												cp.GetXYZ( pc );
												cm.Add( cp );
										}
								} else {
										double dR01 = ci1.Rad - ci0.Rad;
										for( int j = 0; j < imx; j++ ) { // Moves
												ClsCamData cp = new ClsCamData();
												ang = ci0.Ang + j * dAng;
												// For differing radii, GetCAM gives the share of the
												// radius change reached at step j of imx under the
												// chosen CrvType.
												rad = dR01 * clsk.GetCAM( CrvType, j, imx );
												cp.Set( ang, ci0.Rad + rad );
												cp.GetXYZ( pc );
												cm.Add( cp );
										}
								}
						} //Last Set
						// The loop emits only segment starts, so the last entry itself, not a
						// copy, is appended here; an empty list fails on this index.
						ClsCamData cj = (ClsCamData)this[ca - 1];
						ang = cj.Ang;
						cj.Set( ang, cj.Rad );
						cj.GetXYZ( pc );
						cm.Add( cj );
						return cm;
				}

				/// <summary>
				/// For each entry, a circle of radius OffR is set on its position and crossed with
				/// the ray from pc through every entry. The crossing farthest from pc (OffR &gt; 0)
				/// or nearest to it (OffR &lt; 0) becomes the offset point, so the work grows as
				/// Count squared.
				/// </summary>
				public ClsCAM GetOffsetData( ClsXYZ pc, double OffR )
				{
						ClsCAM cs = new ClsCAM();
						int ca = Count;

						int i, j;
						for( i = 0; i < ca; i++ ) {
								ClsCamData cp = (ClsCamData)this[i];
								cp.GetXYZ( pc );
						} for( i = 0; i < ca; i++ ) {
								// p0 is added even when no ray crosses its circle, so the output
								// has one entry per input entry.
								ClsCamData p0 = new ClsCamData();
								ClsCamData p = (ClsCamData)this[i];
								ClsArc ci = new ClsArc();
								ci.Set( p.pp, OffR );
								for( j = 0; j < ca; j++ ) {
										ClsCamData p1 = (ClsCamData)this[j];
										ClsLine ckk = new ClsLine( pc, p1.pp );
										ClsCrossPoints ck = ckk.crslr( ci );
										if( ck.cf > 0 ) {
												// The first crossing seeds p0 while its pp still
												// measures below EPSS; later crossings replace it
												// only under the distance rule.
												if( p0.pp.Distance3D() < ClsCrossPoints.EPSS ) {
														p0.pp.Set( ck.pa );
														p0.GetAngRad( pc );
												}
												double d0 = pc.Distance3D( ck.pa );
												double d1 = pc.Distance3D( p0.pp );
												if( OffR > 0 ) {
														if( d0 > d1 ) {
																p0.pp.Set( ck.pa );
																p0.GetAngRad( pc );
														}
												}
												if( OffR < 0 ) {
														if( d0 < d1 ) {
																p0.pp.Set( ck.pa );
																p0.GetAngRad( pc );
														}
												}
												if( ck.cf > 1 ) {
														d0 = pc.Distance3D( ck.pb );
														d1 = pc.Distance3D( p0.pp );
														if( OffR > 0 ) {
																if( d0 > d1 ) {
																		p0.pp.Set( ck.pb );
																		p0.GetAngRad( pc );
																}
														}
														if( OffR < 0 ) {
																if( d0 < d1 ) {
																		p0.pp.Set( ck.pb );
																		p0.GetAngRad( pc );
																}
														}
												}
										}
								} cs.Add( p0 );
						} return cs;
				}

				/// <summary>
				/// The returned list holds the same entry objects, so their pp values are
				/// overwritten in this list too; each angle is converted from degrees to radians
				/// first.
				/// </summary>
				public ClsCAM GetPosData( ClsXYZ pc )
				{
						ClsCAM cs = new ClsCAM();
						int ca = Count;
						for( int i = 0; i < ca; i++ ) {
								ClsCamData cp = (ClsCamData)this[i];
								ClsXYZ pp = new ClsXYZ();
								pp.Set( pc );
								double ang = cp.Ang * Math.PI / 180;
								cp.pp = pp.polarToRect( cp.Rad, ang );
								cs.Add( cp );
						} return cs;
				}

				//円弧を、分割するためのデータ作成処理
				public ClsFigList GetArcPartsData()
				{
						// Only neighbouring pairs with radii within EPSS give an arc, running from
						// the first angle to the second; other pairs are skipped.
						ClsFigList fs = new ClsFigList();
						ClsXYZ pc = new ClsXYZ();

						int ca = Count;
						for( int i = 1; i < ca; i++ ) {
								ClsCamData ci0 = (ClsCamData)this[i - 1];
								ClsCamData ci1 = (ClsCamData)this[i];
								double dr = Math.Abs( ci1.Rad - ci0.Rad );
								double a0 = ci0.Ang * Math.PI / 180;
								double a1 = ci1.Ang * Math.PI / 180;
								if( dr <= ClsCrossPoints.EPSS ) { // 同じ半径
										ClsArc cs = new ClsArc();
										cs.Set( pc, ci0.Rad, a0, a1 ); // 円弧
										fs.Add( cs );
								}
						} return fs;
				}

				//円弧を分かる為の直線を表します。
				public ClsFigList DisplayLine()
				{
						ClsFigList fs = new ClsFigList();
						ClsXYZ pc = new ClsXYZ();

						ArrayList stf = new ArrayList();
						int ct = Count;
						for( int i = 1; i < ct; i++ ) {
								ClsLine ck = GetLine( pc, i - 1, i );
								if( ck != null ) {
										stf.Add( ck.toString() );
										fs.Add( ck );
								}
						}
						ClsLine cs = GetLine( pc, 0, ct - 1 );
						if( cs != null ) {
								stf.Add( cs.toString() );
								fs.Add( cs );
						} return fs;
				}

				/// <summary>
				/// Null marks radii equal within EPSS, which are left to the arc methods.
				/// </summary>
				private ClsLine GetLine( ClsXYZ pc, int ia, int ib )
				{
						ClsCamData ci0 = (ClsCamData)this[ia];
						ClsCamData ci1 = (ClsCamData)this[ib];
						ClsLine ls = new ClsLine();
						if( Math.Abs( ci0.Rad - ci1.Rad ) < ClsCrossPoints.EPSS ) {
								ls = null;
						} else {
								ClsXYZ p0 = ci0.GetXYZ( pc );
								ClsXYZ p1 = ci1.GetXYZ( pc );
								ls.Set( p0, p1 );
						} return ls;
				}

				//円弧の分かる為の円弧を表します。
				public ClsFigList DisplayArc()
				{
						ClsFigList fs = new ClsFigList();
						ClsXYZ pc = new ClsXYZ();

						int ct = Count;
						for( int i = 0; i < ct; i++ ) {
								ClsFigList fs0 = GetHokan( pc, i );
								if( fs0 != null )
										fs.AddChk( fs0 );
						} return fs;
				}

				/// <summary>
				/// 座標から、円弧の為の線種で出力する。
				/// </summary>
				/// <returns></returns>
				private ClsFigList GetHokan( ClsXYZ cp, int ia )
				{
						// The neighbours wrap around, but the backward wrap adds Count - 1, not
						// Count. With Count 5, ia 0 gives 3, 1 and 2, and ia 4 gives 3, 0 and 1.
						int ca = Count;
						int ib = ia - 1;
						if( ib < 0 )
								ib = ib + ca - 1;
						int ic = ia + 1;
						if( ic > ca - 1 )
								ic = ic - ca;
						int id = ic + 1;
						if( id > ca - 1 )
								id = id - ca;

						ClsCamData cp0 = (ClsCamData)this[ib];
						ClsCamData cp1 = (ClsCamData)this[ia];
						ClsCamData cp2 = (ClsCamData)this[ic];
						ClsCamData cp3 = (ClsCamData)this[id];
						ClsFigList fr = new ClsFigList();
						// An exact radius match with the next entry returns null; otherwise the
						// four positions go to ClsEnkoHokan.
						if( cp1.Rad == cp2.Rad ) {
								fr = null;
						} else {
								ClsXYZ p0 = cp0.GetXYZ( cp );
								ClsXYZ p1 = cp1.GetXYZ( cp );
								ClsXYZ p2 = cp2.GetXYZ( cp );
								ClsXYZ p3 = cp3.GetXYZ( cp );
								ClsEnkoHokan ceh = new ClsEnkoHokan();
								ceh.Set( p0, p1, p2, p3 );
								ClsFigList fs = ceh.EnkoHokan();
								if( fs != null )
										fr.AddChk( fs );
						} return fr;
				}

				//データを確認のために、テキストファイルへ出力。
				public void PutStringData( string flnm )
				{
						ArrayList stf = new ArrayList();
						int ca = Count;
						for( int i = 0; i < ca; i++ ) {
								ClsCamData cp = (ClsCamData)this[i];
								string str = cp.toString();
								stf.Add( str );
						} ClsSystem.PutStringData( flnm, stf );
				}

				public void ReCalcAng()
				{ // 一直線は、その位置のみ変更する。
						int ca = Count;
						// Each test uses the already adjusted previous angle, so 350, 10, 20
						// become 350, 370, 380; an entry gains 360 at most once.
						for( int i = 1; i < ca; i++ ) {
								int i0 = i - 1;
								ClsCamData cp0 = (ClsCamData)this[i0];
								ClsCamData cp1 = (ClsCamData)this[i];
								if( cp0.Ang > cp1.Ang ) {
										cp1.Ang = cp1.Ang + 360;
								}
						}
				}
		}
}
