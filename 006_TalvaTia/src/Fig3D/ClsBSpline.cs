/*
 * Evaluates a uniform cubic B-spline over four fixed control points and stores sample points of
 * the curve in BpList and the control points in CpList. InitControlPoints and InitKnotVecA must
 * run before Display, because BN reads KnotVecA and Display reads ControlPoints; with both arrays
 * still zero every sample lands on the origin. BN is the Cox–de Boor recursion on KnotVecA, and
 * Display sums BN(j, 4, tt) times control point j for j 0 to 3 at each parameter step.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.Fig3D
{
    /// <summary>
    /// BSLine計算
    /// 各座標値を 1/CtDiv で除した間隔でパラメータ変化させてbスプライン曲線計算を行い、それを表示する
    /// </summary>
    public class ClsBSpline
    {
        //bスプライン曲線群
        public ClsFigList BpList = new ClsFigList();
        //制御点群
        public ClsFigList CpList = new ClsFigList();
        //bスプライン分割数
        public int CtDiv = 20;
        //４つの制御店座標　　4×３の２次元配列
        private double[,] ControlPoints = new double[4, 3];
        //ノットベクトルA
        private double[] KnotVecA = new double[8];
        //ノットベクトルB
        private double[] KnotVecB = new double[8];

        /// <summary>
        /// 制御点の初期化
        /// </summary>
        public void InitControlPoints()
        {
            ControlPoints[0, 0] = -40.0;
            ControlPoints[0, 1] = -40.0;
            ControlPoints[0, 2] = 0.0;
            ControlPoints[1, 0] = -20.0;
            ControlPoints[1, 1] = 40.0;
            ControlPoints[1, 2] = 0.0;
            ControlPoints[2, 0] = 20.0;
            ControlPoints[2, 1] = 40.0;
            ControlPoints[2, 2] = 0.0;
            ControlPoints[3, 0] = 40.0;
            ControlPoints[3, 1] = -40.0;
            ControlPoints[3, 2] = 0.0;
        }
        /// <summary>
        /// ノットベクトルAの初期化
        /// </summary>
        public void InitKnotVecA()
        {
            // Knots are evenly spaced one apart, so for tt in [0, 1) all four order-4 basis values
            // BN(0..3, 4, tt) are nonzero and sum to 1; at tt = 0 they are 1/6, 2/3, 1/6 and 0.
            KnotVecA[0] = -3.0;
            KnotVecA[1] = -2.0;
            KnotVecA[2] = -1.0;
            KnotVecA[3] = 0.0;
            KnotVecA[4] = 1.0;
            KnotVecA[5] = 2.0;
            KnotVecA[6] = 3.0;
            KnotVecA[7] = 4.0;
        }
        /// <summary>
        /// ノットベクトルBの初期化
        /// </summary>
        public void InitKnotVecB()
        {
            KnotVecB[0] = 0.0;
            KnotVecB[1] = 0.0;
            KnotVecB[2] = 0.0;
            KnotVecB[3] = 0.0;
            KnotVecB[4] = 1.0;
            KnotVecB[5] = 1.0;
            KnotVecB[6] = 1.0;
            KnotVecB[7] = 1.0;
        }
        /// <summary>
        /// ノットベクトルA
        /// </summary>
        /// <param name="jj">int</param>
        /// <param name="mm">int</param>
        /// <param name="tt">double</param>
        /// <returns> double</returns>
        public double BN(int jj, int mm, double tt)
        {
            double BNRet = 0.0;
            // mm is the order, and the degree is mm - 1. Reads go up to index jj + mm, so jj + mm
            // must stay at most 7 for the 8 knots; Display's largest call, BN(3, 4, tt), reads
            // exactly index 7.
            if (mm == 1)
            {
                // Order 1 is 1 on the half-open span [knot jj, knot jj+1) and 0 elsewhere, so a tt
                // equal to the right end of a span belongs to the next span.
                if ((tt >= KnotVecA[jj]) && (tt < KnotVecA[jj + 1]))
                {
                    BNRet = 1.0;
                }
                else
                {
                    BNRet = 0.0;
                }
                return BNRet;
            }
            else if (mm > 1)
            {
                double aa = tt - KnotVecA[jj];
                double bb = KnotVecA[jj + mm - 1] - KnotVecA[jj];

                double ee = KnotVecA[jj + mm] - tt;
                double ff = KnotVecA[jj + mm] - KnotVecA[jj + 1];
                double b1 = 0.0;
                // A 0/0 from repeated knots gives weight 0. A zero denominator with a nonzero
                // numerator is raised to 1e-7, and the large weight is then multiplied by a
                // lower-order value that is 0 on that empty span.
                if ((aa == 0) && (bb == 0))
                {
                    b1 = 0;
                }
                else
                {
                    if (bb == 0)
                    {
                        bb = bb + 0.0000001;
                    }
                    b1 = aa / bb;
                }

                double b2 = 0;
                if ((ee == 0) && (ff == 0))
                {
                    b2 = 0;
                }
                else
                {
                    if (ff == 0)
                    {
                        ff = ff + 0.0000001;
                    }
                    b2 = ee / ff;
                }
                BNRet = (b1 * BN(jj, mm - 1, tt)) + (b2 * BN(jj + 1, mm - 1, tt));
                return BNRet;
            }
            // Orders below 1 give 0.
            return 0.0;
        }
        /// <summary>
        /// Draw
        /// </summary>
        public void Display()
        {
            //パラメータ
            double tt = 0.0;
            // With CtDiv 0 the loop below does not run. Because i runs from 1 to CtDiv, tt takes
            // the values 0, 1/CtDiv, up to (CtDiv - 1)/CtDiv: that is CtDiv points, and tt never
            // reaches 1.
            double dd = 1.0 / CtDiv;
            //速度パスの算出と表示
            for (int i = 1; i <= CtDiv; i++)
            {
                double xx = 0.0;
                double yy = 0.0;
                double zz = 0.0;
                //４つの制御店によるベジェ計算
                for (int j = 0; j <= 3; j++)
                {
                    // At tt = 0 the weights 1/6, 2/3, 1/6, 0 give x = -40/6 - 40/3 + 20/6 = -16.67
                    // and y = 26.67, so the curve starts near the first control point but not on
                    // it.
                    xx = xx + (double)(BN(j, 4, tt) * ControlPoints[j, 0]);
                    yy = yy + (double)(BN(j, 4, tt) * ControlPoints[j, 1]);
                    zz = zz + (double)(BN(j, 4, tt) * ControlPoints[j, 2]);
                }
                //bスプライン曲線群の作成
                var pp = new ClsPoint(6, xx, yy, zz);
                // Display only appends, so each call adds another CtDiv curve points and four
                // control points to the lists.
                BpList.Add(pp);

                tt = tt + dd;
            }
            //制御点群の作成
            for (int j = 0; j <= 3; j++)
            {
                double xx = ControlPoints[j, 0];
                double yy = ControlPoints[j, 1];
                double zz = ControlPoints[j, 2];
                var pp = new ClsPoint(5, xx, yy, zz);
                CpList.Add(pp);
            }
        }
    }
}
