/*
 * Parses a comma-separated blend-bound surface record into integer link fields. It declares
 * reference fields but sets none of them, so they stay null.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Geometry
{
    public class BlendBound
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        public int Boundary = 0;
        public int Blend = 0;
        public AttribGroupU pAtGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        public SurfaceU pBoundary = null;
        public void Set(string str)
        {
            string[] a = str.Split(',');
            Index = ClsValue.StrToInt(a[2]);
            Id = ClsValue.StrToInt(a[3]);
            Group = ClsValue.StrToInt(a[4]);
            Owner = ClsValue.StrToInt(a[5]);
            Next = ClsValue.StrToInt(a[6]);
            Prev = ClsValue.StrToInt(a[7]);
            GeOwner = ClsValue.StrToInt(a[8]);
            // Only an exact "-" sets the sense to '-'. Fields 10 and 11 give the Boundary and
            // Blend indexes, so the string needs at least 12 fields.
            if (a[9] == "-") Sense = '-';
            Boundary = ClsValue.StrToInt(a[10]);
            Blend = ClsValue.StrToInt(a[11]);
        }
    }
}
