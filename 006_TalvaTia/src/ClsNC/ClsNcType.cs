/*
 * Full type names as GetType().ToString() reports them, the same literals ClsNcEditData compares
 * obj against.
 */
namespace TalvaTia.ClsNC
{
    class ClsNcType
    {
        public const string strGLine = "TalvaTia.ClsNC.ClsGLine";
        public const string strGArc = "TalvaTia.ClsNC.ClsGArc";
        public const string strGNop = "TalvaTia.Fig.ClsNop";
        public const string strNop = "TalvaTia.Cls2D.ClsNop";

    }
}
