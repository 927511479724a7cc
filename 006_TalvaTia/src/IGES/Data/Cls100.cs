/*
 * Parses a type 100 parameter list into a ClsArc built from three 2D points in fields 2–7; field 1
 * is skipped and no z value is read.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.IGES.Data
{
    public class Cls100
    {
        public int No = 0;
        public ClsArc Arc = new ClsArc();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            ClsXYZ xyz1 = new ClsXYZ();
            xyz1.x = ClsValue.StrToDouble(strA[2]);
            xyz1.y = ClsValue.StrToDouble(strA[3]);
            ClsXYZ xyzC = new ClsXYZ();
            xyzC.x = ClsValue.StrToDouble(strA[4]);
            xyzC.y = ClsValue.StrToDouble(strA[5]);
            ClsXYZ xyz2 = new ClsXYZ();
            xyz2.x = ClsValue.StrToDouble(strA[6]);
            xyz2.y = ClsValue.StrToDouble(strA[7]);
            // The radius is the 2D distance between the first and second points; for example (0,0)
            // and (3,4) give 5.
            double rr = xyz1.Distance2D(xyzC);
            this.Arc.Set(xyz1, rr, xyzC, xyz2);
        }
    }
}
