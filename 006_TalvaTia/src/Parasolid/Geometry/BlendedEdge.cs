/*
 * Parses a comma-separated blended-edge surface record: link indexes, a blend type, two surface
 * indexes, a spine index, two ranges, two weights, two boundary indexes and start and end indexes.
 * All reference fields stay null, because this code only parses indexes.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Geometry
{
    public class BlendedEdge
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        /// <summary>
        /// These two constants name the blend-type letters that Set tells apart; BlendType starts
        /// as the rolling value 'R'.
        /// </summary>
        public const char SCH_rolling_ball = 'R';
        public const char SCH_cliff_ball = 'E';
        public char BlendType = 'R';
        public int SurfaceA = 0;
        public int SurfaceB = 0;
        public int Spine = 0;
        public double range1 = 0.0;
        public double range2 = 0.0;
        public double ThumbWt1 = 0.0;
        public double ThumbWt2 = 0.0;
        public int Boundary1 = 0;
        public int Boundary2 = 0;
        public int Start = 0;
        public int End = 0;
        public AttribGroupU pAtGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        public SurfaceU pSurfaceA = null;
        public SurfaceU pSurfaceB = null;
        public CurveU pSpine = null;
        public SurfaceU pBoundary1 = null;
        public SurfaceU pBoundary2 = null;
        public Limit pStart = null;
        public Limit pEnd = null;
        /// <summary>
        /// Reads fields 2 to 21 by position, so the record needs at least 22 comma-separated
        /// fields.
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
            // Only an exact "E" selects the cliff type; any other text leaves 'R'.
            if (a[10] == "E") BlendType = 'E';

            SurfaceA = ClsValue.StrToInt(a[11]);
            SurfaceB = ClsValue.StrToInt(a[12]);
            Spine = ClsValue.StrToInt(a[13]);
            // Fields 14 to 17 are parsed as doubles, while every other numeric field is parsed as
            // an integer.
            range1 = ClsValue.StrToDouble(a[14]);
            range2 = ClsValue.StrToDouble(a[15]);
            ThumbWt1 = ClsValue.StrToDouble(a[16]);
            ThumbWt2 = ClsValue.StrToDouble(a[17]);
            Boundary1 = ClsValue.StrToInt(a[18]);
            Boundary2 = ClsValue.StrToInt(a[19]);
            Start = ClsValue.StrToInt(a[20]);
            End = ClsValue.StrToInt(a[21]);
        }        
    }
}
