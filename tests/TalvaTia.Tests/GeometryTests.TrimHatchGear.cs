using System;
using System.Collections;
using System.Drawing;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.Gear;
using TalvaTia.SET;
using Xunit;

namespace TalvaTia.Tests
{
    // Figure lists, trimming, hatching and gears.
    public partial class GeometryTests
    {
        [Fact]
        public void ThreeSameLinesLeaveOne()
        {
            ClsFigList fl = new ClsFigList();
            for (int i = 0; i < 3; i++) fl.Add(new ClsLine(P(0, 0), P(10, 0)));
            fl.Add(new ClsLine(P(0, 5), P(10, 5)));
            ClsFigList left = fl.DeleteSameFig();
            Assert.Equal(2, left.Count);
            Assert.Equal(5, ((ClsLine)left[1]).Sp.y, 6);
        }

        static ArrayList LayersOfPiecesOn(ClsVecFigElm edit, double y)
        {
            ArrayList kept = new ArrayList();
            foreach (object o in edit.vecFigElm.GetFigDataList())
            {
                if (o is ClsLine l && !l.Em.ChkDel() && Math.Abs(l.Sp.y - y) < 1e-9 && Math.Abs(l.Ep.y - y) < 1e-9)
                    kept.Add(Math.Round(Math.Min(l.Sp.x, l.Ep.x), 6) + "-" + Math.Round(Math.Max(l.Sp.x, l.Ep.x), 6) + " layer " + l.Em.Layer);
            }
            kept.Sort();
            return kept;
        }

        [Fact]
        public void TrimmedPiecesKeepTheLayerOfTheLine()
        {
            ClsVecFigElm byBox = new ClsVecFigElm();
            ClsVecFigElm byCircle = new ClsVecFigElm();
            foreach (ClsVecFigElm edit in new[] { byBox, byCircle })
            {
                ClsLine line = new ClsLine(P(0, 0), P(100, 0));
                line.Em.Layer = 3;
                edit.vecFigElm.Add(line);
            }
            using (Bitmap bmp = new Bitmap(200, 200))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                // Inside the box is cut away; outside the circle is cut away.
                byBox.figTrimAreaS(g, new ClsSetData(), new ClsLayer(), P(30, -10), P(70, 10), 1, 2);
                byCircle.figTrimAreaC(g, new ClsSetData(), new ClsLayer(), new ClsArc(P(50, 0), 20), 0, 2);
            }
            Assert.Equal(new object[] { "0-30 layer 3", "70-100 layer 3" }, LayersOfPiecesOn(byBox, 0).ToArray());
            Assert.Equal(new object[] { "30-70 layer 3" }, LayersOfPiecesOn(byCircle, 0).ToArray());
        }

        [Fact]
        public void HatchOfARectangleDrawsEachLineOnce()
        {
            ClsVecFigElm edit = new ClsVecFigElm();
            using (Bitmap bmp = new Bitmap(200, 200))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                // Lines at y 25 (the centre), 35, 45, 15 and 5.
                edit.figHatch(1, g, new ClsSetData(), new ClsLayer(), P(0, 0), P(100, 50), 0, 10, 0, 0, 1);
            }
            ArrayList ys = new ArrayList();
            foreach (object o in edit.vecFigElm.GetFigDataList()) ys.Add(Math.Round(((ClsLine)o).Sp.y, 6));
            ys.Sort();
            Assert.Equal(new object[] { 5.0, 15.0, 25.0, 35.0, 45.0 }, ys.ToArray());
        }

        [Fact]
        public void GearWithBacklashHasAClosedOutline()
        {
            ClsGear g = new ClsGear { Module = 2, Hasuu = 20, alf = 20 * Math.PI / 180, bkl = 0.1 };
            g.GetTcrBcr();
            g.GearSet();
            g.DrawHa = 20;
            ArrayList ends = new ArrayList();
            foreach (object o in g.Draw(1, g.GetPit()))
            {
                if (o is ClsLine l) { ends.Add(l.Sp); ends.Add(l.Ep); }
                if (o is ClsArc a) { ends.Add(a.Sp); ends.Add(a.Ep); }
            }
            foreach (ClsXYZ p in ends)
            {
                int meet = 0;
                foreach (ClsXYZ q in ends) if (p.Distance2D(q) < 1e-6) meet++;
                Assert.True(meet >= 2, "open end at " + p.toString());
            }
        }
    }
}
