/*
 * Generates points along a G03 arc spaced by an arc-length pitch, and converts it to and from a
 * plain ClsArc. MakePointZ steps the angle between getAngle's start and end values and maps each
 * point into the XZ plane.
 */
using TalvaTia.Fig;

namespace TalvaTia.Pocket
{
    public class ClsG03 : ClsArc
    {
        public ClsG03() : base()
        {
            Init();
        }

        public ClsArc G03ToArc()
        {
            ClsArc CoG03 = new ClsArc();

            // それぞれのフィールドに対して値をコピー
            CoG03.Em.Set(this.Em);
            CoG03.Set(this.Cp, this.rr, this.Sp, this.Ep);

            return CoG03;
        }

        public void SetG03(ClsArc obj)
        {
            base.Set(obj);
        }

        public ClsXYZList MakePointZ(ClsXYZ Ps, double pit)
        {
            ClsXYZList ps = new ClsXYZList();

            // Turns the pitch into an angle step by dividing by the radius; rr 4 and pit 2 give
            // 0.5.
            double rad = pit / rr;
            ClsXYZ ang = getAngle();
            double sk = ang.x;
            double ek = ang.y;

            if (Sp.IsSame(Ps))
            {
                ClsXYZ w = new ClsXYZ();
                ClsXYZ ww = new ClsXYZ();

                // Starts one step past sk and stops before ek, so neither end comes from this
                // loop. With sk 0, ek 1.2 and a step of 0.5, it gives angles 0.5 and 1.0, then Ep.
                for (double k = sk + rad; k < ek; k += rad)
                {
                    w = Cp.polarToRect(rr, k);
                    ww.Set(w.x, 0, w.y);
                    ps.Add(ww);
                }

                ww.Set(Ep.x, 0, Ep.y);
                ps.Add(ww);
            }
            else
            {
                ClsXYZ w = new ClsXYZ();
                ClsXYZ ww = new ClsXYZ();

                // Mirrors the loop above from ek downward, used when Ps is not Sp; Sp is added
                // last.
                for (double k = ek - rad; k > sk; k -= rad)
                {
                    w = Cp.polarToRect(rr, k);
                    ww.Set(w.x, 0, w.y);
                    ps.Add(ww);
                }

                ww.Set(Sp.x, 0, Sp.y);
                ps.Add(ww);
            }

            return ps;
        }
    }
}
