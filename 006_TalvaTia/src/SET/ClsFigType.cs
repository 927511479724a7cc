/*
 * Collects the constants that figure code compares against in one place. The full type-name
 * strings are matched against GetType().ToString(). The element kind codes come from ClsElmType,
 * the search kinds from ClsFigList and the offset line ends from ClsFigA. Every numeric member is
 * a const taken from another class, so its value is whatever that source constant holds.
 */
namespace TalvaTia.SET
{
    /// <summary>
    /// Figure kinds: the run-time type names that figure lists compare GetType().ToString() with,
    /// the ClsElm.FigType codes (ClsElmType) and the search kinds of ClsFigList.SearchNearestFig.
    /// </summary>
    public class ClsFigType
    {
        /// <summary>
        /// Each string is a namespace-qualified name as Type.ToString gives it for a non-generic
        /// class. Matching is exact, so a subclass, or a class moved to another namespace, does not
        /// match its entry.
        /// </summary>
        public const string strClsLine = "TalvaTia.Fig.ClsLine";
        public const string strClsArc = "TalvaTia.Fig.ClsArc";
        public const string strClsPoint = "TalvaTia.Fig.ClsPoint";
        public const string strClsText = "TalvaTia.Fig.ClsText";
        public const string strClsText2 = "TalvaTia.Fig.ClsText2";
        public const string strClsTriAngle = "TalvaTia.Fig.ClsTriAngle";
        public const string strClsXYZ = "TalvaTia.Fig.ClsXYZ";
        public const string strClsSquare = "TalvaTia.Fig.ClsSquare";
        public const string strClsNop = "TalvaTia.Fig.ClsNop";
        public const string strClsCube = "TalvaTia.Fig3D.ClsCube";
        public const string strClsFigList = "TalvaTia.FigList.ClsFigList";
        public const string strClsNcData = "TalvaTia.NC.ClsNcData";
        public const string strClsDim = "TalvaTia.Dim.ClsDimension";
        public const string strClsG01 = "TalvaTia.Pocket.ClsG01";
        public const string strClsG02 = "TalvaTia.Pocket.ClsG02";
        public const string strClsG03 = "TalvaTia.Pocket.ClsG03";
        public const string strClsBranch = "TalvaTia.Electric.ClsBranch";
        public const string strClsNode = "TalvaTia.Electric.ClsNode";
        public const string strClsTana = "TalvaTia.Chinretsu.ClsTana";
        public const string strClsWjFjLeed = "TalvaTia.ClsNC.WjFlow.ClsLeed";

        // ClsElm.FigType
        public const int ePoint = ClsElmType.Fig_POINT;
        public const int eLine = ClsElmType.Fig_LINE;
        public const int eArc = ClsElmType.Fig_ARC;
        /// <summary>
        /// Arc and eArc hold the same code, so either name matches an arc's FigType.
        /// </summary>
        public const int Arc = ClsElmType.Fig_ARC;
        public const int eText = ClsElmType.Fig_TEXT;
        public const int eText2 = ClsElmType.Fig_TEXT2;
        public const int eDim = ClsElmType.Fig_DIM;         // 寸法
        public const int eDimAng = ClsElmType.Fig_DIMA;     // 角度寸法
        public const int eDimOn = ClsElmType.Fig_DIMP;      // 位置指定寸法
        public const int eDimOne = ClsElmType.Fig_DIMR;     // 半径寸法
        public const int eDimAngOne = ClsElmType.Fig_DIMD;  // 直径寸法
        public const int eNcData = ClsElmType.Fig_NCDT;
        public const int eFjLeed = ClsElmType.Fig_WjLeed;
        public const int eTriAngle = ClsElmType.Fig_TRIANGLE;
        public const int eVectorFig = ClsElmType.Fig_VectorF;

        // SearchNearestFig の検索対象
        public const int en_Point = FigList.ClsFigList.SRCH_POINT;
        /// <summary>
        /// en_Circle takes SRCH_ARC, so asking SearchNearestFig for circles is the same as asking
        /// it for arcs.
        /// </summary>
        public const int en_Line = FigList.ClsFigList.SRCH_LINE;
        public const int en_Circle = FigList.ClsFigList.SRCH_ARC;

        // オフセット方向線の始点/終点 (ClsFigA)
        public const int SwStart = ClsFigA.SwStart;
        public const int SwEnd = ClsFigA.SwEnd;
    }
}
