/*
 * Holds a PE surface record with the shared surface header, a type letter, and the indices of its
 * data, transform and internal geometry. Set reads these from fields 2 to 13 and does not resolve
 * the reference fields.
 */
using System;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class PeSurf
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0; public SchemaDefinition.AttribGroupU pAtGroup;
        public int Owner = 0; public SchemaDefinition.SurfaceOwnerU pOwner;
        public int Next = 0; public SurfaceU pNext;
        public int Prev = 0; public SurfaceU pPrev;
        public int GoOwner = 0; public GeometricOwner pGeOwner;
        public char Sense = '+';
        public char Type = ' ';
        public int Data = 0; public PeData pData;
        public int Tf = 0; public TransForm pTf;
        public int InternalGeom = 0; public PeIntGeom pIntGeom;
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
            // Type takes the first character of field 10 as it stands, so an empty field throws
            // IndexOutOfRangeException at s[0].
            String s = Dat[10];
            Type = s[0];
            Data = SYS.ClsValue.StrToInt(Dat[11]);
            Tf = SYS.ClsValue.StrToInt(Dat[12]);
            InternalGeom = SYS.ClsValue.StrToInt(Dat[13]);
        }
    }
}
