/*
 * Keeps a 4×4 homogeneous transform in ff and builds it up one step at a time. Init resets it to
 * the identity. SetScale, SetPararell and the SetRotate methods each multiply the current matrix
 * on the right by a new scale, translation or rotation, and Cvt applies the result to a point. Cvt
 * treats a point as the row vector (x, y, z, 1), so steps take effect in the order they were added
 * and any translation is held in row 3. ft is scratch space that the in-place updates read from,
 * and each Angle field only remembers the last angle passed for its axis.
 */
namespace TalvaTia.SYS
{
    using System;

    public class ClsAffine
    {
        /// <summary>
        /// Indexed [row, column]. The constructor's Init call is what makes a fresh object an
        /// identity transform.
        /// </summary>
        private double[,] ff = new double[4, 4]; //	ff 。			'アフィン変換行列。（用途はいろいろ）
        /// <summary>
        /// Copyff2ft overwrites this at the start of each translate or rotate, so between calls it
        /// holds the matrix as it stood before the last such call.
        /// </summary>
        private double[,] ft = new double[4, 4]; //		ft 。			'アフィン変換テンポラリー。

        public double AngleX = 0.0;    //'X軸の回転角度。（ラジアン）
        public double AngleY = 0.0;    //'Y軸の回転角度。（ラジアン）
        public double AngleZ = 0.0;    //'Z軸の回転角度。（ラジアン）

        public ClsAffine()
        {
            Init();
        }
        /// <summary>
        /// Resets ff to the identity and the three angles to zero; ft is left as it was.
        /// </summary>
        public void Init()
        {
            // '単位行列を生成する。
            for (int i = 0; i < 4; i++)
            {
                for (int j = 0; j < 4; j++)
                    ff[i, j] = 0;
            }
            ff[0, 0] = 1; ff[1, 1] = 1; ff[2, 2] = 1; ff[3, 3] = 1;
            AngleX = 0; AngleY = 0; AngleZ = 0;
        }
        /// <summary>
        /// Copies both matrices and the angles element by element, so later changes to either
        /// object do not reach the other.
        /// </summary>
        public void Set(ClsAffine obj)
        {
            for (int i = 0; i < 4; i++)
            {
                for (int j = 0; j < 4; j++)
                {
                    ff[i, j] = obj.ff[i, j]; //obj.ffの値を、ff[i,j]に、入れる。
                    ft[i, j] = obj.ft[i, j]; //obj.ftの値を、ft[i,j]に、入れる。
                }
            }
            AngleX = obj.AngleX; //obj.AngleXの値を、AngleXに、入れる。
            AngleY = obj.AngleY; //obj.AngleYの値を、AngleYに、入れる。
            AngleZ = obj.AngleZ; //obj.AngleZの値を、AngleZに、入れる。
        }
        /// <summary>
        /// Needed because each new column is computed from several old columns of the same row;
        /// writing straight into ff would feed already-updated values into the later columns.
        /// </summary>
        private void Copyff2ft()
        {
            for (int i = 0; i < 4; i++)
            {
                for (int j = 0; j < 4; j++)
                {
                    ft[i, j] = ff[i, j]; //ff[i,j]の値を、ft[i,j]に、入れる。
                }
            }
        }
        // *********** スケール ***********
        public void SetScale(double sc)
        {
            // Scaling the first three columns of every row is ff times diag(sc, sc, sc, 1), so the
            // scale applies after earlier steps and also scales a translation already in row 3.
            // After SetPararell((1, 0, 0)), SetScale(2) makes Cvt of the origin (2, 0, 0).
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] *= sc;
                ff[i, 1] *= sc;
                ff[i, 2] *= sc;
                ff[i, 3] *= 1;
            }
        }
        public void SetScale(TalvaTia.Fig.ClsXYZ sc)
        {
            // Same column scaling with separate x, y and z factors; a zero factor flattens that
            // axis for every later Cvt until Init runs.
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] *= sc.x;
                ff[i, 1] *= sc.y;
                ff[i, 2] *= sc.z;
                ff[i, 3] *= 1;
            }
        }
        public void SetScale(double xs, double ys, double zs)
        {
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] *= xs;
                ff[i, 1] *= ys;
                ff[i, 2] *= zs;
                ff[i, 3] *= 1;
            }
        }

        // *********** 移動 ***********
        public void SetPararell(TalvaTia.Fig.ClsXYZ mv)
        {

            Copyff2ft();

            // Right-multiplies by a translation: each row gains its column-3 value times mv, which
            // on an untouched matrix changes only row 3. After Init, a move of (1, 2, 3) makes row
            // 3 (1, 2, 3, 1), and Cvt of the origin gives (1, 2, 3).
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] = ft[i, 0]  + ft[i, 3] * mv.x;
                ff[i, 1] = ft[i, 1]  + ft[i, 3] * mv.y;
                ff[i, 2] = ft[i, 2]  + ft[i, 3] * mv.z;
                ff[i, 3] = ft[i, 3];
            }
        }
        //'  	x軸に対して、線分を回転する。
        //'回転行列の、２次元ではX軸の分が「１」になる。ので省略する。
        //'	回転行列の、３次元版で、x軸に対して回転する。
        public void SetRotateX(double th)
        {
            // Post-multiplies by a rotation about x that turns y toward z: with th = π/2, Cvt
            // sends (0, 1, 0) to (0, 0, 1); columns 0 and 3 pass through unchanged.
            Copyff2ft();
            double cx = Math.Cos(th);
            double sx = Math.Sin(th);

            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] = ft[i, 0];
                ff[i, 1] = ft[i, 1] * cx - ft[i, 2] * sx;
                ff[i, 2] = ft[i, 1] * sx + ft[i, 2] * cx;
                ff[i, 3] = ft[i, 3];
            }
            // Stores th itself rather than adding it, so two calls with π/4 leave AngleX at π/4
            // while the matrix has turned π/2.
            AngleX = th;
        }
        //	回転行列の、３次元版で、y軸に対して回転する。
        public void SetRotateY(double th)
        {
            Copyff2ft();
            double cx = Math.Cos(th);
            double sx = Math.Sin(th);

            // Rotation about y: with th = π/2, Cvt sends (1, 0, 0) to (0, 0, -1) and (0, 0, 1) to
            // (1, 0, 0).
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] = ft[i, 0] * cx + ft[i, 2] * sx;
                ff[i, 1] = ft[i, 1];
                ff[i, 2] = -ft[i, 0] * sx + ft[i, 2] * cx;
                ff[i, 3] = ft[i, 3];
            }
            AngleY = th;
        }

        /// <summary>
        /// Differs from SetRotateY only in the sign of the x term in the new z column. With th =
        /// π/2, Cvt sends (1, 0, 0) to (0, 0, 1) rather than (0, 0, -1), while (0, 0, 1) still goes
        /// to (1, 0, 0).
        /// </summary>
        public void SetRotateYn(double th)
        {
            Copyff2ft();
            double cx = Math.Cos(th);
            double sx = Math.Sin(th);

            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] = ft[i, 0] * cx + ft[i, 2] * sx;
                ff[i, 1] = ft[i, 1];
                ff[i, 2] = ft[i, 0] * sx + ft[i, 2] * cx;
                ff[i, 3] = ft[i, 3];
            }
            AngleY = th;
        }

        //'	回転行列の、３次元版で、z軸に対して回転する。
        public void SetRotateZ(double th)
        {
            Copyff2ft();
            double cx = Math.Cos(th);
            double sx = Math.Sin(th);

            // Rotation about z that turns x toward y: with th = π/2, (1, 0, 0) becomes (0, 1, 0).
            for (int i = 0; i < 4; i++)
            {
                ff[i, 0] = ft[i, 0] * cx - ft[i, 1] * sx;
                ff[i, 1] = ft[i, 0] * sx + ft[i, 1] * cx;
                ff[i, 2] = ft[i, 2];
                ff[i, 3] = ft[i, 3];
            }
            AngleZ = th;
        }

        /// <summary>
        /// Multiplies the row vector (x, y, z, 1) by ff and keeps the first three results. Column 3
        /// is never read, so no division by a w term takes place; the result is a new ClsXYZ and pp
        /// is unchanged.
        /// </summary>
        public TalvaTia.Fig.ClsXYZ Cvt(TalvaTia.Fig.ClsXYZ pp)
        {
            TalvaTia.Fig.ClsXYZ ret = new TalvaTia.Fig.ClsXYZ();
            // ' f は、行列を現す。

            double fx = pp.x * ff[0, 0] + pp.y * ff[1, 0] + pp.z * ff[2, 0] + ff[3, 0];
            double fy = pp.x * ff[0, 1] + pp.y * ff[1, 1] + pp.z * ff[2, 1] + ff[3, 1];
            double fz = pp.x * ff[0, 2] + pp.y * ff[1, 2] + pp.z * ff[2, 2] + ff[3, 2];

            ret.x = fx;
            ret.y = fy;
            ret.z = fz;

            return ret;
        }

        /// <summary>
        /// Multiplies ff by the column vector (x, y, z, 1), which amounts to using the transpose.
        /// Translation is read from column 3, which SetPararell leaves as it found it. For a matrix
        /// built only from rotations the transpose is the inverse, so CvtT undoes what Cvt does.
        /// </summary>
        public TalvaTia.Fig.ClsXYZ CvtT(TalvaTia.Fig.ClsXYZ pp)
        {
            // ' f は、行列を現す。
            TalvaTia.Fig.ClsXYZ ret = new TalvaTia.Fig.ClsXYZ();

            double fx = pp.x * ff[0, 0] + pp.y * ff[0, 1] + pp.z * ff[0, 2] + ff[0, 3];
            double fy = pp.x * ff[1, 0] + pp.y * ff[1, 1] + pp.z * ff[1, 2] + ff[1, 3];
            double fz = pp.x * ff[2, 0] + pp.y * ff[2, 1] + pp.z * ff[2, 2] + ff[2, 3];

            ret.x = fx;
            ret.y = fy;
            ret.z = fz;

            return ret;
        }

        /// <summary>
        /// Lists ff row by row, four values per line, each with three decimals and a trailing
        /// comma; the decimal mark follows the current culture.
        /// </summary>
        public string toString()
        {
            string str = "";
            for (int i = 0; i < 4; i++)
            {
                for (int j = 0; j < 4; j++)
                {
                    str += ff[i, j].ToString("0.000") + ",";

                }
                str += "\n";
            }
            return str;
        }


    }
}
