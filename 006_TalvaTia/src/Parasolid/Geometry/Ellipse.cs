/*
 * Holds an ellipse curve record read from one comma-separated line. Fields 2 to 9 give the index,
 * the id, the integer indices of linked records and the sense. Fields 10 to 20 give the centre,
 * the normal, the X axis and the two radii. Only the integer indices are stored here, and nothing
 * in this class resolves the p-prefixed reference fields.
 */
using System;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class Ellipse
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0; public SchemaDefinition.AttribGroupU pAtGroup; 
        public int Owner = 0; public SchemaDefinition.CurveOwnerU pOwner;
        public int Next = 0; public CurveU pNext; 
        public int Prev = 0; public CurveU pPrev;
        public int GoOwner = 0; public GeometricOwner pGeOwner;
        /// <summary>
        /// Becomes '-' only when field 9 is exactly "-"; any other text, including "+", leaves the
        /// default.
        /// </summary>
        public char Sense = '+';
        public Fig.ClsXYZ Center = new Fig.ClsXYZ();
        public Fig.ClsXYZ Normal = new Fig.ClsXYZ();
        public Fig.ClsXYZ AxisX = new Fig.ClsXYZ();
        public Double MajorR = 0.0;
        public Double MinorR = 0.0;
        /// <summary>
        /// Reads fields by fixed position from 2 to 20, so the record needs at least 21 fields or
        /// the indexing throws IndexOutOfRangeException; fields 0 and 1 are not read.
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
            GoOwner = SYS.ClsValue.StrToInt(Dat[8]);
            if (Dat[9].Equals("-")) Sense = '-';
            Center.x = SYS.ClsValue.StrToDouble(Dat[10]);
            Center.y = SYS.ClsValue.StrToDouble(Dat[11]);
            Center.z = SYS.ClsValue.StrToDouble(Dat[12]);
            Normal.x = SYS.ClsValue.StrToDouble(Dat[13]);
            Normal.y = SYS.ClsValue.StrToDouble(Dat[14]);
            Normal.z = SYS.ClsValue.StrToDouble(Dat[15]);
            AxisX.x = SYS.ClsValue.StrToDouble(Dat[16]);
            AxisX.y = SYS.ClsValue.StrToDouble(Dat[17]);
            AxisX.z = SYS.ClsValue.StrToDouble(Dat[18]);
            MajorR = SYS.ClsValue.StrToDouble(Dat[19]);
            MinorR = SYS.ClsValue.StrToDouble(Dat[20]);
        }
    }
}
