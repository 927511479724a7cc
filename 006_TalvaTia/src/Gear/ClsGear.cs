/*
 * Builds the 2D outline of an involute spur gear around Cp as a ClsFigList of arcs and lines. The
 * inputs are Module, Hasuu, pressure angle alf in radians, shift adm, bkl and the radii tcr and
 * bcr, which GetTcrBcr can fill. Draw first calls GearSet to derive pcr, bsr, tcs and bcs, then
 * adds, tooth by tooth, a tip arc, two flanks and a root arc, with optional tip rounding and, in
 * mode 2, root fillets. GetPit gives the radial step that the flank builders take.
 */
using System;
using System.Windows.Forms;
using TalvaTia.FigList;
using TalvaTia.Fig;
using TalvaTia.SET;

namespace TalvaTia.Gear
{
	/// <summary>
	/// ClsGear の概要の説明です。
	/// </summary>
	public class ClsGear
	{
		public double Module = 0;
		public int Hasuu = 0;
		public double alf = 0;
		public double tcr = 0;
		public double bcr = 0;
		/// <summary>
		/// This value is subtracted from the half tooth thickness in GetSx before dividing by the
		/// radius, so it acts as a length.
		/// </summary>
		public double bkl = 0;
		public double adm = 0;
		public double pcr = 0;
		public double bsr = 0;
		/// <summary>
		/// These are the half angular tooth thicknesses at tcr and bcr; GearSet sets them and Draw
		/// uses them to place the ends of the tip and root arcs.
		/// </summary>
		public double tcs = 0;
		public double bcs = 0;
		/// <summary>
		/// These are the tip and root fillet radii; a value of 0 leaves the corner sharp.
		/// </summary>
		public double hasakiR = 0;
		public double hasokoR = 0;
		/// <summary>
		/// Sets how many teeth Draw outlines, capped at Hasuu; 0 draws none.
		/// </summary>
		public int DrawHa = 0;

		/// <summary>
		/// Sets the sample count along a flank in DrawInvolLine and serves as the divisor in
		/// GetPit.
		/// </summary>
		private int bunk = 7;


		public  ClsXYZ Cp = new ClsXYZ();

		public ClsGear()
		{

		}
		public void Init()
		{
			Module = 0;
			Hasuu = 0;
			alf = 0;
			tcr = 0;
			bcr = 0;
			bkl = 0;
			adm = 0;
			pcr = 0;
			bsr = 0;
			tcs = 0;
			bcs = 0;
			DrawHa = Hasuu;
			hasakiR = 0;

		}
		/// <summary>
		/// 歯幅角度計算を行います．
		/// </summary>
		private double GetHaatu(double ss,double rr ,double aa,double ax,double rx)
		{
			double haa = GetInvol(aa);
			double hax = GetInvol(ax);
			// Uses the involute thickness relation: the half angle at the reference circle plus
			// inv(aa) minus inv(ax) gives the half angle at rx, and multiplying by 2rx gives the
			// arc thickness there.
			double haatu = 0.5 * ss / rr + haa - hax;
			return(haatu * rx * 2);
		}
		/// <summary>
		/// インボリュート角度を求めます．
		/// </summary>
		private double GetInvol(double aa)
		{
			double cosAA = Math.Cos(aa);
			double sinAA = Math.Sin(aa);
			sinAA = sinAA / cosAA;
			return(sinAA - aa);
		}
		/// <summary>
		/// 基準円位置でのインボリュート角度のRxを求めます．
		/// </summary>
		private double RxAx(double rr,double aa,double rx)
		{
			// Takes base radius x = rr·cos(aa); the point (x, sqrt(rx²−x²)) has the pressure angle
			// at rx as its angle, returned through aTan3. An rx below x would give NaN.
			double cosAA = Math.Cos(aa);
			double x = rr * cosAA;
			double y = Math.Sqrt(rx * rx - x * x);

			ClsXYZ r90 = new ClsXYZ(x,y,0);
			x = r90.aTan3();
			return(x);
		}
		/// <summary>
		/// 歯筋位置の歯幅角度計算を行います．
		/// </summary>
		/// <param name="rr">注目する円半径</param>
		/// <param name="bsr">インボルート開始円半径</param>
		/// <param name="pcr">インボルート形成起点円半径</param>
		/// <param name="alf">円半径での圧力角</param>
		/// <param name="ss">歯幅角度</param>
		/// <param name="bkl">バックラッシュ角度</param>
		private double GetSx(double rr,double bsr ,double pcr,double alf,double ss , double bkl)
		{
			// The involute does not exist inside the base circle, so the angle at bsr is reused
			// and the flank below it runs radially.
			if(rr < bsr)
				rr = bsr;
			double ax = RxAx(pcr , alf, rr);
			// At rr = pcr, ax equals alf and the involute terms cancel: Module 2, Hasuu 20 and adm
			// 0 give ss = π, pcr = 20 and sx = π/40 ≈ 0.0785 rad, a quarter of the tooth pitch.
			double haatu = GetHaatu(ss , pcr,alf , ax , rr) * 0.5;
			if(bkl != 0)
			{
				haatu -= bkl;
			}
			double sx = haatu / rr;
			return(sx);
		}
		/// <summary>
		/// インボリュート曲線を描画します．
		/// </summary>
		/// <param name="pm">+ or -</param>
		/// <param name="th">回転角度</param>
		/// <param name="ss">歯幅角度</param>
		/// <param name="pit">分割サイズ</param>
		private ClsFigList DrawInvolArc(int pm,double th,double ss,double pit)
		{
			ClsFigList fl = new ClsFigList();
			ClsXYZ [] xy = new ClsXYZ[3];
			// Radii step inward from tcr by pit. The first arc, from tcr to tcr−2·pit, matches the
			// one GetInvolArc returns; only the next two arcs, which share end points, go into the
			// list.
			double rx = tcr;
			double ax = 0;

			for(int ii = 0 ; ii < 3 ; ii++)
			{
				ax = GetSx(rx , bsr , pcr , alf , ss , bkl) * pm + th;
				xy[ii] = new ClsXYZ(Cp.polarToRect(rx, ax));
				rx -= pit;
			}
			ClsArc arc;
			arc  =new ClsArc();

			arc.Arc3p(xy[0],xy[1],xy[2]);
			for(int ij = 0 ; ij < 2 ; ij++)
			{
				xy[0] = new ClsXYZ(xy[2]);
				for(int ii = 1 ; ii < 3 ; ii++)
				{
					ax = GetSx(rx , bsr , pcr , alf , ss , bkl) * pm + th;
					xy[ii] = new ClsXYZ(Cp.polarToRect(rx, ax));
					rx -= pit;
				}
				ClsArc arcL =new ClsArc();
				arcL.Arc3p(xy[0],xy[1],xy[2]);
				fl.Add(arcL);
			}
			// The last arc ends at tcr−6·pit, which equals bsr when GetPit used (tcr−bsr)/6; this
			// line closes the flank down to bcr.
			ax = GetSx(bcr , bsr , pcr , alf , ss , bkl) * pm + th;
			ClsXYZ p0 = new ClsXYZ(Cp.polarToRect(bcr , ax));
			ClsXYZ p1 = new ClsXYZ(xy[2]);
			ClsLine ln = new ClsLine(p0 , p1);
			fl.Add(ln);
			return(fl);
		}
		/// <summary>
		/// インボリュート曲線を描画します．
		/// </summary>
		/// <param name="pm">+ or -</param>
		/// <param name="th">回転角度</param>
		/// <param name="ss">歯幅角度</param>
		/// <param name="pit">分割サイズ</param>
		private ClsArc GetInvolArc(int pm,double th,double ss,double pit)
		{
			ClsXYZ [] xy = new ClsXYZ[3];
			double rx = tcr;
			double ax = 0;

			for(int ii = 0 ; ii < 3 ; ii++)
			{
				ax = GetSx(rx , bsr , pcr , alf , ss , bkl) * pm + th;
				xy[ii] = new ClsXYZ(Cp.polarToRect(rx, ax));
				rx -= pit;
			}
			ClsArc arc;
			arc  =new ClsArc();

			arc.Arc3p(xy[0],xy[1],xy[2]);
			return(arc);
		}
		/// <summary>
		/// インボリュート曲線を描画します．
		/// </summary>
		/// <param name="pm">+ or -</param>
		/// <param name="th">回転角度</param>
		/// <param name="ss">歯幅角度</param>
		/// <param name="pit">分割サイズ</param>
		private ClsFigList DrawInvolLine(int pm,double th,double ss,double pit)
		{
			ClsFigList fl = new ClsFigList();
			ClsXYZ p0 = new ClsXYZ();
			ClsXYZ p1 = new ClsXYZ();
			double ax = 0;
			double rx = tcr;
			// The bunk samples taken inward from tcr give bunk−1 chords, and a final chord then
			// reaches bcr.
			for(int ii = 0 ; ii < bunk ; ii++)
			{
				ax = GetSx(rx , bsr , pcr , alf , ss , bkl) * pm + th;
				p1 = Cp.polarToRect(rx , ax);
				if(ii > 0)
				{
					ClsLine line = new ClsLine(p0 , p1);
					fl.Add(line);
				}
				p0 = new ClsXYZ(p1);
				rx -= pit;
			}
			ax = GetSx(bcr , bsr , pcr , alf , ss , bkl) * pm + th;
			p1 = Cp.polarToRect(bcr , ax);
			ClsLine ln = new ClsLine(p0 , p1);
			fl.Add(ln);
			return(fl);
		}
		/// <summary>
		/// 歯車の図形を生成します．
		/// </summary>
		public ClsFigList Draw(int mod , double pit)
		{
			ClsFigList fl = new ClsFigList();
			// The first tooth is centred at angle π/2; unitTha is one tooth pitch, e.g. 2π/20 ≈
			// 0.314 rad.
			double tha = Math.PI /2;
			double unitTha = 2 * Math.PI / Hasuu;
			//インボリュート曲線の開始円と半径方向の歯厚を求めます．
			double ss = GetTenniKeisuHaatu();
			//インボリュート曲線のパラメータを設定します．
			GearSet();
			//基準円を描画します．
			ClsXYZ p0 = new ClsXYZ(Cp);
			p0.x= Cp.x + pcr;
			ClsXYZ p1 = new ClsXYZ(p0);
			ClsArc arc = new ClsArc();
			arc.Em.LineType = 3;
			arc.Em.FigColor = ClsColor.LColor_YELLOW;
			arc.Set(Cp , pcr);
			fl.Add(arc);

			//歯形を描画します．
			if(mod == 0)
			{
				//歯車を単円で描きます．
				ClsArc arcS = new ClsArc(Cp , tcr);
				ClsArc arcB = new ClsArc(Cp , bcr);

				fl.Add(arcS);
				fl.Add(arcB);
			}
			else
			{
				// Any non-zero mod outlines the teeth: mod 2 uses arc flanks and root fillets, and
				// other values use chord flanks.
				if(DrawHa > Hasuu)
					DrawHa = Hasuu;
				for(int ii = 0 ; ii < DrawHa ; ii++)
				{
					//歯先を描画します
					ClsArc arcT = new ClsArc();
					// The tip arc spans tha ± tcs, symmetric about the tooth centre line.
					p0 = Cp.polarToRect(tcr ,tha - tcs);
					p1 = Cp.polarToRect(tcr , tha + tcs);
					arcT.Set(Cp , tcr , p0 , p1);

					//インボリュート曲線を求めます．
					ClsArc leftArc = new ClsArc();
					// pm −1 and +1 mirror the flank about tha; the rounding below joins leftArc's
					// end to the tip start and rightArc's start to the tip end.
					leftArc = GetInvolArc(-1 , tha , ss , pit);

					ClsArc rightArc = new ClsArc();
					rightArc = GetInvolArc(1 , tha , ss , pit);


					if(hasakiR > 0)
					{
						// Shrinking the tip and flank radii by hasakiR gives curves whose crossing
						// is the centre of the rounding arc; the tip and the flank are then cut
						// back to where that arc meets them.
						ClsArc ha_arcT = new ClsArc();
						ha_arcT.Set(arcT);
						ha_arcT.rr -= hasakiR;
						ClsArc ha_leftArc = new ClsArc();
						ha_leftArc.Set(leftArc);
						ha_leftArc.rr -= hasakiR;
						ClsArc ha_rightArc = new ClsArc();
						ha_rightArc.Set(rightArc);
						ha_rightArc.rr -= hasakiR;

						ClsXYZ pk = ha_arcT.CrsRRNearPoint(ha_leftArc , arcT.Sp);
						ClsArc rr1 = new ClsArc(pk , hasakiR);
						ClsXYZ pv = rr1.CrsRRNearPoint(arcT , arcT.Sp);
						rr1.Ep.Set(pv);
						arcT.Sp.Set(pv);
						pk = rr1.CrsRRNearPoint(leftArc , leftArc.Ep);
						rr1.Sp.Set(pk);
						leftArc.Ep.Set(pk);

						pk = ha_arcT.CrsRRNearPoint(ha_rightArc , arcT.Ep);
						ClsArc rr2 = new ClsArc(pk , hasakiR);
						pv = rr2.CrsRRNearPoint(arcT , arcT.Ep);
						rr2.Sp.Set(pv);
						arcT.Ep.Set(pv);
						pk = rr2.CrsRRNearPoint(rightArc , rightArc.Sp);
						rr2.Ep.Set(pk);
						rightArc.Sp.Set(pk);
						if(!rr1.IsCircle())
							fl.Add(rr1);
						if(!rr2.IsCircle())
							fl.Add(rr2);
					}

					if(!arcT.IsCircle())
						fl.Add(arcT);
					if(!leftArc.IsCircle())
						fl.Add(leftArc);
					if(!rightArc.IsCircle())
						fl.Add(rightArc);

					//歯底を描画します
					ClsArc arcR = new ClsArc();
					// The root arc runs from the previous tooth's right flank at tha − unitTha +
					// bcs to this tooth's left flank at tha − bcs.
					p0 = Cp.polarToRect(bcr , tha - unitTha + bcs);
					p1 = Cp.polarToRect(bcr , tha  - bcs);
					arcR.Set(Cp , bcr , p0 , p1);

					object oL = new object();
					object oR = new object();
					ClsFigList fg = new ClsFigList();
					if(mod == 2)
					{
						fg = DrawInvolArc(-1 , tha , ss , pit);
						if(hasokoR > 0)
						{
							// The last item from DrawInvolArc is the line to bcr. When that line
							// is no longer than hasokoR, the arc before it is removed too, and oL
							// holds that arc instead.
							oL = fg.RemoveLast();
							ClsLine lnR = (ClsLine)oL;
							if(lnR.Length() <= hasokoR)
							{
								oL = fg.RemoveLast();
							}
						}
						if(fg != null)
							fl.AddChk(fg);
						fg = DrawInvolArc(1 , tha , ss , pit);
						if(hasokoR > 0)
						{
							oR = fg.RemoveLast();
							ClsLine lnR = (ClsLine)oR;
							if(lnR.Length() <= hasokoR)
							{
								oR = fg.RemoveLast();
							}
						}
						if(fg != null)
							fl.AddChk(fg);
						if(hasokoR > 0)
						{
							double inangL = 0;
							if(oL.GetType().ToString() == ClsFigType.strClsLine)
							{
								ClsLine ln1 = (ClsLine)oL;
								if(ln1.Length() > hasokoR)
								{
									// Offsetting the line and the root arc by hasokoR toward a
									// point near the root arc's end and intersecting them gives
									// the fillet centre; the line start and the root arc end then
									// move to the fillet's ends.
									ClsArc cc = new ClsArc();
									cc.Set(arcR);
									ClsXYZ cp = arcR.GetOffsetEp(hasokoR);
									ClsLine ln2 = ln1.offSet(hasokoR , cp);
									ClsArc cc2 = arcR.offSet(hasokoR , cp);
									cp = ln2.crslr(cc2 , cp);
									ClsArc rr1 = new ClsArc(cp , hasokoR);

									ClsXYZ ps = rr1.crsrl(ln1 , arcR.Ep);
									rr1.Sp.Set(ps);
									ClsXYZ ep = rr1.CrsRRNearPoint(arcR , arcR.Ep);
									rr1.Ep.Set(ep);
									ln1.Sp.Set(ps);
									arcR.Ep.Set(ep);
									fl.Add(ln1);
									// inangL is the span getAngle reports between the new and old
									// root-arc ends, and the right side reuses it; it stays 0 when
									// the left side took the arc branch.
									ClsXYZ cx = cc.getAngle(arcR.Ep , cc.Ep);
									inangL = cx.y - cx.x;
									fl.Add(rr1);
								}
							}
							else if(oL.GetType().ToString() == ClsFigType.strClsArc)
							{
								ClsArc ac = (ClsArc)oL;
								ClsArc CurrntArc = new ClsArc();
								CurrntArc.Set(arcR);
								ClsCrossPoints cross = ac.GetCrsRROnLine(CurrntArc , hasokoR);
								if(cross.cf == 1)
								{
									ClsArc rr1 = new ClsArc(cross.pa , hasokoR);
									cross = rr1.GetCrsRROnLine(ac);
									rr1.Sp.Set(cross.pa);
									rr1.Ep.Set(cross.pa);
									ac.Sp.Set(cross.pa);

									cross = rr1.GetCrsRROnLine(CurrntArc);
									rr1.Ep.Set(cross.pa);
									arcR.Ep.Set(cross.pa);
									CurrntArc.Ep.Set(cross.pa);
									fl.Add(rr1);
									fl.Add(ac);
								}
							}
							if(oR.GetType().ToString() == ClsFigType.strClsLine)
							{
								ClsLine ln1 = (ClsLine)oR;
								if(ln1.Length() > hasokoR)
								{
									// The right fillet is placed without intersecting: its centre
									// sits hasokoR outside the root circle at the line start's
									// angle plus inangL, and the root arc start shifts by the same
									// inangL.
									double barofs = arcR.Cp.aTan3(ln1.Sp);
									ClsXYZ ps = arcR.Cp.polarToRect(arcR.rr , barofs + inangL);
									ClsXYZ cp = arcR.Cp.polarToRect(arcR.rr + hasokoR , barofs + inangL);
									ClsArc rr1 = new ClsArc(cp , hasokoR);

									ClsXYZ ep = ln1.crslr(rr1 , ln1.Sp);
									ln1.Sp.Set(ep);
									fl.Add(ln1);
									rr1.Sp.Set(ps);
									rr1.Ep.Set(ep);
									fl.Add(rr1);

									barofs = arcR.getAngleSp();
									ClsXYZ sp = arcR.Cp.polarToRect(arcR.rr , barofs + inangL);
									arcR.Sp.Set(sp);
								}
							}
							else if(oR.GetType().ToString() == ClsFigType.strClsArc)
							{
								ClsArc ac = (ClsArc)oR;
								ClsArc CurrntArc = new ClsArc(arcR.Cp , arcR.rr);
								ClsCrossPoints cross = ac.GetCrsRROnLine(CurrntArc , hasokoR);
								if(cross.cf == 1)
								{
									ClsArc rr1 = new ClsArc(cross.pa , hasokoR);
									cross = rr1.GetCrsRROnLine(ac);
									rr1.Sp.Set(cross.pa);
									rr1.Ep.Set(cross.pa);
									ac.Ep.Set(cross.pa);

									cross = rr1.GetCrsRROnLine(CurrntArc);
									rr1.Sp.Set(cross.pa);
									double tht = arcR.Cp.aTan3(rr1.Sp);
									// The fillet lies on this tooth's right flank while the root
									// arc starts at the previous tooth's flank, so its angle is
									// moved back one pitch, 2π/Hasuu.
									ClsXYZ sp = arcR.Cp.polarToRect(arcR.rr , tht - Math.PI * 2 / Hasuu);
									arcR.Sp.Set(sp);
									fl.Add(rr1);
									fl.Add(ac);
								}
							}

						}
					}
					else
					{
						fg = DrawInvolLine(-1 , tha , ss , pit);
						if(fg != null)
							fl.AddChk(fg);
						fg = DrawInvolLine(1 , tha , ss , pit);
						if(fg != null)
							fl.AddChk(fg);
					}

					if(!arcR.IsCircle())
						fl.Add(arcR);
					//push this gear teeth to next teeth
					tha += unitTha;
				}
			}
			return(fl);
		}
		/// <summary>
		/// モジュール，歯数，圧力角から各値を求めます．
		/// </summary>
		public void GearSet()
		{
			//基準半径
			pcr = Module * Hasuu * 0.5;
			//インボルート曲線始点半径
			bsr = pcr * Math.Cos(alf);
			//歯幅角度
			double ss = GetTenniKeisuHaatu();
			//当り歯幅角度
			tcs = GetSx(tcr , bsr , pcr , alf , ss , bkl);
			bcs = GetSx(bcr , bsr , pcr , alf , ss , bkl);
		}
		public double GetPit()
		{
			// Module 2, Hasuu 20 and alf 20° give tcr 22, bsr ≈ 18.79 and bcr 17.5, so pit ≈ 0.534
			// and six steps land on bsr; when bsr < bcr, seven steps of (tcr − bcr)/7 land on bcr.
			double pit = (tcr - bsr) / (bunk - 1); 
			if(bsr < bcr)
			{
				pit = (tcr - bcr) / bunk;
			}
			return(pit);
		}
		/// <summary>
		/// 転位係数から歯幅角度を求めます．
		/// </summary>
		public double GetTenniKeisuHaatu()
		{
			// Computes the shifted thickness πm/2 + 2·adm·m·tan(alf): Module 2, adm 0.5 and alf
			// 20° give π + 0.728 ≈ 3.870.
			double ss = Math.PI * Module * 0.5;
			ss += 2 * adm * Module * Math.Sin(alf) / Math.Cos(alf);
			return(ss);
		}
		/// <summary>
		/// モジュール，歯数から当り円，歯底円半径を求めます．
		/// </summary>
		public void GetTcrBcr()
		{
			// The tip radius is pcr + Module and the root radius is pcr − 1.25·Module, e.g. Module
			// 2 and Hasuu 20 give 22 and 17.5.
			double rr = 0.5 * (Module * Hasuu);
			tcr = rr + Module ;
			bcr = rr - 1.25 * Module;
		}
		/// <summary>
		/// インボリュート関数値を求めます．
		/// </summary>
		public double Invol(double xx)
		{
			double yy = Math.Tan(xx) - xx;
			return(yy);
		}
		/// <summary>
		/// インボリュート関数から角度を求めます．
		/// </summary>
		public double GetInvVal(double xx)
		{
			// Bisects over (−π/2, π/2), where tan(x) − x keeps rising, so the half that holds the
			// sign change can be kept each pass.
			double mitu = -Math.PI/2;
			double max  = Math.PI/2;
			double sita = (mitu + max) / 2;
			double tenob = mitu;
			int Swh = 2;
			while(Swh != 0)
			{
				sita = (mitu + max) / 2;
				Swh = InvValSub(mitu , sita , max , xx);
				if(Swh == -1)
					max = sita;
				if(Swh == 1)
					mitu = sita;
				// The loop stops once the midpoint no longer changes; when InvValSub returns 2 the
				// bounds stay put, so the midpoint repeats and the loop ends too.
				if(sita == tenob)
				{
					break;
				}
				tenob = sita;
			}
			return(sita);
		}
		/// <summary>
		/// ２分割計算を実行する場所を判定します．
		/// </summary>
		private int InvValSub(double stAng , double th , double edAng , double xx)
		{
			// Returns 0 on an exact hit, −1 for a sign change in the lower half, 1 in the upper
			// half and 2 otherwise.
			double st1 = xx - Invol(stAng);
			double st2 = xx - Invol(th);
			double st3 = xx - Invol(edAng);
			if(st2 == 0)
				return(0);
			if(st1 * st2 < 0)
				return(-1);
			if(st2 * st3 < 0)
				return(1);
			return(2);
		}

		public double GetPfai(int SwIO , int zz , double mm , double alf , double dm , double dp)
		{
			double dc = dm;
			if(SwIO == 1)
			{
				dc = dm + dp;
			}
			else
			{
				dc = dm - dp;
			}
			double rr = zz * mm * Math.Cos(alf);
			double cs = rr / dc;
			// For an odd zz the cosine is scaled by cos(π/(2·zz)); a ratio above 1 makes Acos
			// return NaN.
			if((zz & 0x01) == 0x01) cs *= Math.Cos(Math.PI / 2 / zz);
			double th = Math.Acos(cs);
			return(th);
		}
	}
}
