/*
 * Describes an arrow as a start and end point with a head length, head angle and switch value,
 * styled through the inherited Em element; Init restores the defaults and the Set overloads copy
 * geometry or style in.
 */
using TalvaTia;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    public class ClsArrow : ClsFig
    {
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();
        public double YaLen = 5.0;
        public double YaAng = 15.0;
        public int YaSw = 0;
        public const int SwStart = 1;
        public const int SwEnd = 2;

        public ClsArrow()
        {
            Init();
        }

        public void Init()
        {
            Em.Init();
            Sp.Init();
            Ep.Init();
            YaLen = 5.0;
            YaAng = 15.0;
            YaSw = 0;
        }

        /// <summary>
        /// Copies only style and end points; YaLen, YaAng and YaSw keep their current values.
        /// </summary>
        public void Set(ClsArrow obj)
        {
            Em.Init();
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
        }

        public void Set(ClsSetData obj)
        {
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        public void Set(ClsElm obj)
        {
            Em.Set(obj);
        }
    }
}
