/*
 * Parses a comma-separated cone surface record into link indexes, a point vector, an axis, a
 * radius, the sine and cosine of an angle, and an x axis. The reference fields are declared but
 * never set here.
 */
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class Cone
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        public ClsXYZ pVec = new ClsXYZ();
        public ClsXYZ Axis = new ClsXYZ();
        public double rr = 0.0;
        public double SinAngle = 0.0;
        public double CosAngle = 0.0;
        public ClsXYZ AxsX = new ClsXYZ();
        public AttribGroupU pAtGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        /// <summary>
        /// Reads fields 2 to 21 by position, so the record needs at least 22 fields. Only an exact
        /// "-" in field 9 changes the sense.
        /// </summary>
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
            if (a[9] == "-") Sense = '-';
            // Fields 10 to 21 are all doubles, read in this order: point vector (10–12), axis
            // (13–15), radius (16), sine (17), cosine (18), x axis (19–21).
            pVec.x = ClsValue.StrToDouble(a[10]);
            pVec.y = ClsValue.StrToDouble(a[11]);
            pVec.z = ClsValue.StrToDouble(a[12]);
            Axis.x = ClsValue.StrToDouble(a[13]);
            Axis.y = ClsValue.StrToDouble(a[14]);
            Axis.z = ClsValue.StrToDouble(a[15]);
            rr = ClsValue.StrToDouble(a[16]);
            SinAngle = ClsValue.StrToDouble(a[17]);
            CosAngle = ClsValue.StrToDouble(a[18]);
            AxsX.x = ClsValue.StrToDouble(a[19]);
            AxsX.y = ClsValue.StrToDouble(a[20]);
            AxsX.z = ClsValue.StrToDouble(a[21]);
        }
    }
}
