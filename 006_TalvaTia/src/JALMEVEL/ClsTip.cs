/*
 * Builds the 2D outline of one cutting tip around the origin: a rectangle of width TipT and height
 * TipL hanging from TipLeftTop, plus the arcs and lines of its bottom relief. Callers size it with
 * SetTip and place its corner with GetLeftTop. They then fill the geometry either with SetSArcDt
 * followed by the five-argument SetSeLine, or in one pass with MakeFig. The three-argument
 * SetSeLine reuses the directions of the existing Se2Line and Se3Line, Move returns a translated
 * copy, and Draw gathers everything into one figure list.
 */
using System;
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.JALMEVEL
{
    /// <summary>
    /// 刃物
    /// </summary>
    public class ClsTip
    {
        /// <summary>
        /// ラジアン変換用
        /// </summary>
        private double rad = Math.PI / 180;                 // ラジアン変換用

        /// <summary>
        /// 基本点
        /// </summary>
        private ClsXYZ BaseP = new ClsXYZ(0, 0, 0);
        /// <summary>
        /// クリアランス
        /// </summary>
        public double Clearace = 0.35;                          // クリアランス
        /// <summary>
        /// 刃の長さ
        /// </summary>
        public double TipT = 0;                             // 刃の長さ
        /// <summary>
        /// 刃のL
        /// </summary>
        public double TipL = 0;                             // 刃のL
        /// <summary>
        /// 刃物左上
        /// </summary>
        public ClsXYZ TipLeftTop = new ClsXYZ();                // 刃物左上
        /// <summary>
        /// 下向点
        /// </summary>
        public ClsXYZ TipUnderPt = new ClsXYZ();                // 下向点
        /// <summary>
        /// 刃物圧られ円
        /// </summary>
        public ClsArc BArcDt = new ClsArc();                    // 刃物圧られ円
        /// <summary>
        /// 刃底この逃げ円
        /// </summary>
        public ClsArc SArcDt = new ClsArc();                    // 刃底この逃げ円
        /// <summary>
        /// 刃底の逃げ線
        /// </summary>
        public ClsLine Se2Line = new ClsLine();                 // 刃底の逃げ線
        /// <summary>
        /// 底切り刃裏逃げ
        /// </summary>
        public ClsLine Se3Line = new ClsLine();                 // 底切り刃裏逃げ
        /// <summary>
        /// 切刃線
        /// </summary>
        public ClsLine TipLine = new ClsLine();                 // 切刃線

        /// <summary>
        /// 設定
        /// </summary>
        public void SetTip( double LeadAng , double tipt , double tipl )
        {
            // The clearance is added before scaling by 1/cos(lead angle); for example tipt=2 gives
            // 2.35, which stays 2.35 at 0° and becomes 4.7 at 60°.
            double clr = tipt + Clearace;

            TipT = clr / Math.Cos(LeadAng * rad);
            TipL = tipl;
        }

        /// <summary>
        /// 設定
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsTip obj)
        {
            Clearace = obj.Clearace;                          // クリアランス
            TipT = obj.TipT;                             // 刃の長さ
            TipL = obj.TipL;                             // 刃のL
            TipLeftTop.Set(obj.TipLeftTop);                // 刃物左上
            TipUnderPt.Set(obj.TipUnderPt);                // 下向点
            BArcDt.Set(obj.BArcDt);                    // 刃物圧られ円
            SArcDt.Set(obj.SArcDt);                    // 刃底この逃げ円
            Se2Line.Set(obj.Se2Line);                 // 刃底の逃げ線
            Se3Line.Set(obj.Se3Line);                 // 底切り刃裏逃げ
            TipLine.Set(obj.TipLine);                 // 切刃線
        }

        /// <summary>
        /// 移動
        /// </summary>
        public ClsTip Move( ClsXYZ mv )
        {
            ClsTip obj = new ClsTip();
            // Set fills the new tip from this one. Each point, arc and line is then replaced by
            // its result under the same parallel-move affine.
            obj.Set(this);

            ClsAffine af = new ClsAffine();
            af.Init();
            af.SetPararell(mv);

            obj.TipLeftTop = af.Cvt(obj.TipLeftTop);                // 刃物左上
            obj.TipUnderPt = af.Cvt(obj.TipUnderPt);                // 下向点
            obj.BArcDt = obj.BArcDt.Affine(af);                    // 刃物圧られ円
            obj.SArcDt = obj.SArcDt.Affine(af);                    // 刃底この逃げ円
            obj.Se2Line = obj.Se2Line.Affine(af);                 // 刃底の逃げ線
            obj.Se3Line = obj.Se3Line.Affine(af);                 // 底切り刃裏逃げ
            obj.TipLine = obj.TipLine.Affine(af);                 // 切刃線

            return obj;
        }

        /// <summary>
        /// 刃底切り逃げ角と刃底の裏逃げの線分の複写
        /// </summary>
        /// <param name="obj"></param>
        public void CopySeLine( ClsTip obj)
        {
            Se2Line.Set(obj.Se2Line);                 // 刃底の逃げ線
            Se3Line.Set(obj.Se3Line);                 // 底切り刃裏逃げ
        }

        /// <summary>
        /// 刃底切り逃げ角と刃底の裏逃げの線分の再設定
        /// </summary>
        public void SetSeLine( int Hno , double Se4 , double Rr)
        {
            // Only the directions of the current lines are kept, so this overload needs an earlier
            // five-argument SetSeLine or MakeFig to have set them.
            ClsXYZ sp1 = Se2Line.GetVector(); 
            ClsXYZ sp2 = Se3Line.GetVector(); 
            double xl = TipLeftTop.x + TipT + Se4;
            double yh = CrsLY(Rr - 2, xl);

            ClsXYZ sp3 = new ClsXYZ( xl , yh , 0);
            ClsXYZ sp4 = sp3.Vector( sp1, 50);
            Se2Line.Set(sp3, sp4);

            ClsXYZ sp5 = new ClsXYZ(SArcDt.Sp);

            // 双位置を回転させる
            double opn = (2 * Math.PI) / Hno;
            ClsAffine af = new ClsAffine();
            af.Init();
            af.SetRotateZ(-opn);

            // Rotating SArcDt's start by -2π/Hno about the origin gives the matching point one
            // division away when the circle is split into Hno equal parts, for example 60° for
            // Hno=6.
            sp5 = af.Cvt(sp5 );

            ClsXYZ sp6 = sp5.Vector(sp2, 50);
            Se3Line.Set(sp6, sp5);

            // Both lines are trimmed to their intersection: Se2Line ends at the crossing point and
            // Se3Line starts there.
            ClsCrossPoints cp = Se2Line.crsll(Se3Line);
            Se2Line.Ep.Set( cp.pa );
            Se3Line.Sp.Set( cp.pa );


            // 刃底底辺
            ClsXYZ sp = new ClsXYZ( TipLeftTop );
            sp.x += TipT;
            sp.y = CrsLY(Rr - 2, sp.x);
            BArcDt.Set( BaseP , Rr-2, Se2Line.Sp, sp);
        }

        /// <summary>
        /// 刃物左上
        /// </summary>
        public ClsXYZ GetLeftTop(int InOut, double OutR, double InnR, double Ang)
        {
            ClsXYZ sp = new ClsXYZ();
            // Ang is measured from the y axis, so (90-Ang) degrees, converted to radians, is
            // passed as the polar angle.
            double angm = ((90 - Ang) * rad);

            // 外径交点(基本座標)
            sp = BaseP.polarToRect(OutR, angm);
            // For InOut 1 the x comes from the inner-radius point at the same angle, and y is
            // lifted onto the outer circle, so the corner still lies on the outer radius.
            if (InOut == 1)
            {
                ClsArc ar = new ClsArc();
                ar.Set( BaseP ,InnR );

                sp = BaseP.polarToRect(InnR, angm);
                sp.y = CrsLY(OutR, sp.x);
            }

            TipLeftTop.Set(sp);
            return sp;
        }

        /// <summary>
        /// 刃底この逃げ円の設定
        /// </summary>
        public void SetSArcDt( double FrnR, double sArcR ,double LeadAng)
        {

            // 刃底この逃げ円
            double lc = 2 / Math.Cos(LeadAng * rad);

            // sp is the tip's bottom-right corner moved left by 2/cos(LeadAng). The arc centre
            // sits sArcR further left, so sp1, at the centre's height, is the arc's rightmost
            // point, and TipLine runs vertically from sp to it.
            ClsXYZ sp =new ClsXYZ( TipLeftTop.x + TipT - lc , TipLeftTop.y - TipL, 0);
            ClsXYZ pc = GetCenterHtr( FrnR, sArcR , sp.x - sArcR);
            ClsXYZ sp1 = new ClsXYZ(sp.x, pc.y, 0);
            // The arc starts where it meets a circle of radius FrnR+0.3, taking the upper of the
            // two crossings.
            ClsXYZ sp2 = GetHtrStp(FrnR + 0.3, pc, sArcR);

            TipLine.Set(sp , sp1);
            SArcDt.Set(pc, sArcR, sp2, sp1);

        }

        /// <summary>
        /// 刃底切り逃げ角と刃底の裏逃げの線分の設定
        /// </summary>
        public void SetSeLine(int Hno , double RR , double Se1, double Se2, double Se3)
        {
            // 刃底切り逃げ角
            // 円と円リード角との交点

            ClsXYZ sp1 = GetSe1p( RR - 2, TipLeftTop.x + TipT + Se1);
            // Se3 is used as an absolute y coordinate, while Se2 is an x offset from the point on
            // the RR-2 circle.
            ClsXYZ sp2 = new ClsXYZ(sp1.x+ Se2, Se3, 0);
            Se2Line.Set( sp1 ,sp2);

            // 底切り刃裏逃
            double opn = (2 * Math.PI) / Hno;
            ClsAffine af = new ClsAffine();
            af.Init();
            af.SetRotateZ( - opn);
            ClsXYZ sp4 = af.Cvt(SArcDt.Sp);   // 裏逃げ

            Se3Line.Set( sp2 , sp4 );

            ClsXYZ sp = new ClsXYZ( TipLeftTop.x + TipT , 0 ,0);
            double yh = CrsLY( RR -2, sp.x);
            sp.y = yh;

            BArcDt.Set( BaseP, RR - 2, sp1, sp);
        }

        /// <summary>
        /// 図面を作る
        /// </summary>
        public void MakeFig(int Hno , double RR , double FrnR, double sArcR, double Se1, double Se2 , double Se3 , double LeadAng)
        {
            // 刃底この逃げ円
            double lc = 2 / Math.Cos(LeadAng * rad);

            // Same construction as SetSArcDt followed by the five-argument SetSeLine, but built
            // from local points, so it needs only TipLeftTop, TipT and TipL to be set beforehand.
            ClsXYZ sp = new ClsXYZ(TipLeftTop.x + TipT - lc, TipLeftTop.y - TipL, 0);
            ClsXYZ pc = GetCenterHtr(FrnR, sArcR, sp.x - sArcR);
            ClsXYZ sp1 = new ClsXYZ(sp.x, pc.y, 0);

            // 刃底切り逃げ角
            // 円と円リード角との交点
            ClsXYZ sp2 = GetSe1p( RR - 2 , TipLeftTop.x + TipT + Se1);
            ClsXYZ sp3 = new ClsXYZ(sp2.x + Se2, Se3, 0);
            ClsXYZ sp4 = GetHtrStp(FrnR +0.3 , pc, sArcR);

            TipLine.Set(sp, sp1);
            Se2Line.Set(sp2,sp3);

            // 底切り刃裏逃
            double opn = (2 * Math.PI) / Hno;
            ClsAffine af = new ClsAffine();
            af.Init();
            af.SetRotateZ( - opn);
            ClsXYZ sp6 = af.Cvt(sp4);   // 裏逃げ

            Se3Line.Set( sp3 , sp6 );

            SArcDt.Set(pc, sArcR, sp4, sp1);

            // 刃底底辺
            ClsXYZ sp7 = new ClsXYZ( TipLeftTop.x + TipT , 0 ,0);
            double yh = CrsLY( RR -2, sp7.x);
            sp7.y = yh;

            BArcDt.Set( BaseP, RR - 2, sp2, sp7);
        }

        /// <summary>
        /// Intersects the circle of radius Fr at the origin with the circle of radius hr at pc and
        /// returns the crossing with the larger y.
        /// </summary>
        public ClsXYZ GetHtrStp(double Fr, ClsXYZ pc, double hr)
        {
            ClsXYZ bp = new ClsXYZ( 0, 0, 0 );
            ClsArc a1 = new ClsArc( bp , Fr );
            ClsArc a2 = new ClsArc( pc , hr );

            ClsCrossPoints cp = a1.crsrr(a2);
            ClsXYZ pa = cp.pa;
            if (pa.y < cp.pb.y ) pa = cp.pb;
            return pa;
        }

        /// <summary>
        /// Returns the point on the upper half of the origin-centred circle of radius Fr at x=xl;
        /// for example Fr=10 and xl=6 give (6, 8).
        /// </summary>
        public ClsXYZ GetSe1p(double Fr,double xl )
        {
            double yh = Math.Sqrt((Fr - xl) * (Fr + xl));
            ClsXYZ mm = new ClsXYZ(xl ,yh ,0 );
            return mm;
        }

        /// <summary>
        /// Places the centre of a circle of radius Hr that touches the origin circle of radius Fr
        /// from outside, at x=xx on the upper side; for example Fr=3, Hr=2 and xx=3 give (3, 4).
        /// </summary>
        public ClsXYZ GetCenterHtr(double Fr, double Hr, double xx)
        {
            double sp = Fr + Hr;
            double yy = Math.Sqrt((sp - xx) * ( sp + xx) );
            ClsXYZ cp = new ClsXYZ(xx, yy, 0 );

            return cp;
        }

        /// <summary>
        /// Gives the height of the upper half of an origin-centred circle at xx as sqrt(rr²-xx²);
        /// when |xx| exceeds rr, Math.Sqrt returns NaN.
        /// </summary>
        public double CrsLY(double rr,double xx )
        {
            double yy = Math.Sqrt((rr - xx) * (rr + xx));
            return yy;
        }

        /// <summary>
        /// 刃物線の生成
        /// </summary>
        public ClsFigList DrawTip()           // ツール線描画
        {
            ClsFigList flst = new ClsFigList();

            // The corners run from the top-left, right by TipT, then down by TipL, then back left,
            // and the last line closes the shape at the start.
            ClsXYZ sa = new ClsXYZ( TipLeftTop);
            ClsXYZ sb = new ClsXYZ(sa);
            sb.x += TipT;

            ClsXYZ sc = new ClsXYZ(sb);
            sc.y -= TipL;

            ClsXYZ sd = new ClsXYZ(sc);
            sd.x -= TipT;

            ClsLine ln1 = new ClsLine( sa , sb );
            flst.Add(ln1);

            ClsLine ln2 = new ClsLine(sb , sc);
            flst.Add(ln2);

            ClsLine ln3 = new ClsLine(sc , sd);
            flst.Add(ln3);

            ClsLine ln4 = new ClsLine(sd , sa);
            flst.Add(ln4);


            return flst;
        }

        /// <summary>
        /// 刃物線
        /// </summary>
        public ClsFigList Draw()           // ツール線描画
        {
            // The arcs and lines are added as they currently stand, so the setup methods must have
            // run first.
            ClsFigList flst =  DrawTip();
            flst.Add(BArcDt);
            flst.Add(TipLine);
            flst.Add(SArcDt);
            flst.Add(Se2Line);
            flst.Add(Se3Line);

            return flst;
        }

        public double GetSe2Angle()
        {
            ClsXYZ sp = new ClsXYZ(0, 0, 0);
            ClsXYZ ep = new ClsXYZ(0, 100, 0);
            ClsLine ln = new ClsLine( sp ,ep );

            double ang = 0;
            // The angle is taken against a vertical reference line along +y and converted from
            // radians to degrees.
            ang = Se2Line.Angle(ln);
            ang *= 180 / Math.PI;
            return ang;
        }

        public double GetSe3Angle()
        {
            ClsXYZ sp = new ClsXYZ(0, 0, 0);
            ClsXYZ ep = new ClsXYZ(0, 100, 0);
            ClsLine ln = new ClsLine(sp, ep);

            double ang = 0;
            ang = Se3Line.Angle(ln);
            // The result is Se3Line's own angle plus a quarter turn, converted to degrees.
            ang = Se3Line.Angle() + (Math.PI / 2);
            ang *= 180 / Math.PI;
            return ang;
        }

    }
}
