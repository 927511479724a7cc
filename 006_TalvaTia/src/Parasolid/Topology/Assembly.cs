/*
 * Holds one assembly record parsed from a comma-joined line. Set reads fields 2 through 19, in
 * order, into the integer and double fields, skipping the first two, which in AnalizeB records are
 * the type token and the node name; ResSize and ResLine are parsed as doubles. The p-prefixed
 * fields are object links matching the integer indexes, and nothing in this file fills them.
 */
using System;
using System.Collections.Generic;
using TalvaTia.Parasolid;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.Parasolid.AssociatedData;
using TalvaTia.Parasolid.Geometry;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Topology
{
    public class Assembly
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int AttribChain = 0;
        public int List = 0;
        public int Surface = 0;
        public int Curve = 0;
        public int Point = 0;
        public int Key = 0;
        public double ResSize = 0;
        public double ResLine = 0;
        public int RefInstance = 0;
        public int Next = 0;
        public int Prev = 0;
        public int State = 0;
        public int Owner = 0;
        public int Type = 0;
        public int SubInstance = 0;
        /// <summary>
        /// Object links for the integer indexes above; Set leaves them unset.
        /// </summary>
        public AttribGroupU pAtGroup;
        public List pAtChain;
        public List pList;
        public SurfaceU pSurface;
        public CurveU pCurve;
        public Point pPoint;
        public Key pKey;
        public Instance pRefInstance;
        public Assembly pNext;
        public Assembly pPrev;
        public World pOwner;
        public Instance pSubInstance;
        /// <summary>
        /// A record with fewer than 20 fields makes the array access throw
        /// IndexOutOfRangeException; extra fields are ignored.
        /// </summary>
        public void Set(string str)
        {
            string[] strL1 = str.Split(',');

            Index = ClsValue.StrToInt(strL1[2]);
            Id = ClsValue.StrToInt(strL1[3]);
            AtGroup = ClsValue.StrToInt(strL1[4]);
            AttribChain = ClsValue.StrToInt(strL1[5]);
            List = ClsValue.StrToInt(strL1[6]);
            Surface = ClsValue.StrToInt(strL1[7]);
            Curve = ClsValue.StrToInt(strL1[8]);
            Point = ClsValue.StrToInt(strL1[9]);
            Key = ClsValue.StrToInt(strL1[10]);
            ResSize = ClsValue.StrToDouble(strL1[11]);
            ResLine = ClsValue.StrToDouble(strL1[12]);
            RefInstance = ClsValue.StrToInt(strL1[13]);
            Next = ClsValue.StrToInt(strL1[14]);
            Prev = ClsValue.StrToInt(strL1[15]);
            State = ClsValue.StrToInt(strL1[16]);
            Owner = ClsValue.StrToInt(strL1[17]);
            Type = ClsValue.StrToInt(strL1[18]);
            SubInstance = ClsValue.StrToInt(strL1[19]);
        }

    }
}
