using TalvaTia;
using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.Fig
{
    /// <summary>
    /// Base of every figure; Em holds the shared element attributes.
    /// </summary>
    public class ClsFig
    {
        public ClsElm Em = new ClsElm();
        public ClsFig()
        {
        }
    }
}
