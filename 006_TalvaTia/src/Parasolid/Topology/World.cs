/*
 * Top-level world record. Set turns positions 2 to 13 of one comma-separated line into integer
 * references and counters, so a line needs at least 14 fields. Nothing in this class resolves the
 * references, so the pointer fields stay null after Set.
 */
using System;

namespace TalvaTia.Parasolid.Topology
{
    public class World
    {
        #region variables
        public int Index = 0;
        public int Assembly = 0;
        public int Attribute = 0;
        public int Body = 0;
        public int Transform = 0;
        public int Surface = 0;
        public int Curve = 0;
        public int Point = 0;
        public int Alive = 0;
        public int AttribDef = 0;
        public int HighId = 0;
        public int CurrentId = 0;
        #endregion
        #region pointers
        public Assembly pAssembly;
        public AssociatedData.AttributePs pAttribute;
        public Body pBody;
        public Geometry.TransForm pTransform;
        public Geometry.SurfaceU pSurface;
        public Geometry.CurveU pCurve;
        public Geometry.Point pPoint;
        public AssociatedData.AttribDef pAttribDef;
        #endregion

        #region methods
        /// <summary>
        /// Every field, including HighId and CurrentId, goes through StrToInt. Unlike Edge and
        /// Vertex, no token is treated as "?".
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Assembly = SYS.ClsValue.StrToInt(arrStr[3]);
            Attribute = SYS.ClsValue.StrToInt(arrStr[4]);
            Body = SYS.ClsValue.StrToInt(arrStr[5]);
            Transform = SYS.ClsValue.StrToInt(arrStr[6]);
            Surface = SYS.ClsValue.StrToInt(arrStr[7]);
            Curve = SYS.ClsValue.StrToInt(arrStr[8]);
            Point = SYS.ClsValue.StrToInt(arrStr[9]);
            Alive = SYS.ClsValue.StrToInt(arrStr[10]);
            AttribDef = SYS.ClsValue.StrToInt(arrStr[11]);
            HighId = SYS.ClsValue.StrToInt(arrStr[12]);
            CurrentId = SYS.ClsValue.StrToInt(arrStr[13]);
        }
        #endregion
    }
}
