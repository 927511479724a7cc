/*
 * Holds a PE curve record: the shared header, an external or internal type, and the indices of its
 * data, transform and internal geometry, read by Set from fields 2 to 13. The reference fields are
 * not filled here, and PeIntGeomList is an untyped ArrayList.
 */
using System;
using System.Collections;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class PeCurve
    {
        /// <summary>
        /// Type letters; Set writes 'I' only when field 10 is exactly "I", otherwise Type stays
        /// 'E'.
        /// </summary>
        public const char SCH_external = 'E';
        public const char SCH_internal = 'I';

        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0; public SchemaDefinition.AttribGroupU pAtGroup;
        public int Owner = 0; public SchemaDefinition.SurfaceOwnerU pOwner;
        public int Next = 0; public SurfaceU pNext;
        public int Prev = 0; public SurfaceU pPrev;
        public int GoOwner = 0; public GeometricOwner pGeOwner;
        public char Sense = '+';
        public char Type = 'E';
        public int Data = 0; public PeData pData;
        public int Tf = 0; public TransForm pTf;
        public int IntGeom = 0; public PeIntGeomList GeomList;
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            Id = SYS.ClsValue.StrToInt(Dat[3]);
            AtGroup = SYS.ClsValue.StrToInt(Dat[4]);
            Owner = SYS.ClsValue.StrToInt(Dat[5]);
            Next = SYS.ClsValue.StrToInt(Dat[6]);
            Prev = SYS.ClsValue.StrToInt(Dat[7]);
            GoOwner = SYS.ClsValue.StrToInt(Dat[8]);
            if(Dat[9].Equals("-")) Sense = '-';
            if(Dat[10].Equals("I")) Type = 'I';
            Data = SYS.ClsValue.StrToInt(Dat[11]);
            Tf = SYS.ClsValue.StrToInt(Dat[12]);
            IntGeom = SYS.ClsValue.StrToInt(Dat[13]);
        }
    }
    public class PeIntGeomList : ArrayList
    {
    }
}
