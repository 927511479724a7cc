/*
 * Builds a circular arc as a cubic rational curve. CalcAngle measures the sweep from pS to pE
 * around pC in the plane whose normal is passed in. CreateCircleValue turns pC, pS, pE, rr and the
 * sweep held in ang into four weights and four control points, stored in weights and cPoints. ang
 * is both input and state: CreateCircleValue halves it in place, so it no longer holds the full
 * sweep after the call.
 */
namespace TalvaTia.Fig3D {
    using System.Windows.Forms;
    using System.Collections;
    using System;
    using TalvaTia.Fig;
    using TalvaTia.SET;

    public class ClsNurbsArc {
        /// <summary>
        /// Absolute tolerance for IsZero and IsSame; differences below 1e-8 count as equal.
        /// </summary>
        public const double admittance = 0.00000001;
        public ClsXYZ pC = new ClsXYZ();
        public ClsXYZ pS = new ClsXYZ();
        public ClsXYZ pE = new ClsXYZ();
        public double rr = 0.0;
        public double ang = 0.0;
        public ArrayList weights = new ArrayList();
        public ArrayList cPoints = new ArrayList();

        // コンストラクタ
        public ClsNurbsArc() {
        }

        // abs(aa) < admittance なら true
        public bool IsZero( double aa ) {
            return Math.Abs( aa ) < admittance ? true : false;
        }

        //誤差admittance未満なら等しいとみなす。
        public bool IsSame( double aa , double bb ) {
            return IsZero( aa - bb );
        }

        // 2次元情報から角度を求める
        public double CalcAngle( ClsXYZ Normal ) {
            ClsXYZ x1 = new ClsXYZ();
            x1.Set( this.pS );
            x1.minus( this.pC );
            x1.normal();
            ClsXYZ x2 = new ClsXYZ();
            x2.Set( Normal );
            x2.normal();
            ClsXYZ xr = new ClsXYZ();
            // x1 and xr serve as the two axes of the frame in which the end direction x3 is
            // measured.
            xr = x2.oprod( x1 );
            xr.normal();

            ClsXYZ x3 = new ClsXYZ();
            x3.Set( this.pE );
            x3.minus( this.pC );
            x3.normal();


            double aa = x3.iprod( x1 );
            double bb = x3.iprod( xr );

            double anl = Math.Atan2( bb , aa );
            // Atan2 gives a value in (-π, π]; tiny values snap to 0 and negatives get 2π added, so
            // the sweep lies in [0, 2π), e.g. -π/2 becomes 3π/2.
            if ( IsZero( anl ) ) anl = 0;
            while ( anl < 0 ) anl += Math.PI * 2;
            return anl;
        }

        // 制御点を取得する
        public void CreateCircleValue( ClsXYZ Normal ) {
            // Halves the sweep in place; from here ang is the half angle, so a second call halves
            // it again.
            this.ang *= 0.5;
            double[] ww = new double[3];
            ww[0] = 1.0;
            ww[1] = Math.Cos( this.ang );
            ww[2] = 1.0;

            this.weights.Clear();
            this.weights.Add( ww[0] );
            // Weights 1, cos(half), 1 of a three-point arc raised to four points; for a 90° arc,
            // cos(45°)=0.7071 gives 1, 0.8047, 0.8047, 1.
            this.weights.Add( ( ww[0] + 2.0 * ww[1] ) / 3.0 );
            this.weights.Add( ( 2.0 * ww[1] + ww[2] ) / 3.0 );
            this.weights.Add( ww[2] );

            ClsXYZ[] cp = new ClsXYZ[] { new ClsXYZ() , new ClsXYZ() , new ClsXYZ() };
            cp[0].Set( this.pS );
            cp[2].Set( this.pE );

            // 中点
            ClsXYZ wk1 = new ClsXYZ();
            wk1.Set( this.pS );
            wk1 = wk1.average( this.pS , this.pE );

            // 外点へのベクトル
            ClsXYZ wk2 = new ClsXYZ();
            // 円の角度が180度なら、適切にベクトルを求める
            if ( IsSame( 2.0 * ang , Math.PI ) ) {
                ClsXYZ z1 = new ClsXYZ();
                z1.Set( this.pS );
                z1.minus( this.pC );
                z1.normal();
                wk2 = Normal.oprod( z1 );
            } else {
                wk2 = wk1.minus( this.pC );
                wk2.normal();
            }

            // 外点
            double ll = this.rr / Math.Cos( ang );
            cp[1].Set( this.pC );
            cp[1].plus( wk2.Multiple( ll ) );

            cPoints.Clear();
            cPoints.Add( cp[0] );

            ClsXYZ w1 = new ClsXYZ();
            w1.Set( cp[0] );
            // Each inner point blends the middle point with one end, using factors that sum to 1
            // and share their denominators with the raised weights above.
            w1.Multiple( ww[0] / ( ww[0] + 2.0 * ww[1] ) );
            ClsXYZ w2 = new ClsXYZ();
            w2.Set( cp[1] );
            w2.Multiple( 2.0 * ww[1] / ( ww[0] + 2.0 * ww[1] ) );
            ClsXYZ w3 = new ClsXYZ();
            w3.Set( w1 );
            w3.plus( w2 );
            cPoints.Add( w3 );

            w2.Set( cp[1] );
            w2.Multiple( 2.0 * ww[1] / ( 2.0 * ww[1] + ww[2] ) );
            ClsXYZ w4 = new ClsXYZ();
            w4.Set( cp[2] );
            w4.Multiple( ww[2] / ( 2.0 * ww[1] + ww[2] ) );
            w3 = new ClsXYZ();
            w3.Set( w2 );
            w3.plus( w4 );
            cPoints.Add( w3 );

            cPoints.Add( cp[2] );

        }

        // ArcValue
        public void ModifyArcValue( ClsXYZ Normal ) {


        }
    }
}
