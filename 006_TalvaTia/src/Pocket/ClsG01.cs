/*
 * Turns a G01 straight move into lists of points spaced by a pitch, and converts it to and from a
 * plain ClsLine. Each point method chooses which end to start from using the given point:
 * GetXyzList and MakePointZ test whether it matches Sp, and MakePointP picks the end nearer to it.
 * The method then walks toward the other end in pit steps and appends that end last. GetXyzList
 * steps z in 3D, while MakePointZ and MakePointP write points into the XZ plane, putting y into z
 * and 0 into y.
 */
using TalvaTia.Fig;

namespace TalvaTia.Pocket
{
    /// <summary>
    /// G01の直線を扱うクラスです
    /// </summary>
    public class ClsG01 : ClsLine
    {
        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public ClsG01() : base()
        {
        }

        /// <summary>
        /// ClsLine型に変換します
        /// </summary>
        public ClsLine G01ToLine()
        {
            // Builds a separate ClsLine filled from this object's Em, Sp and Ep through their Set
            // methods.
            ClsLine CoG01 = new ClsLine();

            // それぞれのフィールドに対して値をコピー
            CoG01.Em.Set(this.Em);
            CoG01.Set(this.Sp, this.Ep);

            return CoG01;
        }

        public void SetG01(ClsLine obj)
        {
            base.Set(obj);
        }

        /// <summary>
        /// G01の話線をピッチでカットして出力
        /// 削り込みも同時に行う場合はこちらを使用
        /// </summary>
        public ClsXYZList GetXyzList(ClsXYZ sp, double pit)
        {
            // pit must be positive, since each loop below ends only when z falls to the other
            // end's z.
            ClsXYZList ps = new ClsXYZList();

            // 開始地点同士が同じであれば、開始地点側からピッチでカット
            // そうでない場合、終了地点からピッチでカット
            if (this.Sp.IsSame(sp))
            {
                ClsXYZ w = new ClsXYZ();
                w.Set(this.Sp);

                // Only z changes here; x and y stay at Sp's values. Example: Sp.z 0, Ep.z -5 and
                // pit 2 add z 0, -2 and -4, then the clamp adds -5.
                while (w.z > this.Ep.z)
                {
                    ps.Add(w);
                    w.z -= pit;
                }

                // Clamps the overshoot so the last point sits at the end depth even when the
                // length is not a multiple of pit. If Sp.z is already at or below Ep.z, this is
                // the only point added.
                w.z = this.Ep.z;
                ps.Add(w);
            }
            else
            {
                ClsXYZ w = new ClsXYZ();
                w.Set(this.Ep);

                while (w.z > this.Sp.z)
                {
                    ps.Add(w);
                    w.z -= pit;
                }

                w.z = this.Sp.z;
                ps.Add(w);
            }

            return ps;
        }

        /// <summary>
        /// G01の話線を投影座標から見てピッチでカットして出力
        /// 削り込みも同時に行う場合はこちらを使用
        /// </summary>
        public ClsXYZList MakePointZ(ClsXYZ Ps, double pit)
        {
            ClsXYZList ps = new ClsXYZList();

            // 開始地点同士が同じであれば、開始地点側からピッチでカット
            // そうでない場合、終了地点からピッチでカット
            if (Sp.IsSame(Ps))
            {
                ClsXYZ w = new ClsXYZ();
                w.Set(Sp.x, 0, Sp.y);

                // Testing before stepping keeps the start point out of the list. Example: Sp.y 10,
                // Ep.y 3 and pit 3 add z 7 and 4, then the end point adds 3.
                while (w.z - pit > Ep.y)
                {
                    w.z -= pit;
                    ps.Add(w);
                }

                w.Set(this.Ep.x, 0, this.Ep.y);
                ps.Add(w);
            }
            else
            {
                ClsXYZ w = new ClsXYZ();
                w.Set(this.Ep.x, 0, this.Ep.y);

                while (w.z - pit > Sp.y)
                {
                    w.z -= pit;
                    ps.Add(w);
                }

                w.Set(Sp.x, 0, Sp.y);
                ps.Add(w);
            }

            return ps;
        }

        public ClsXYZList MakePointP(ClsXYZ Ps, double pit)
        {
            ClsXYZList ps = new ClsXYZList();

            double L = Sp.Distance3D(Ep);

            ClsXYZ v = new ClsXYZ();

            double dsp = Sp.Distance3D(Ps);
            double dep = Ep.Distance3D(Ps);

            // Starts from whichever end is nearer Ps in 3D; a tie goes to the Ep branch.
            if (dsp < dep)
            {
                ClsXYZ p = Sp.GetVector(Ep);

                v.Set(Sp);
                ClsXYZ w = v.Vector(p, pit);
                double d = Sp.Distance3D(w);

                // Steps by pit from the last point along p until the distance from the starting
                // end reaches the length L; the starting end itself is never added.
                while (d < L)
                {
                    ClsXYZ zz = new ClsXYZ();
                    zz.Set(w.x, 0, w.y);

                    ps.Add(zz);

                    v.Set(w);
                    w = v.Vector(p, pit);
                    d = Sp.Distance3D(w);
                }

                ClsXYZ spz = new ClsXYZ();
                // The far end is added after the loop, so the list ends on it whatever length is
                // left over.
                spz.Set(Ep.x, 0, Ep.y);
                ps.Add(spz);
            }
            else
            {
                ClsXYZ p = Ep.GetVector(Sp);

                v.Set(Ep);
                ClsXYZ w = v.Vector(p, pit);
                double d = Ep.Distance3D(w);

                while (d < L)
                {
                    ClsXYZ zz = new ClsXYZ();
                    zz.Set(w.x, 0, w.y);

                    ps.Add(zz);

                    v.Set(w);
                    w = v.Vector(p, pit);
                    d = Ep.Distance3D(w);
                }

                ClsXYZ spz = new ClsXYZ();
                spz.Set(Sp.x, 0, Sp.y);
                ps.Add(spz);
            }

            return ps;
        }
    }
}
