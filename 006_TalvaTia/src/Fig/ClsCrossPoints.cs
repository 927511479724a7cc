/*
 * Holds the result of a crossing or root search: cf counts the valid points (0, 1 or 2) and pa, pb
 * carry them. getkon and getkon2 fill only the x of pa and pb from a quadratic, and crossing
 * methods such as crsll return instances. The remaining methods pick one point by distance, by
 * extreme x or y, or by whether it lies on a line or arc. Methods returning pa or pb hand out the
 * stored object itself.
 */
using System;
using TalvaTia;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    public class ClsCrossPoints
    {
        /// <summary>
        /// Tolerances read by other figure classes; as static fields, a change affects every
        /// reader.
        /// </summary>
        public static double EPSS = 0.0001;
        public static double EPS5 = 0.0005;
        public static double EPS6 = 0.0000005;

        public int cf = 0;
        public ClsXYZ pa = new ClsXYZ();
        public ClsXYZ pb = new ClsXYZ();

        public ClsCrossPoints()
        {
            Init();
        }

        public void Init()
        {
            cf = 0;
            pa.Init();
            pb.Init();
        }

        public string toString()
        {
            string chk = " " + cf + " " + pa.toString() + pb.toString();
            return chk;
        }

        /// <summary>
        /// Solves a·x² + b·x + c = 0. A near-zero a falls back to the linear root, and if b is near
        /// zero too, cf stays 0. Otherwise the equation is normalised so the discriminant is b² −
        /// 4c, and values between −1e-4 and 1e-5 count as one double root.
        /// </summary>
        public ClsCrossPoints getkon(double a, double b, double c)
        {
            double dd;
            double eps0 = 1.0e-04;
            double eps = 1.0e-05;

            if (Math.Abs(a) < EPS5)
            {
                if (Math.Abs(b) < EPS5)
                { //これは直線じゃないよ
                    cf = 0;
                }
                else
                { // Ax+Bc=0
                    cf = 1;
                    pa.x = pb.x = -c / b;
                }
            }
            else
            {
                b /= a;
                c /= a;
                dd = b * b - 4.0 * c;
                if (dd < -eps0)
                { //解なし
                    cf = 0;
                }
                else if (dd < eps)
                { //解1
                    cf = 1;
                    pa.x = pb.x = -b / 2.0;
                }
                else
                { //解2
                    cf = 2;
                    if (dd > 0) dd = Math.Sqrt(dd);
                    // Takes the root whose sign matches −b to avoid cancellation and gets the
                    // other from the root product c. Example x² − 3x + 2: dd = 1 and b < 0, so
                    // pa.x = (3 + 1) / 2 = 2 and pb.x = 2 / 2 = 1. |pa.x| = (|b| + √dd) / 2 with
                    // dd ≥ 1e-5, so the divisor is non-zero.
                    if (b < 0) pa.x = (-b + dd) / 2.0;
                    else pa.x = (-b - dd) / 2.0;
                    pb.x = c / pa.x;
                }
            }
            return this;
        }


        /// <summary>
        /// Matches getkon in the linear case, but a real quadratic always yields the single value
        /// −b/(2a), the vertex x, whatever c is; for a = 2, b = −8 that is 2.
        /// </summary>
        public ClsCrossPoints getkon2(double a, double b, double c)
        {
            if (Math.Abs(a) < EPS5)
            {
                if (Math.Abs(b) < EPS5)
                { //これは直線じゃないよ
                    cf = 0;
                }
                else
                { // Ax+Bc=0
                    cf = 1;
                    pa.x = pb.x = -c / b;
                }
            }
            else
            {
                b /= a;
                c /= a;

                //解1
                cf = 1;
                pa.x = pb.x = -b / 2.0;
            }
            return this;
        }

        public void Set(ClsCrossPoints pt)
        {
            cf = pt.cf;
            pa.Set(pt.pa);
            pb.Set(pt.pb);
        }


        /// <summary>
        /// Intersects the lines that getVerticalLine(100.0) builds from chords Sp–Mp and Mp–Ep,
        /// copies the outcome into this object and returns the separate object from crsll.
        /// </summary>
        public ClsCrossPoints getCenterPoint(ClsXYZ Sp, ClsXYZ Mp, ClsXYZ Ep)
        {
            ClsLine tmp1 = new ClsLine(Sp, Mp);
            ClsLine ll1 = tmp1.getVerticalLine(100.0);
            ClsLine tmp2 = new ClsLine(Mp, Ep);
            ClsLine ll2 = tmp2.getVerticalLine(100.0);

            ClsCrossPoints ptt = new ClsCrossPoints();
            ptt = ll1.crsll(ll2);

            Set(ptt);
            return ptt;
        }


        /// <summary>
        /// cf 0 gives null, so callers must check; cf 1 gives pa; otherwise the point nearer pp in
        /// 3D, with ties going to pb.
        /// </summary>
        public ClsXYZ compareNearPoint(ClsXYZ pp)
        {
            ClsXYZ ppp = new ClsXYZ();

            if (cf == 0)
            {
                ppp = null;
            }
            else if (cf == 1)
            {
                ppp = pa;
            }
            else
            {
                double d1 = pa.Distance3D(pp);
                double d2 = pb.Distance3D(pp);
                if (d1 >= d2)
                {
                    ppp = pb;
                }
                else if (d1 < d2)
                {
                    ppp = pa;
                }
            }

            return ppp;
        }


        /// <summary>
        /// Mirror of compareNearPoint returning the farther point; ties go to pa.
        /// </summary>
        public ClsXYZ compareFarPoint(ClsXYZ pp)
        {
            ClsXYZ ppp = new ClsXYZ();

            if (cf == 0)
            {
                ppp = null;
            }
            else if (cf == 1)
            {
                ppp = pa;
            }
            else
            {
                double d1 = pa.Distance3D(pp);
                double d2 = pb.Distance3D(pp);
                if (d1 >= d2)
                {
                    ppp = pa;
                }
                else if (d1 < d2)
                {
                    ppp = pb;
                }
            }
            return ppp;
        }


        /*
         *	線上に交点があるかどうかチェック
         *
         *	返却値    0 -> 交点なし      1 -> ｐａ
         *	          2 -> ｐｂ          3 -> ｐａ＆ｐｂ
         */
        public int WhichOnLine(ClsLine obj)
        {
            // The result is a bit set: 1 for pa, 2 for pb, 3 for both. Both points are tested
            // whatever cf holds.
            int mod1 = obj.chkOnline(pa);
            int mod2 = obj.chkOnline(pb);
            int mod = 0;

            if (mod1 > 0)
                mod = 1;
            if (mod2 > 0)
                mod += 2;

            return mod;
        }


        public int WhichOnLine(ClsArc obj)
        {
            int mod1 = obj.chkOnline(pa);
            int mod2 = obj.chkOnline(pb);
            int mod = 0;

            if (mod1 > 0)
                mod = 1;
            if (mod2 > 0)
                mod += 2;

            return mod;
        }


        //***********  最大値　最小値のXY座標Sortする
        public ClsXYZ GetXL()
        {
            // Returns the stored point with the smaller x, pa on a tie; like GetXR, GetYU and
            // GetYD it ignores cf.
            ClsXYZ copy = pa;
            if (pa.x > pb.x)
            {
                copy = pb;
            }
            return copy;
        }

        public ClsXYZ GetXR()
        {
            ClsXYZ copy = pa;
            if (pa.x < pb.x)
            {
                copy = pb;
            }
            return copy;
        }

        public ClsXYZ GetYU()
        {
            ClsXYZ copy = pa;
            if (pa.y < pb.y)
            {
                copy = pb;
            }
            return copy;
        }

        public ClsXYZ GetYD()
        {
            ClsXYZ copy = pa;
            if (pa.y > pb.y)
            {
                copy = pb;
            }
            return copy;
        }
    }
}
