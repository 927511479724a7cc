/*
 * Holds an offset surface record, all read by Set from fields 2 to 14. It contains the shared
 * surface header, a check state, a true-offset integer, the index of the base surface, and the
 * offset distance and scale.
 */
using System;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class OffsetSurface
    {
        /// <summary>
        /// Letters for Check; Set maps a field 10 of exactly "I" or "U" to them and leaves any
        /// other text as 'V'.
        /// </summary>
        public const char SCH_valid = 'V';
        public const char SCH_invalid = 'I';
        public const char SCH_unchecked = 'U';

        public int Index = 0;
        public int Id = 0;
        public int Group = 0; public SchemaDefinition.AttribGroupU pAtGroup;
        public int Owner = 0; public SchemaDefinition.SurfaceOwnerU pOwner;
        public int Next = 0; public SurfaceU pNext;
        public int Prev = 0; public SurfaceU pPrev;
        public int GeOwner = 0; public GeometricOwner pGeOwner;
        public char Sense = '+';
        public char Check = 'V';
        public int TrueOffset = 0;
        public int Surface = 0; public SurfaceU pSurface;
        public Double Offset = 0.0;
        public Double Scale = 0.0;
        /// <summary>
        /// Only integer indices are stored; this class does not resolve the p-prefixed references.
        /// </summary>
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            Id = SYS.ClsValue.StrToInt(Dat[3]);
            Group = SYS.ClsValue.StrToInt(Dat[4]);
            Owner = SYS.ClsValue.StrToInt(Dat[5]);
            Next = SYS.ClsValue.StrToInt(Dat[6]);
            Prev = SYS.ClsValue.StrToInt(Dat[7]);
            GeOwner = SYS.ClsValue.StrToInt(Dat[8]);
            if(Dat[9].Equals("-")) Sense = '-';
            if(Dat[10].Equals("I")) Check = 'I';
            if(Dat[10].Equals("U")) Check = 'U';
            TrueOffset = SYS.ClsValue.StrToInt(Dat[11]);
            Surface = SYS.ClsValue.StrToInt(Dat[12]);
            Offset = SYS.ClsValue.StrToDouble(Dat[13]);
            Scale = SYS.ClsValue.StrToDouble(Dat[14]);
        }
    }
}
