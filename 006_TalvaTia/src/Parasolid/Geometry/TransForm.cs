/*
 * Holds one transform record read from a comma-separated line: numeric references to linked
 * objects, a 3 by 3 rotation matrix, a translation vector, a scale, a flag and a perspective
 * vector, each taken from a fixed field position.
 */
using System;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
namespace TalvaTia.Parasolid.Geometry
{
    public class TransForm
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public AttribGroupU pAtGroup = null;
        public double[,] rotationMat = new double[3, 3];
        public ClsXYZ TransVec = new ClsXYZ();
        public double Scale = 0;
        public uint Flag = 0;
        public ClsXYZ PerspVec = new ClsXYZ();
        public TransFormOwner pOwner = null;
        public TransForm pNext = null;
        public TransForm pPrev = null;
        public GeometricOwner pGeOwner = null;

        /// <summary>
        /// Needs at least 24 fields (positions 0 to 23); a shorter record throws
        /// IndexOutOfRangeException, leaving the later fields unset.
        /// </summary>
        public void Set(string str)
        {
            string[] strL = str.Split(',');
            Index = ClsValue.StrToInt(strL[2]);
            Id = ClsValue.StrToInt(strL[2]);
            AtGroup = ClsValue.StrToInt(strL[3]);
            Owner = ClsValue.StrToInt(strL[4]);
            Next = ClsValue.StrToInt(strL[5]);
            Prev = ClsValue.StrToInt(strL[6]);
            // The nine values fill the matrix row by row, so field 7 + 3r + c lands in
            // rotationMat[r, c]; for example, field 11 goes to [1, 1].
            rotationMat[0, 0] = ClsValue.StrToDouble(strL[7]);
            rotationMat[0, 1] = ClsValue.StrToDouble(strL[8]);
            rotationMat[0, 2] = ClsValue.StrToDouble(strL[9]);
            rotationMat[1, 0] = ClsValue.StrToDouble(strL[10]);
            rotationMat[1, 1] = ClsValue.StrToDouble(strL[11]);
            rotationMat[1, 2] = ClsValue.StrToDouble(strL[12]);
            rotationMat[2, 0] = ClsValue.StrToDouble(strL[13]);
            rotationMat[2, 1] = ClsValue.StrToDouble(strL[14]);
            rotationMat[2, 2] = ClsValue.StrToDouble(strL[15]);
            TransVec.x = ClsValue.StrToDouble(strL[16]);
            TransVec.y = ClsValue.StrToDouble(strL[17]);
            TransVec.z = ClsValue.StrToDouble(strL[18]);
            Scale = ClsValue.StrToDouble(strL[19]);
            // uint.Parse throws FormatException on text that is not a plain unsigned number and
            // OverflowException on a negative value.
            Flag = uint.Parse(strL[20]);
            PerspVec.x = ClsValue.StrToDouble(strL[21]);
            PerspVec.y = ClsValue.StrToDouble(strL[22]);
            PerspVec.z = ClsValue.StrToDouble(strL[23]);
        }
    }
}
