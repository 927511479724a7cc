/*
 * Models a rectangle as a figure made of two defining points, Sp and Ep, and four side lines built
 * from them. Drawing, hit testing, area checks, bounding and DXF export are all passed on to those
 * sides. The setters build the corners in one of two ways: axis-aligned from two opposite points,
 * or rotated about a centre. Em carries the type, colour, layer, line type and width used when the
 * sides are built. A geometry Set must run before drawing or exporting, because Init leaves all
 * points and sides at their initial values.
 */
using System;
using System.Drawing;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.Fig
{
    /**
     * 1~æ'©å½¢ã‚¯ãƒ©ã‚¹
     * */
    public class ClsSquare : ClsFig
    {
        // 1ç‚¹ç›®
        public ClsXYZ Sp = new ClsXYZ();

        // 2ç‚¹ç›®
        public ClsXYZ Ep = new ClsXYZ();

        // 1è¾º
        private ClsLine LineA = new ClsLine();

        // 2è¾º
        private ClsLine LineB = new ClsLine();

        // 3è¾º
        private ClsLine LineC = new ClsLine();

        // 4è¾º
        private ClsLine LineD = new ClsLine();

        /**
         * â–¡ã‚¯ãƒ©ã‚¹ã‚³ãƒ³ã‚¹ãƒˆãƒ©ã‚¯ã‚¿
         * */
        public ClsSquare()
        {
            // Construction runs the same reset as Init, so a new instance already has its type set
            // and four non-null side objects holding only initial values.
            Init();
        }

        /**
         * â˜…ã‚¯ãƒ©ã‚¹åˆæœŸåŒ–
         * */
        public void Init()
        {
            Em.Init();
            // Fig_SQUARE marks this element as a rectangle; every setter that resets Em assigns it again.
            Em.FigType = ClsElmType.Fig_SQUARE;

            // Sp and Ep are reset in place rather than replaced, so a reference a caller holds to
            // either public point stays attached to this shape.
            Sp.Init();
            Ep.Init();

            LineA.Init();
            LineB.Init();
            LineC.Init();
            LineD.Init();
        }

        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsElm em, ClsXYZ sp, ClsXYZ ep)
        {
            Em.Init();
            Em.Set(em);
            Em.FigType = ClsElmType.Fig_SQUARE;

            Sp.Set(sp);

            Ep.Set(ep);

            // Corners go round in the order A→B→C→D, all at Sp's z, so Ep.z affects only Ep
            // itself; e.g. Sp=(0,0,1), Ep=(4,2,9) gives A(0,0,1), B(4,0,1), C(4,2,1), D(0,2,1).
            ClsXYZ A = new ClsXYZ(Sp.x, Sp.y, Sp.z);
            ClsXYZ B = new ClsXYZ(Ep.x, Sp.y, Sp.z);
            ClsXYZ C = new ClsXYZ(Ep.x, Ep.y, Sp.z);
            ClsXYZ D = new ClsXYZ(Sp.x, Ep.y, Sp.z);

            // Each call builds four new side objects in place of the previous ones, and each side
            // starts where the last ended, so D→A closes the outline.
            LineA = new ClsLine(Em, A, B);
            LineB = new ClsLine(Em, B, C);
            LineC = new ClsLine(Em, C, D);
            LineD = new ClsLine(Em, D, A);
        }

        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsXYZ sp, ClsXYZ ep, int col)
        {
            // Unlike the overload above, no element is copied in: Em keeps only its reset state
            // plus the type and the given colour.
            Em.Init();
            Em.FigType = ClsElmType.Fig_SQUARE;
            Em.FigColor = col;

            Sp.Set(sp);

            Ep.Set(ep);

            ClsXYZ A = new ClsXYZ(Sp.x, Sp.y, Sp.z);
            ClsXYZ B = new ClsXYZ(Ep.x, Sp.y, Sp.z);
            ClsXYZ C = new ClsXYZ(Ep.x, Ep.y, Sp.z);
            ClsXYZ D = new ClsXYZ(Sp.x, Ep.y, Sp.z);

            LineA = new ClsLine(Em, A, B);
            LineB = new ClsLine(Em, B, C);
            LineC = new ClsLine(Em, C, D);
            LineD = new ClsLine(Em, D, A);
        }

        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsElm em, ClsXYZ cp, double lx, double ly, double th)
        {
            // Centre-based form: lx and ly are used as half-lengths, so the result spans 2*lx by
            // 2*ly; e.g. lx=5, ly=3 gives a 10 by 6 rectangle. Em is taken from em, and Sp and Ep
            // are set to two opposite corners.
            Em.Init();
            Em.Set(em);
            Em.FigType = ClsElmType.Fig_SQUARE;

            // th1 is th turned a quarter turn, the direction used to offset across the rectangle's
            // second axis.
            double th1 = th + Math.PI / 2;

            // A and B lie on opposite sides of cp along angle th; C and F are A shifted both ways
            // along th1, D and E are B shifted the same ways, so C→D→E→F walks round the outline
            // and C and E are diagonal.
            ClsXYZ A = cp.polarToRect(lx, th);
            ClsXYZ B = cp.polarToRect(lx, th + Math.PI);

            ClsXYZ C = A.polarToRect(ly, th1);
            ClsXYZ D = B.polarToRect(ly, th1);

            ClsXYZ E = B.polarToRect(ly, th1 + Math.PI);
            ClsXYZ F = A.polarToRect(ly, th1 + Math.PI);

            Sp.Set(C);
            Ep.Set(E);

            LineA = new ClsLine(Em, C, D);
            LineB = new ClsLine(Em, D, E);
            LineC = new ClsLine(Em, E, F);
            LineD = new ClsLine(Em, F, C);

        }

        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsXYZ cp, double llx, double lly, double th)
        {
            // The full side lengths are halved before the same corner construction, so llx=10,
            // lly=6 gives lx=5, ly=3 and a 10 by 6 rectangle.
            double lx = 0.5 * llx;
            double ly = 0.5 * lly;
            double th1 = th + Math.PI / 2;

            ClsXYZ A = cp.polarToRect(lx, th);
            ClsXYZ B = cp.polarToRect(lx, th + Math.PI);

            ClsXYZ C = A.polarToRect(ly, th1);
            ClsXYZ D = B.polarToRect(ly, th1);

            ClsXYZ E = B.polarToRect(ly, th1 + Math.PI);
            ClsXYZ F = A.polarToRect(ly, th1 + Math.PI);

            // Em is neither reset nor assigned in this overload, so the sides are built with
            // whatever colour, layer and type Em already holds.
            Sp.Set(C);
            Ep.Set(E);

            LineA = new ClsLine(Em, C, D);
            LineB = new ClsLine(Em, D, E);
            LineC = new ClsLine(Em, E, F);
            LineD = new ClsLine(Em, F, C);
        }


        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsSquare obj)
        {
            // Here FigType comes from obj.Em rather than being assigned, and the existing sides
            // are updated through Set instead of being rebuilt.
            Em.Init();
            Em.Set(obj.Em);

            Sp.Set(obj.Sp);

            Ep.Set(obj.Ep);

            LineA.Set(obj.LineA);
            LineB.Set(obj.LineB);
            LineC.Set(obj.LineC);
            LineD.Set(obj.LineD);
        }

        /**
         * â˜…å€¤ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsSetData obj)
        {
            // Only these four style attributes of Em change; Sp, Ep and the side objects are not
            // touched by this method.
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        /**
         * â˜…ç·šè¦ç´ ã‚»ãƒƒãƒˆ
         * */
        public void Set(ClsElm obj)
        {
            // FigType is not reassigned here, unlike in the geometry setters, so it ends up as
            // whatever Em.Set leaves.
            Em.Set(obj);
        }
        /**
         * â˜…æç”»å‡¦ç†
         * 
         * @param Gp æç”»ç”¨Graphicsã‚¯ãƒ©ã‚¹
         * */
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer)
        {
            // Three early exits, in turn: no Graphics, a deleted element, or Em's layer failing
            // ChkLayer; only after all three pass do the sides draw, each with its own stored
            // attributes.
            if (Gp == null)
                return;

            if (Em.ChkDel() == true)
                return;

            if (CLayer.ChkLayer(Em.Layer) == false)
                return;

            LineA.Draw(Gp, cp, CLayer);
            LineB.Draw(Gp, cp, CLayer);
            LineC.Draw(Gp, cp, CLayer);
            LineD.Draw(Gp, cp, CLayer);
        }

        /**
         * â˜…æç”»å‡¦ç†
         * 
         * @param Gp æç”»ç”¨Graphicsã‚¯ãƒ©ã‚¹
         * */
        public void Draw(ClsElm em, Graphics Gp, ClsSetData cp, ClsLayer CLayer)
        {
            // This overload has none of the null, delete or layer checks of the one above, and
            // every side draws with the colour and width taken from em instead of its own.
            LineA.Draw(Gp, cp, CLayer,em.FigColor,em.LineWidth);
            LineB.Draw(Gp, cp, CLayer, em.FigColor, em.LineWidth);
            LineC.Draw(Gp, cp, CLayer, em.FigColor, em.LineWidth);
            LineD.Draw(Gp, cp, CLayer, em.FigColor, em.LineWidth);


        }
        /**
         * â˜…æœ€å¤§æœ€å°å€¤å–å¾—å‡¦ç†
         * */
        public ClsMaxMin GetMaxMin()
        {
            // A deleted shape gives no box and returns null, so callers must handle null. Sp and
            // Ep are included along with all corners; the centre-based setters place them on
            // opposite corners.
            if (Em.Del == 0)
            {
                ClsMaxMin OutData = new ClsMaxMin();

                // The box starts with Sp as both maximum and minimum, and then each further point
                // is passed through ChkMaxMin.
                OutData.SetMax(Sp);
                OutData.SetMin(Sp);
                OutData.ChkMaxMin(Ep);
                OutData.ChkMaxMin(LineA.Sp);
                OutData.ChkMaxMin(LineA.Ep);
                OutData.ChkMaxMin(LineB.Sp);
                OutData.ChkMaxMin(LineB.Ep);
                OutData.ChkMaxMin(LineC.Sp);
                OutData.ChkMaxMin(LineC.Ep);
                OutData.ChkMaxMin(LineD.Sp);
                OutData.ChkMaxMin(LineD.Ep);

                return OutData;
            }

            return null;
        }

        /**
         * â˜…åº§æ¨™ä½ç½®ãŒå›³å½¢é€²ä¸Šã‹åˆ¤æ–­
         * 
         * è¿”ã‚Šåœ°
         *  0:ç·šä¸Šä»¥å¤–
         *  1:ç·šä¸Š Sp Ep      ç‚¹ç·šä¸Š
         *  2:ç·šä¸Š Sp/Ep      ç‚¹ç·šã®ç«¯ç‚¹ã«è¿‘ã„
         *  3:ç·šä¸Š            ç‚¹ç·šä¸Š
         *  4:ç·šä¸Š Cp1        ç‚¹ç·šä¸Šï¼ˆå††ã€æ¥•å††è¿‘ãã®ä¸­å¿ƒç‚¹ã«è¿‘ã„ï¼‰
         *  5:ç·šä¸Š Cp1/Ang1   ç‚¹ç·šä¸Šã®åŸºæº–è§’åº¦ç·šã«è¿‘ã„ï¼ˆå††å¼§ã€æ¥•å††å¼§ï¼‰
         *  6:ç·šä¸Š Cp1/Ang2   ç‚¹ç·šä¸Šã®åŸºæº–è§’åº¦ç·šã«è¿‘ã„ï¼ˆå††å¼§ã€æ¥•å††å¼§ï¼‰
         *  7:ç·šä¸Š Cp2        ç‚¹ç·šä¸Šã®ï¼’ç‚¹ç›®ç‚¹ã«è¿‘ã„
         * */
        public int search(ClsXYZ pp, double rr)
        {
            // Sides are tried in the order A, B, C, D, and the first non-zero code from chkOnline
            // is returned unchanged; a deleted shape, or a point near no side, gives 0.
            int ret = 0;

            if (Em.ChkDel() == false)
            {
                ret = LineA.chkOnline(pp, rr);

                if (ret == 0)
                    ret = LineB.chkOnline(pp, rr);

                if (ret == 0)
                    ret = LineC.chkOnline(pp, rr);

                if (ret == 0)
                    ret = LineD.chkOnline(pp, rr);
            }

            return ret;
        }

        /**
         * â˜…ç¯„å›²å†…ãŒåˆ¤æ–­
         * 
         * 
         *  1:ç¯„å›²å†…ã¨äº¤ã‚ã£ã¦åˆ¤æ–­
         *  2:ç¯„å›²å†…ã«ã‚ã‚‹ã¨åˆ¤æ–­
         * */
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            // Same first-hit pattern: the result is the first side's non-zero value, later sides
            // are not checked once one reports, and a deleted shape gives 0.
            int ret = 0;

            if (Em.ChkDel() == false)
            {
                ret = LineA.chkInArea(sp, ep);

                if (ret == 0)
                    ret = LineB.chkInArea(sp, ep);

                if (ret == 0)
                    ret = LineC.chkInArea(sp, ep);

                if (ret == 0)
                    ret = LineD.chkInArea(sp, ep);
            }

            return ret;
        }

        /**
         * â˜…æ§‹æˆç·šä¸€è¦§å–å¾—
         * */
        public ClsFigList GetLineList()
        {
            // The list holds the sides in the order A, B, C, D, the order in which they link
            // corner to corner.
            ClsFigList OutData = new ClsFigList();

            OutData.Add(LineA);
            OutData.Add(LineB);
            OutData.Add(LineC);
            OutData.Add(LineD);

            return OutData;
        }

        /**
         * â˜…DXFãƒ‡ãƒ¼ã‚¿ä½œæˆå‡¦ç†
         * */
        public System.Collections.ArrayList DxfOut()
        {
            // Each side is exported separately; the foreach loops below cast every item to string,
            // so a non-string entry from a side would throw InvalidCastException.
            System.Collections.ArrayList ar1 = LineA.DxfOut();
            System.Collections.ArrayList ar2 = LineB.DxfOut();
            System.Collections.ArrayList ar3 = LineC.DxfOut();
            System.Collections.ArrayList ar4 = LineD.DxfOut();

            System.Collections.ArrayList ret = new System.Collections.ArrayList();
            // Lines are appended in the order A, B, C, D, keeping each side's output together and
            // unchanged.
            foreach (string ss in ar1)
            {
                ret.Add(ss);
            }

            foreach (string ss in ar2)
            {
                ret.Add(ss);
            }
            foreach (string ss in ar3)
            {
                ret.Add(ss);
            }
            foreach (string ss in ar4)
            {
                ret.Add(ss);
            }

            return ret;
        }

    }
}
