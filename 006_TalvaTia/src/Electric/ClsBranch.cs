/*
 * Two figure types for electric diagrams, both built on ClsFig. ClsBranch draws a straight line
 * from Sp to Ep and then its own figure list Dat. ClsNode draws an arc around a centre point with
 * two text labels placed from the arc radius. Each type has three Set overloads: one takes
 * geometry, one copies another instance part by part, and one takes colour, layer, line type and
 * width from a ClsSetData. Both Draw methods return without drawing when no Graphics is given.
 */
using System.Drawing;
namespace TalvaTia.Electric
{
    public class ClsBranch: Fig.ClsFig
    {
        /// <summary>
        /// Draw uses only Sp and Ep; Ap, Bp and Mp are reset by Init and copied by Set(ClsBranch)
        /// but are not drawn here.
        /// </summary>
        public Fig.ClsXYZ Sp = new Fig.ClsXYZ();
        public Fig.ClsXYZ Ap = new Fig.ClsXYZ();
        public Fig.ClsXYZ Ep = new Fig.ClsXYZ();
        public Fig.ClsXYZ Bp = new Fig.ClsXYZ();
        public Fig.ClsXYZ Mp = new Fig.ClsXYZ();
        public Fig.ClsArrow ArrowA = new Fig.ClsArrow();
        public Fig.ClsArrow ArrowB = new Fig.ClsArrow();
        public Fig.ClsArrow ArrowC = new Fig.ClsArrow();
        public Fig.ClsArrow ArrowD = new Fig.ClsArrow();
        public FigList.ClsFigList Dat = new FigList.ClsFigList();                       //  データリスト
        public ClsBranch()
        {
            Init();
        }
        public void Init()
        {
            Em.Init();
            // Type code Fig_Branch marks a branch, while ClsNode uses Fig_Node.
            Em.FigType = SET.ClsElmType.Fig_Branch;

            Sp.Init();
            Ap.Init();
            Ep.Init();
            Bp.Init();
            Mp.Init();

            Dat.Clear();                        //  データリスト
        }
        /// <summary>
        /// Sets only the two end points; style, type and Dat keep their current values.
        /// </summary>
        public void Set(Fig.ClsXYZ p1, Fig.ClsXYZ p2)
        {
            Sp.Set(p1);
            Ep.Set(p2);
        }
        public void Set(ClsBranch obj)
        {
            Em.Init();
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            Ap.Set(obj.Ap);
            Ep.Set(obj.Ep);
            Bp.Set(obj.Bp);
            Mp.Set(obj.Mp);
            ArrowA.Set(obj.ArrowA);
            ArrowB.Set(obj.ArrowB);
            ArrowC.Set(obj.ArrowC);
            ArrowD.Set(obj.ArrowD);
            Dat.Set(obj.Dat);                        //  データリスト
        }
        /// <summary>
        /// Copies only style values; FigType and geometry are not changed.
        /// </summary>
        public void Set(SET.ClsSetData obj)
        {
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        public void Draw(Graphics Gp, SET.ClsSetData Csd, SET.ClsLayer CLayer, int col, int width)
        {
            if (Gp == null)
                return;
            // A new line is built from the current Sp and Ep on every call, so a change to either
            // point shows at the next Draw; Dat is drawn after the line.
            Fig.ClsLine L = new Fig.ClsLine();
            L.Set(Sp, Ep);
            L.Draw(Gp, Csd, CLayer, col, width);
            Dat.Draw(Gp, Csd, CLayer, col, width);            //  データリスト
        }
    }
    public class ClsNode: Fig.ClsFig
    {
        public Fig.ClsArc Arc = new Fig.ClsArc();
        public Fig.ClsText2 strA = new Fig.ClsText2();
        public Fig.ClsText2 strB = new Fig.ClsText2();
        public ClsNode()
        {
            Init();
        }
        public void Init()
        {
            Em.Init();
            Arc.Init();
            strA.Init();
            strB.Init();
        }
        /// <summary>
        /// Example: rr = 10 gives rr1 = 5 and hh1 = 2.5; for strAA = "AB" (length 2), x moves left
        /// by 0.5 * 2.5 * 2 = 2.5, so longer text starts further left of the centre.
        /// </summary>
        public void Set(Fig.ClsXYZ pp, double rr, string strAA, string strBB)
        {
            Em.Init();
            // The node type is set only here, because Init leaves FigType at whatever Em.Init
            // gives.
            Em.FigType = SET.ClsElmType.Fig_Node;

            Arc.Set(pp, rr);

            int i = strAA.Length;
            double rr1 = rr * 0.5;
            double hh1 = rr1 * 0.5;

            Fig.ClsXYZ pp1 = new Fig.ClsXYZ();
            pp1.x = pp.x - 0.5 * hh1 * i;
            pp1.y = pp.y;
            pp1.z = 0.0;

            // Both labels take the arc's colour, read after Arc.Set, and get rr1 and hh1 as their
            // second Set pair.
            strA.Set(pp1, strAA, Arc.Em.FigColor);
            strA.Set(rr1, hh1);

            i = strBB.Length;

            rr1 = rr * 0.5;
            hh1 = rr1 * 0.5;

            Fig.ClsXYZ pp2 = new Fig.ClsXYZ();
            pp2.x = pp.x - 0.5 * hh1 * i;
            // The second label sits rr1, half the radius, below the centre; the first stays level
            // with it.
            pp2.y = pp.y-rr1;
            pp2.z = 0.0;

            strB.Set(pp2, strBB, Arc.Em.FigColor);
            strB.Set(rr1, hh1);
        }
        public void Set(ClsNode obj)
        {
            Em.Init();
            Em.Set(obj.Em);
            Arc.Set(obj.Arc);
            strA.Set(obj.strA);
            strB.Set(obj.strB);
        }
        public void Set(SET.ClsSetData obj)
        {
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        public void Draw(Graphics Gp, SET.ClsSetData Csd, SET.ClsLayer CLayer, int col, int width)
        {
            if (Gp == null)
                return;

            // The arc is drawn first, then both labels over it; the label Draw calls take no
            // width.
            Arc.Draw(Gp, Csd, CLayer, col, width);

            strA.Draw(Gp, Csd, CLayer, col);
            strB.Draw(Gp, Csd, CLayer, col);
         }
    }
}
