/*
 * Provides a 3 by 3 matrix of doubles with zero and identity setup, copying, Gauss-Jordan
 * inversion, scaling and multiplication. Each operation that returns a matrix builds a new
 * ClsMatrix33 and leaves the receiver unchanged. The constructor zeroes the array, and the
 * multiplication methods rely on that when they add sums into a fresh matrix.
 */
namespace TalvaTia.Fig3D
{
    public class ClsMatrix33
    {
        //3*3マトリックス
        private double[,] ff = new double[3, 3];

        public ClsMatrix33()
        {
            Init();
        }
        /// <summary>
        /// Matrix初期化
        /// </summary>
        public void Init()
        {
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    ff[i, j] = 0;
                }
            }
        }
        /// <summary>
        /// マトリックス　初期化 unit matrix
        /// </summary>
        public void Init1()
        {
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    ff[i, j] = 0;
                    if (i == j) ff[i, j] = 1;
                }
            }
        }
        /// <summary>
        /// Matrixのセット
        /// </summary>
        /// <param name="vv">ClsMatrix33</param>
        public void Set(ClsMatrix33 vv)
        {
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    ff[i, j] = vv.ff[i, j];
                }
            }
        }
        /// <summary>
        /// 逆マトリックスを返す MA=E となるAを求める 連立方程式の解
        /// </summary>
        /// <returns>ClsMatrix33</returns>
        public ClsMatrix33 Inverse()
        {
            // Inversion works on a copy, with no row swaps, and builds the inverse inside the same
            // array as it goes.
            var mm = new ClsMatrix33();
            mm.Set(this);
            for (int i = 0; i < 3; i++)
            {

                //対角成分を1にする
                double ss = mm.ff[i, i];
                // Writing 1 here before dividing row i leaves 1/ss in the pivot slot, which is the
                // inverse entry there. A zero pivot is not swapped away; dividing a double by 0
                // gives infinity or NaN, not an exception.
                mm.ff[i, i] = 1;
                for (var j = 0; j < 3; j++)
                {
                    mm.ff[i, j] = mm.ff[i, j] / ss;
                }
                //対角成分があった列の値を0にする
                for (int k = 0; k < 3; k++)
                {
                    if (k != i)
                    {
                        double ii = mm.ff[k, i];
                        // The same trick applies to column i: setting it to 0 and then subtracting
                        // ii times row i leaves -ii/ss. For [[2,1,0],[0,1,0],[0,0,1]], row 0 is
                        // [0.5,0.5,0] after step 0 and [0.5,-0.5,0] after step 1, which is the
                        // inverse.
                        mm.ff[k, i] = 0;
                        //対角行列で処理を行わない
                        for (int j = 0; j < 3; j++)
                        {
                            mm.ff[k, j] = mm.ff[k, j] - ii * mm.ff[i, j];
                        }
                    }
                }
            }
            return mm;
        }
        /// <summary>
        /// マトリックスの定数倍
        /// </summary>
        /// <param name="dd">定数</param>
        /// <returns>ClsMatrix33</returns>
        public ClsMatrix33 Multiple(double dd)
        {
            var vv = new ClsMatrix33();
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    vv.ff[i, j] = dd * ff[i, j];
                }
            }
            return vv;
        }
        /// <summary>
        /// マトリックスの掛け算
        /// </summary>
        /// <param name="dd">ClsMatrix33</param>
        /// <returns>ClsMatrix33</returns>
        public ClsMatrix33 Multiple(ClsMatrix33 dd)
        {
            // Returns this times dd, with this on the left: entry (i, j) sums row i of this times
            // column j of dd.
            var vv = new ClsMatrix33();
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    for (int k = 0; k < 3; k++)
                    {
                        vv.ff[i, j] = vv.ff[i, j] + ff[i, k] * dd.ff[k, j];
                    }
                }
            }
            return vv;
        }
        /// <summary>
        /// マトリックスの掛け算
        /// </summary>
        /// <param name="dd">ClsMatrix33</param>
        /// <returns>ClsMatrix33</returns>
        public ClsMatrix33 Multiple2(ClsMatrix33 dd)
        {
            // Gives the same product as Multiple(ClsMatrix33), with the k loop written out.
            var vv = new ClsMatrix33();
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++)
                {
                    vv.ff[i, j] = vv.ff[i, j] + ff[i, 0] * dd.ff[0, j];
                    vv.ff[i, j] = vv.ff[i, j] + ff[i, 1] * dd.ff[1, j];
                    vv.ff[i, j] = vv.ff[i, j] + ff[i, 2] * dd.ff[2, j];
                }
            }
            return vv;
        }
    }
}
