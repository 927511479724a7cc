using System.Collections;

namespace TalvaTia.Parasolid
{
    /// <summary>
    /// One node type of a transmit file: its name and how many fields follow its type code.
    /// Sense, LogicTF, LogicTF2, TypeSV, TypeHTLB and PosChar give the 1-based field that holds
    /// a sign, a T/F flag, an S/V type, an H/T/L/B type or run-together characters (CntChar of
    /// them); 0 means the node has no such field.
    /// </summary>
    public class ClsNode
    {
        public string NodeName = "";
        public int Version12 = 0;
        public int CntChar = 0;
        public int PosChar = 0;
        public int LogicTF = 0;
        public int LogicTF2 = 0;
        public int Sense = 0;
        public int TypeHTLB = 0;
        public int TypeSV = 0;
    }

    /// <summary>
    /// The node types that DataList.Load reads, by type code. The field counts are those that
    /// each record class's Set reads (the type code and the name come first); for the nodes of
    /// variable length, Parasolid.AnalizeB adds the length read from the record.
    /// </summary>
    public class NodeTypes
    {
        readonly Hashtable table = new Hashtable();

        public void Init()
        {
            table.Clear();
            Add(10, "ASSEMBLY", 18);
            Add(11, "INSTANCE", 11);
            Add(12, "BODY", 24);
            Add(13, "SHELL", 10);
            Add(14, "FACE", 15, sense: 10);
            Add(15, "LOOP", 6);
            Add(16, "EDGE", 11);
            Add(17, "FIN", 11, sense: 11);
            Add(18, "VERTEX", 9);
            Add(19, "REGION", 8, typeSV: 8);
            Add(29, "POINT", 9);
            Add(30, "LINE", 14, sense: 8);
            Add(31, "CIRCLE", 18, sense: 8);
            Add(32, "ELLIPSE", 19, sense: 8);
            Add(38, "INTERSECTION", 13, sense: 8);
            Add(40, "CHART", 9);
            Add(41, "LIMIT", 6, typeHTLB: 3);
            Add(45, "BSPLINE_VERTICES", 2);
            Add(50, "PLANE", 17, sense: 8);
            Add(51, "CYLINDER", 18, sense: 8);
            Add(52, "CONE", 20, sense: 8);
            Add(53, "SPHERE", 18, sense: 8);
            Add(54, "TORUS", 19, sense: 8);
            Add(56, "BLENDED_EDGE", 20, sense: 8);
            Add(59, "BLEND_BOUND", 10, sense: 8);
            Add(60, "OFFSET_SURF", 13, sense: 8);
            Add(67, "SWEPT_SURF", 13, sense: 8);
            Add(68, "SPUN_SURF", 27, sense: 8);
            Add(70, "LIST", 13, logicTF: 13);
            Add(74, "POINTER_LIS_BLOCK", 4);
            Add(79, "ATT_DEF_ID", 3);
            Add(80, "ATTRIB_DEF", 5);
            Add(81, "ATTRIBUTE", 9);
            Add(82, "INT_VALUES", 2);
            Add(83, "REAL_VALUES", 2);
            Add(84, "CHAR_VALUES", 2);
            Add(85, "POINT_VALUES", 2);
            Add(86, "VECTOR_VALUES", 2);
            Add(87, "AXIS_VALUES", 2);
            Add(88, "TAG_VALUES", 2);
            Add(89, "DIRECTION_VALUES", 2);
            Add(90, "GROUP", 8);
            Add(91, "MEMBER_OF_GROUP", 8);
            Add(98, "UNICODE_VALUES", 2);
            Add(99, "FIELD_NAMES", 2);
            Add(100, "TRANSFORM", 22);
            Add(101, "WORLD", 12);
            Add(102, "KEY", 2);
            Add(120, "PE_SURF", 12, sense: 8);
            Add(121, "INT_PE_DATA", 2);
            Add(122, "EXT_PE_DATA", 2);
            Add(124, "B_SURFACE", 10, sense: 8);
            Add(125, "SURFACE_DATA", 26);
            Add(126, "NURBS_SURF", 21, logicTF: 2, logicTF2: 12);
            Add(127, "KNOT_MULT", 2);
            Add(128, "KNOT_SET", 2);
            Add(130, "PE_CURVE", 12, sense: 8);
            Add(133, "TRIMMED_CURVE", 17, sense: 8);
            Add(134, "B_CURVE", 10, sense: 8);
            Add(135, "CURVE_DATA", 3);
            Add(136, "NURBS_CURVE", 13, logicTF: 7);
            Add(137, "SP_CURVE", 12, sense: 8);
            Add(141, "GEOMETRIC_OWNER", 5);
            Add(163, "HELIX_CU_FORM", 2);
            Add(184, "HELIX_SU_FORM", 2);
        }

        void Add(int code, string name, int fields, int sense = 0, int logicTF = 0, int logicTF2 = 0, int typeSV = 0, int typeHTLB = 0)
        {
            table[code.ToString()] = new ClsNode
            {
                NodeName = name, Version12 = fields, Sense = sense, LogicTF = logicTF, LogicTF2 = logicTF2,
                TypeSV = typeSV, TypeHTLB = typeHTLB,
            };
        }

        /// <summary>The node's name for a type code, or "" for any other token.</summary>
        public string GetCodeA(string str)
        {
            ClsNode nd = (ClsNode)table[str];
            return nd == null ? "" : nd.NodeName;
        }

        /// <summary>
        /// A new node for a type code (callers change its field count), or a node with an empty
        /// name for any other token.
        /// </summary>
        public ClsNode GetNode(string str)
        {
            ClsNode nd = (ClsNode)table[str];
            if (nd == null) return new ClsNode();
            return new ClsNode
            {
                NodeName = nd.NodeName, Version12 = nd.Version12, CntChar = nd.CntChar, PosChar = nd.PosChar,
                LogicTF = nd.LogicTF, LogicTF2 = nd.LogicTF2, Sense = nd.Sense, TypeHTLB = nd.TypeHTLB, TypeSV = nd.TypeSV,
            };
        }
    }
}
