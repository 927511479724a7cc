using TalvaTia.SET;

namespace TalvaTia.ClsNC.WjFlow
{
    /// <summary>Figure type codes of the wire-jet flow (ClsElm.FigType).</summary>
    public class ClsBase
    {
        public enum wEnumFigType
        {
            wjFjLeed = ClsElmType.Fig_WjLeed,
        }
    }
}
