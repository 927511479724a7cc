/*
 * Samples a cubic Bezier curve over four fixed control points into BpList and puts the control
 * points into CpList. The curve comes from a Cox–de Boor recursion run on the clamped knot vector
 * 0,0,0,0,1,1,1,1, where the order-4 basis values equal the cubic Bernstein weights.
 * InitControlPoints and InitKnotVecB must run before Display.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.Fig3D
{
    /// <summary>
    /// ベジェ曲線
    /// 各座標値を 1/CtDiv で除した間隔でパラメータ変化させてベジェ曲線計算を行い、それを表示する
    /// </summary>
    public class ClsBezier
    {
        //ベジェ曲線群
        public ClsFigList BpList = new ClsFigList();
        //制御点群
        public ClsFigList CpList = new ClsFigList();
        //ベジェ分割数
        public int CtDiv = 20;
        //４つの制御店座標　　4×３の２次元配列
        private double[,] ControlPoints = new double[4, 3];
        //ノットベクトルB
        private double[] KnotVecB = new double[8];

        /// <summary>
        /// Row j holds x, y and z of control point j; the curve starts at row 0 and ends at row 3,
        /// and rows 1 and 2 only pull it.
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
        public void InitKnotVecB()
        {
            // Only the span [0, 1) between indices 3 and 4 is non-empty, so any tt of 1 or more
            // falls in no order-1 span and every basis value becomes 0.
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
        /// ノットベクトルB
        /// </summary>
        /// <param name="jj">int</param>
        /// <param name="mm">int</param>
        /// <param name="tt">double</param>
        public double BN(int jj, int mm, double tt)
        {
            double BNRet = 0.0;
            if (mm == 1)
            {
                if ((tt >= KnotVecB[jj]) && (tt < KnotVecB[jj + 1]))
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
                double aa = tt - KnotVecB[jj];
                double bb = KnotVecB[jj + mm - 1] - KnotVecB[jj];

                double ee = KnotVecB[jj + mm] - tt;
                double ff = KnotVecB[jj + mm] - KnotVecB[jj + 1];
                double b1 = 0.0;
                // Repeated knots make many denominators 0. A 0/0 gives weight 0; otherwise the
                // denominator is raised to 1e-7, while the lower-order factor it multiplies is 0
                // on that empty span, so the product stays 0.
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
            return 0.0;
        }
        /// <summary>
        /// Draw
        /// </summary>
        public void Display()
        {
            //パラメータ
            double tt = 0.0;
            // The step is 1 / CtDiv and tt runs 0 to 1; the end point at tt = 1 is taken from the
            // last control point.
            double dd = 1.0 / CtDiv;
            //速度パスの算出と表示
            for (int i = 0; i <= CtDiv; i++)
            {
                double xx = 0.0;
                double yy = 0.0;
                double zz = 0.0;
                //４つの制御店によるベジェ計算
                for (int j = 0; j <= 3; j++)
                {
                    // At tt = 0.5 the weights are 1/8, 3/8, 3/8, 1/8, giving x = 0 and y = -5 + 15
                    // + 15 - 5 = 20. That top of the arch is point i = 10 when CtDiv is 20.
                    xx = xx + BN(j, 4, tt) * ControlPoints[j, 0];
                    yy = yy + BN(j, 4, tt) * ControlPoints[j, 1];
                    zz = zz + BN(j, 4, tt) * ControlPoints[j, 2];
                }
                // The end is chosen by index, not by tt, because tt is a sum of CtDiv steps and
                // may not equal 1 exactly. At tt of 1 all basis values are 0, and the point would
                // fall on the origin.
                if (i == CtDiv)
                {
                    xx = ControlPoints[3, 0];
                    yy = ControlPoints[3, 1];
                    zz = ControlPoints[3, 2];
                }
                //ベジェ曲線群の作成
                var pp = new ClsPoint(6, xx, yy, zz);
                // The loop runs CtDiv + 1 times, so BpList gets both end points. Display appends
                // without clearing, so each further call adds another full set.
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
