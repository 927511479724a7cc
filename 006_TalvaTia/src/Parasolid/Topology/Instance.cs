/*
 * Instance record: Set turns positions 2 to 12 of one comma-separated line into integer
 * references. No method in this class resolves them, so the pointer fields keep their null default
 * after Set.
 */
using System;


namespace TalvaTia.Parasolid.Topology
{
    public class Instance
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Type = 0;
        public int Part = 0;
        public int Transform = 0;
        public int Assembly = 0;
        public int NextInPart = 0;
        public int PrevInPart = 0;
        public int NextOfPart = 0;
        public int PrevOfPart = 0;
        #endregion
        #region pointers
        public TalvaTia.Parasolid.SchemaDefinition.AttribGroupU pAtGroup;
        public Part pPart;
        public TalvaTia.Parasolid.Geometry.TransForm pTransform;
        public Assembly pAssembly;
        public Instance pNextInPart;
        public Instance pPrevInPart;
        public Instance pNextOfPart;
        public Instance pPrevOfPart;
        #endregion
        #region methods
        /// <summary>
        /// A line needs at least 13 fields, and positions 0 and 1 are skipped. Type is stored as
        /// read, with no check against the InstanceType codes.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            AtGroup = SYS.ClsValue.StrToInt(arrStr[4]);
            Type = SYS.ClsValue.StrToInt(arrStr[5]);
            Part = SYS.ClsValue.StrToInt(arrStr[6]);
            Transform = SYS.ClsValue.StrToInt(arrStr[7]);
            Assembly = SYS.ClsValue.StrToInt(arrStr[8]);
            NextInPart = SYS.ClsValue.StrToInt(arrStr[9]);
            PrevInPart = SYS.ClsValue.StrToInt(arrStr[10]);
            NextOfPart = SYS.ClsValue.StrToInt(arrStr[11]);
            PrevOfPart = SYS.ClsValue.StrToInt(arrStr[12]);
        }
        #endregion
    }
}
