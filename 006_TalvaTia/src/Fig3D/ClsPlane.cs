/*
 * Represents a plane by a point pC and a normal vN, and measures point distance, line intersection
 * and orthogonal projection against it; Projection is built from Length and Cross.
 */
namespace TalvaTia.Fig3D {
    using System.Windows.Forms;
    using System;
    using TalvaTia.Fig;

    public class ClsPlane {
        public ClsXYZ pC = new ClsXYZ();
        public ClsXYZ vN = new ClsXYZ();

        // コンストラクタ
        public ClsPlane() {
        }

        // 初期化
        public void Init() {
            this.pC.Init();
            this.vN.Init();
            this.vN.z = 1.0;
        }

        // 指定座標から平面までの距離を算出する
        public double Length( ClsXYZ pp ) {
            ClsXYZ pw = new ClsXYZ();
            pw.Set( pp );
            pw.minus( this.pC );
            double r1 = this.vN.Distance3D();
            double r2 = pw.iprod( this.vN );
            // Dividing by the normal's length lets vN have any non-zero length.
            double rr = Math.Abs( r2 ) / r1;
            return rr;
        }

        // 直線と平面との交点を算出する
        public ClsXYZ Cross( ClsXYZ p1 , ClsXYZ p2 ) {
            ClsXYZ wv = new ClsXYZ();
            wv.Set( p1 );
            wv.minus( this.pC );
            ClsXYZ v1 = new ClsXYZ();
            v1.Set( p2 );
            v1.minus( p1 );
            ClsXYZ pp = new ClsXYZ();
            double wd = v1.iprod( this.vN );
            if ( Math.Abs( wd ) > 0.0 ) {
                double ww = wv.iprod( this.vN );
                // t = -((p1-pC)·vN)/((p2-p1)·vN); with pC at the origin, vN=(0,0,1), p1=(0,0,2)
                // and p2=(0,0,4), t is -1 and the result is (0,0,0). The line is unbounded, and
                // when wd is exactly 0 the new default point comes back.
                double tm = ( -ww ) / wd;
                pp.Set( p1 );
                v1.Multiple( tm );
                pp.plus( v1 );
            }
            return pp;
        }

        // 平面へ投影する
        public ClsXYZ Projection( ClsXYZ pp ) {
            double ll = this.Length( pp );
            if ( ll == 0.0 ) {
                ClsXYZ pq = new ClsXYZ();
                pq.Set( pp );
                return pq;
            }
            ClsXYZ pa = new ClsXYZ();
            // Two points ll either side along vN bracket pp, so their line is perpendicular to the
            // plane and Cross lands on the foot.
            pa = pp.Vector( this.vN , -ll );
            ClsXYZ pb = new ClsXYZ();
            pb = pp.Vector( this.vN , +ll );
            ClsXYZ pc = this.Cross( pa , pb );
            return pc;
        }
    }
}
