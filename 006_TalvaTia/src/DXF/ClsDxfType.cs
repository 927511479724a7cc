/*
 * Declares string constants holding the namespace-qualified class names of the DXF entity reader
 * classes, one per entity kind. They are plain strings, so any comparison against them matches
 * only the exact spelling and casing given here.
 */
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    public class ClsDxfType
    {
        //図面要素種別定数
        public const string DxfTypePoint = "TalvaTia.DXF.ClsDxfPoint";    //Point点
        public const string DxfTypeLine = "TalvaTia.DXF.ClsDxfLine";      //Line線
        public const string DxfTypeArc = "TalvaTia.DXF.ClsDxfArc";        //Arc円弧
        public const string DxfTypeSolid = "TalvaTia.DXF.ClsDxfSolid";    //Solid三角面

        /// <summary>
        /// The vertex, text and spline names match the classes ClsDxfVertex, ClsDxfText and
        /// ClsDxfSpline in TalvaTia.DXF.
        /// </summary>
        public const string DxfTypeVertex = "TalvaTia.DXF.ClsDxfVertex";    //Vertex頂点
        public const string DxfTypePolyline = "TalvaTia.DXF.ClsDxfPolyLine";//PolyLine
        public const string DxfTypeLwPolyline = "TalvaTia.DXF.ClsDxfLwPolyLine";//LwPolyLine
        public const string DxfTypeText = "TalvaTia.DXF.ClsDxfText";        //Text文字列
        public const string DxfTypeDimension = "TalvaTia.DXF.ClsDxfDimension";//Dimension寸法
        public const string DxfTypeSpline = "TalvaTia.DXF.ClsDxfSpline";    //Spline
        public const string DxfTypeMText = "TalvaTia.DXF.ClsDxfMtext";    //Mtext文字列
        public const string DxfTypeLeader = "TalvaTia.DXF.ClsDxfLeader";     //LEADER引出線
        public const string DxfTypeBlock = "TalvaTia.DXF.ClsDxfBlock";     //ブロック
        public const string DxfTypeInsert = "TalvaTia.DXF.ClsDxfInsert";     //挿入
    }
}
