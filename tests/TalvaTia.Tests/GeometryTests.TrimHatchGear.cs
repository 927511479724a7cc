/*
 * Checks editing operations on figure lists: removing duplicate lines, trimming by a box or a
 * circle, hatching a rectangle, building a gear outline, keeping text angles through the text save
 * format, tangent circles of a given radius, and angles between nearly parallel or opposite
 * directions. The trim and hatch calls need a Graphics, so each draws onto a throwaway 200 x 200
 * bitmap, and the results are read back from the edit object's figure list. The trim check skips
 * pieces whose element is marked deleted. P and Plate come from the other part of this partial
 * class.
 */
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
    // Figure lists, trimming, hatching, gears, text angles through save and load, tangent circles and
    // angles between lines.
    public partial class GeometryTests
    {
        [Fact]
        public void ThreeSameLinesLeaveOne()
        {
            ClsFigList fl = new ClsFigList();
            // Three identical lines and one distinct line: DeleteSameFig must return a new list
            // with one copy of the duplicate and the distinct line second.
            for (int i = 0; i < 3; i++) fl.Add(new ClsLine(P(0, 0), P(10, 0)));
            fl.Add(new ClsLine(P(0, 5), P(10, 5)));
            ClsFigList left = fl.DeleteSameFig();
            Assert.Equal(2, left.Count);
            Assert.Equal(5, ((ClsLine)left[1]).Sp.y, 6);
        }

        /// <summary>
        /// Collects undeleted horizontal pieces lying at height y as "min-max layer n" strings,
        /// with coordinates rounded to 6 places so computed trim points compare exactly. Sorting
        /// makes the result independent of the order the trim leaves the pieces in.
        /// </summary>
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
            // Each edit object gets its own line on layer 3, so the two trims cannot affect each
            // other.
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
            // The box spanning x 30 to 70 and the circle of radius 20 centred at x 50 both cut the
            // 0-100 line at x 30 and 70; every piece must still be on layer 3.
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
            // Every hatch figure is read as a line; rounding before the sort absorbs floating
            // error in the 10-unit spacing.
            foreach (object o in edit.vecFigElm.GetFigDataList()) ys.Add(Math.Round(((ClsLine)o).Sp.y, 6));
            ys.Sort();
            // Each y appears exactly once, so no hatch line is drawn twice.
            Assert.Equal(new object[] { 5.0, 15.0, 25.0, 35.0, 45.0 }, ys.ToArray());
        }

        [Fact]
        public void GearWithBacklashHasAClosedOutline()
        {
            // Module 2, Hasuu 20, alf of 20 degrees given in radians and bkl 0.1; the test calls
            // GetTcrBcr and GearSet in this order before drawing.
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
            // Each end point must meet at least one other end; meet also counts p itself, hence
            // the >= 2. A lone end would be a gap in the outline. The check compares every end
            // with every other end.
            foreach (ClsXYZ p in ends)
            {
                int meet = 0;
                foreach (ClsXYZ q in ends) if (p.Distance2D(q) < 1e-6) meet++;
                Assert.True(meet >= 2, "open end at " + p.toString());
            }
        }

        [Fact]
        public void RotatedTextsKeepTheirAngleThroughTextSaveAndLoad()
        {
            // Both text kinds get a non-zero angle (30 and 45), so a save or load that drops the
            // angle fails the test.
            ClsText2 t2 = new ClsText2();
            t2.Set(P(10, 20), "AB", 30, 6);
            ClsText t1 = new ClsText();
            t1.Sp.Set(P(5, 5));
            t1.str = "CD";
            t1.Angle = 45;
            ClsFigList fl = new ClsFigList();
            fl.Add(t2);
            fl.Add(t1);
            ArrayList lines = new ArrayList { "0", "texts" };
            lines.AddRange(fl.Save());
            ClsFigList back = new ClsFigList();
            back.Load(0, lines);
            Assert.Equal(30, Assert.IsType<ClsText2>(back[0]).Angle, 6);
            Assert.Equal(45, Assert.IsType<ClsText>(back[1]).Angle, 6);
        }

        [Fact]
        public void CirclesOfARadiusTouchCrossingLinesButNotParallelOnes()
        {
            ClsTangentCircle tc = new ClsTangentCircle();
            ClsFigList crossing = new ClsFigList();
            crossing.Add(new ClsLine(P(0, 0), P(10, 0)));
            crossing.Add(new ClsLine(P(0, 0), P(0, 10)));
            // Two perpendicular lines meeting at the origin form four quadrants, and a radius-2
            // circle fits into each one, giving four circles.
            Assert.Equal(4, tc.CalcTanCircRFF(2, crossing).Count);

            ClsFigList parallel = new ClsFigList();
            parallel.Add(new ClsLine(P(0, 0), P(10, 0)));
            parallel.Add(new ClsLine(P(0, 10), P(10, 10)));
            // The lines are 10 apart, so only a circle of radius 5 could touch both; radius 2
            // gives nothing.
            Assert.Empty(tc.CalcTanCircRFF(2, parallel));
        }

        [Fact]
        public void AnglesBetweenNearlyParallelAndOppositeDirections()
        {
            // Straight down is 1.5 pi, a hair to the right of it just above -0.5 pi: nearly parallel.
            ClsLine a = new ClsLine(P(0, 0), P(0, -10));
            ClsLine b = new ClsLine(P(0, 0), P(0.01, -10));
            // b leans away from a by atan(0.01 / 10), about 0.001 radians, which is checked to 4
            // places.
            Assert.Equal(0.001, a.Angle(b), 4);
            Assert.Equal(0.001, b.Angle(Math.PI * 1.5), 4);

            ClsXYZ v = new ClsXYZ(3, 0, 0);
            // Opposite directions give pi; the x check shows GetAngle leaves v unchanged.
            Assert.Equal(Math.PI, v.GetAngle(new ClsXYZ(-2, 0, 0)), 6);
            Assert.Equal(3, v.x, 6);
        }
    }
}
