/*
 * Turns an ellipse with centre Cp, axis radii Ln.x and Ln.y, rotation Angle in degrees and step
 * Pitch into drawable pieces. GetData selects a closed polygon of lines, a chain of three-point
 * arcs or a four-arc approximation; any other mode yields an empty list. The first two sample
 * Ln.GetElips at even parameter steps and place each sample with the Affine rebuilt from Angle and
 * Cp. Every produced figure gets a copy of Em with its type forced to line or arc.
 */
using System;
using System.Collections;
using TalvaTia;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    public class ClsElips : ClsFig
    {
        public ClsXYZ Cp = new ClsXYZ();
        public ClsXYZ Ln = new ClsXYZ();
        /// <summary>
        /// GetDataArc2 can change Angle and Ln, and GetDataLine can change Pitch, so later calls
        /// see those values.
        /// </summary>
        private double Angle = 0;
        private double Pitch = 10.0;
        private ClsAffine Affine = new ClsAffine();

        public const int Mode_LINE = 0;
        public const int Mode_ARC1 = 1;
        public const int Mode_ARC2 = 2;

        public ClsElips()
        {
            Init();
        }

        public void Init()
        {
            Cp.Init();
            Ln.Init();
            Angle = 0;
            Pitch = 10.0;
        }

        public void Set(ClsXYZ cp, ClsXYZ ln, double ang, double pit)
        {
            Cp.Set(cp);
            Ln.Set(ln);
            Angle = ang;
            Pitch = pit;
        }

        public void Set(ClsSetData obj)
        {
            Em.FigType = 300;
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        public void Set(ClsElm obj)
        {
            Em.Set(obj);
        }

        //***********************

        public ClsFigList GetData(int mode)
        {
            ClsFigList Figlist = new ClsFigList();
            // modeにより動作を切り分ける
            if (mode == Mode_LINE)
                Figlist = GetDataLine();
            else if (mode == Mode_ARC1)
                Figlist = GetDataArc1();
            else if (mode == Mode_ARC2)
                Figlist = GetDataArc2();

            return Figlist;
        }

        /*********  描かれる楕円を直線に分解する	*/
        public ClsFigList GetDataLine()
        {
            ClsFigList Figlist = new ClsFigList();
            Affine.Init();
            Affine.SetRotateZ(Angle * Math.PI / 180.0);
            Affine.SetPararell(Cp);

            ArrayList pp = new ArrayList();
            // Pitch is clamped to 0.5° and the field keeps the clamped value. div truncates: Pitch
            // 10 gives 36 points, Pitch 7 gives 51 with a wider last gap back to 0°, and a Pitch
            // above 360 gives an empty list.
            if (Pitch < 0.5) Pitch = 0.5;
            int div = (int)(360 / Pitch);

            for (int i = 0; i < div; ++i)
            {
                ClsXYZ pt = new ClsXYZ();
                double th = i * Pitch * Math.PI / 180.0;
                pt = Ln.GetElips(th);
                pt = pt.Affine(Affine);
                pp.Add(pt);
            }

            for (int i = 0; i < div; ++i)
            {
                int j = i + 1;
                // Wrapping j to 0 adds the closing segment from the last sample back to the first.
                if (j >= div) j = 0;
                ClsXYZ sp = (ClsXYZ)pp[i];
                ClsXYZ ep = (ClsXYZ)pp[j];
                ClsLine Line = new ClsLine(sp, ep);
                ClsElm Elm = new ClsElm();
                Elm.Set(Em);
                Elm.FigType = ClsElmType.Fig_LINE;
                Line.Set(Elm);
                Figlist.Add(Line);
            }

            return Figlist;
        }

        /*********  描かれる楕円を円弧に分解する	*/
        public ClsFigList GetDataArc1()
        {
            ClsFigList Figlist = new ClsFigList();
            Affine.Init();
            Affine.SetRotateZ(Angle * Math.PI / 180.0);
            Affine.SetPararell(Cp);
            double pit = 5.0;

            ArrayList pp = new ArrayList();
            int div = (int)(360 / pit);

            for (int i = 0; i < div; ++i)
            {
                ClsXYZ pt = new ClsXYZ();
                double th = i * pit * Math.PI / 180.0;
                pt = Ln.GetElips(th);
                pt = pt.Affine(Affine);
                pp.Add(pt);
            }

            // Each arc spans three consecutive samples and the next starts at the previous end, so
            // i runs 0, 2, …, 70. This gives 36 arcs of 10° each; the last uses k = 72, wrapped to
            // 0, to close the ellipse. The step here is fixed at 5° whatever Pitch is.
            for (int i = 0; i < div - 1; i += 2)
            {
                int j = i + 1, k = j + 1;
                if (k >= div) k = 0;
                ClsXYZ sp = (ClsXYZ)pp[i];
                ClsXYZ mp = (ClsXYZ)pp[j];
                ClsXYZ ep = (ClsXYZ)pp[k];
                ClsArc Arc = new ClsArc();
                ClsElm Elm = new ClsElm();
                Elm.Set(Em);
                Elm.FigType = ClsElmType.Fig_ARC;
                Arc.Arc3p(sp, mp, ep);
                Arc.Set(Elm);
                Figlist.Add(Arc);
            }

            return Figlist;
        }


        /*********  描かれる楕円を円弧に分解する	*/
        public ClsFigList GetDataArc2()
        {
            ClsFigList Figlist = new ClsFigList();

            // Forces Ln.x to be the larger radius by swapping the radii and turning the axis by
            // 90°; both changes stay in the fields.
            if (Ln.x < Ln.y)
            {
                double tmp = Ln.x;
                Ln.x = Ln.y;
                Ln.y = tmp;
                Angle += 90.0;
            }
            Affine.Init();
            Affine.SetRotateZ(Angle * Math.PI / 180.0);
            Affine.SetPararell(Cp);
            ClsElm Elm = new ClsElm();
            Elm.Set(Em);
            Elm.FigType = ClsElmType.Fig_ARC;

            double th = Angle * Math.PI / 180.0;
            // pp1 is the end of the long axis and pa the end of the short one. From crslr on the
            // chord pp1–pa the candidate nearest pp1 is taken, and pb becomes its midpoint with
            // pp1; this matches the four-centre construction, which marks Ln.x − Ln.y from pa
            // along the chord.
            ClsXYZ pp1 = Cp.polarToRect(Ln.x, th);
            ClsXYZ pa = Cp.polarToRect(Ln.y, th + Math.PI / 2.0);
            ClsLine line1 = new ClsLine(pp1, pa);
            ClsCrossPoints cp1 = line1.crslr(pa, Ln.x - Ln.y);
            ClsXYZ pb = cp1.compareNearPoint(pp1);
            pb = pb.average(pb, pp1);

            // line3 runs through pb perpendicular to the chord. Where it meets the short axis
            // (pa–Cp) lies the centre of the large arcs, and where it meets the long axis (pp1–Cp)
            // the centre of the small arcs. If either crossing is missing, the method returns
            // null, not an empty list.
            double th2 = pa.aTan3(pp1) + Math.PI / 2.0;
            ClsXYZ pc = pb.polarToRect(Ln.x, th2);

            ClsLine line2 = new ClsLine(pa, Cp);
            ClsLine line3 = new ClsLine(pb, pc);
            ClsCrossPoints cross = line3.crsll(line2);

            if (cross.cf == 0) return null;


            ClsLine line4 = new ClsLine(pp1, Cp);
            ClsCrossPoints cross2 = line3.crsll(line4);
            if (cross2.cf == 0) return null;

            double rr1 = cross.pa.Distance2D(pa);
            double rr2 = cross2.pa.Distance2D(pp1);

            th2 = cross.pa.aTan3(pb);

            ClsXYZ cp2 = new ClsXYZ();
            // The other two centres are these reflected through Cp; rr1 and rr2 are the large and
            // small radii, measured to the axis ends.
            cp2.x = 2.0 * Cp.x - cross2.pa.x;
            cp2.y = 2.0 * Cp.y - cross2.pa.y;
            double th5 = cross.pa.aTan3(cp2);


            // Junction points are set on the large circles toward the neighbouring small centre,
            // and the four arcs go around in order: large, small, large, small.
            pb = cross.pa.polarToRect(rr1, th2);
            pp1.Set(pb);
            pa = cross.pa.polarToRect(rr1, th5);
            ClsArc Arc1 = new ClsArc(cross.pa, rr1, pp1, pa);
            Arc1.Set(Elm);


            ClsXYZ cp3 = new ClsXYZ();
            cp3.x = 2.0 * Cp.x - cross.pa.x;
            cp3.y = 2.0 * Cp.y - cross.pa.y;
            double th3 = th2 + Math.PI;
            pp1 = cp3.polarToRect(rr1, th3);
            ClsArc Arc2 = new ClsArc(cp2, rr2, pa, pp1);
            Arc2.Set(Elm);


            th5 += Math.PI;
            pa = cp3.polarToRect(rr1, th5);
            ClsArc Arc3 = new ClsArc(cp3, rr1, pp1, pa);
            Arc3.Set(Elm);

            th2 += 2 * Math.PI;
            if (th2 - th5 > Math.PI * 2) th2 -= Math.PI * 2;
            ClsArc Arc4 = new ClsArc(cross2.pa, rr2, pa, pb);
            Arc4.Set(Elm);

            Figlist.Add(Arc1);
            Figlist.Add(Arc2);
            Figlist.Add(Arc3);
            Figlist.Add(Arc4);
            return Figlist;
        }
    }
}
