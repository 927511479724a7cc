/*
 * Holds a limit record: a type letter plus Cnt points read as x, y, z triples into XyzList.
 */
using System;
using TalvaTia.Fig;
namespace TalvaTia.Parasolid.Geometry
{
    public class Limit
    {
        /// <summary>
        /// Type codes, chosen by the first letter of field 4.
        /// </summary>
        public const char SCH_help = 'H';
        public const char SCH_terminator = 'T';
        public const char SCH_limit = 'L';
        public const char SCH_boundary = 'B';
        
        public int Cnt = 0;
        public int Index = 0;
        public char Type = ' ';
        public HvecList hvecList = new HvecList();
        public ClsXYZList XyzList = new ClsXYZList();

        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Cnt = SYS.ClsValue.StrToInt(Dat[2]);
            Index = SYS.ClsValue.StrToInt(Dat[3]);
            // If field 4 starts with any other letter, Type stays ' '.
            if (Dat[4].StartsWith("H")) Type = SCH_help;
            if (Dat[4].StartsWith("T")) Type = SCH_terminator;
            if (Dat[4].StartsWith("L")) Type = SCH_limit;
            if (Dat[4].StartsWith("B")) Type = SCH_boundary;

            XyzList.Clear();
            // Point i reads fields 5+3i to 7+3i, so Cnt = 2 uses fields 5 to 10 and the record
            // needs at least 5 + 3*Cnt fields. hvecList is not filled here.
            for (int i = 0; i < Cnt; i++) {
                ClsXYZ pt = new ClsXYZ();
                pt.x = SYS.ClsValue.StrToDouble(Dat[5 + i * 3]);
                pt.y = SYS.ClsValue.StrToDouble(Dat[5 + i * 3 + 1]);
                pt.z = SYS.ClsValue.StrToDouble(Dat[5 + i * 3 + 2]);
                XyzList.Add(pt);
            }
        }
    }
}
