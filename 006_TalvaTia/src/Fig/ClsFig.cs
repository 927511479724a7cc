/*
 * Base class for the figure types, giving each an Em element for type and style and sharing angle
 * constants and enumerations for crossings and point positions.
 */
using TalvaTia;
using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.Fig
{
    public class ClsFig
    {
        public ClsElm Em = new ClsElm();
        /// <summary>
        /// PI2 is a full turn; multiplying degrees by PI180 gives radians.
        /// </summary>
        public const double PI2 = System.Math.PI * 2.0;
        public const double PI180 = System.Math.PI / 180.0;
        /// <summary>点が図形のどこにあるか (Edge1:始点側 Edge2:終点側)</summary>
        public enum e_OnLine { Non = 0, Edge1 = 1, Edge2 = 2, Edge = 3, Center = 4 }
        /// <summary>交点の数</summary>
        public enum e_Crs { Non = 0, Single = 1, Double = 2 }
        /// <summary>円の上か内か</summary>
        public enum e_On { On = 0, In = 1 }
        /// <summary>円弧の角度範囲の内か外か</summary>
        public enum e_Inout { Outside = 0, Inside = 1 }
        public ClsFig()
        {
        }
    }
}
