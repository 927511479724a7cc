/*
 * Holds a point with u and v values, a tangent and a parameter, plus HvecList, the untyped
 * ArrayList subclass that Limit keeps.
 */
using System;
using System.Collections;
using TalvaTia.Fig;
namespace TalvaTia.Parasolid.Geometry
{
    public class Hvec
    {
        public int Index = 0;
        public ClsXYZ pVec = new ClsXYZ();
        public Double u1 = 0.0;
        public Double u2 = 0.0;
        public Double v1 = 0.0;
        public Double v2 = 0.0;
        public ClsXYZ Tang = new ClsXYZ();
        public Double tt = 0.0;
    }
    public class HvecList : ArrayList
    {
    }
}
