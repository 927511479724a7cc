/*
 * Unit tests for single figures and figure lists: crossings, points on arcs, offsets, affine
 * transforms, bounds, nearest search, trimming, text and binary save/load, dimensions, linked
 * walks, point chains, point-list files and drawing. Plate builds the 100 x 50 outline shared with
 * FileFormatTests, AngularDimension builds a shared right-angle dimension, and BinaryRoundTrip
 * saves a list to memory and loads it back. The drawing tests render onto small bitmaps and sample
 * one pixel.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>Figures and figure lists: crossings, tangents, offsets, transforms, bounds, save/load, drawing.</summary>
    public partial class GeometryTests
    {
        /// <summary>
        /// Shorthand for a point in the z 0 plane.
        /// </summary>
        static ClsXYZ P(double x, double y) { return new ClsXYZ(x, y, 0); }

        internal static ClsFigList Plate()
        {
            // 100 x 50 with a half circle of radius 25 on the top right half.
            ClsFigList fl = new ClsFigList();
            fl.Add(new ClsLine(P(0, 0), P(100, 0)));
            fl.Add(new ClsLine(P(100, 0), P(100, 50)));
            // Arc centre (75, 50), radius 25, from (100, 50) to (50, 50); its top reaches y 75,
            // which the bounds checks rely on, and several tests look for it at index 2.
            fl.Add(new ClsArc(P(75, 50), 25, P(100, 50), P(50, 50)));
            fl.Add(new ClsLine(P(50, 50), P(0, 50)));
            fl.Add(new ClsLine(P(0, 50), P(0, 0)));
            return fl;
        }

        [Fact]
        public void LinesCrossAndParallelLinesDoNot()
        {
            // The diagonals of the 10 x 10 square cross at (5, 5); cf is the number of crossings
            // found, and 0 for the parallel pair.
            ClsCrossPoints c = new ClsLine(P(0, 0), P(10, 10)).crsll(new ClsLine(P(0, 10), P(10, 0)));
            Assert.Equal(1, c.cf);
            Assert.Equal(5, c.pa.x, 6);
            Assert.Equal(5, c.pa.y, 6);
            Assert.Equal(0, new ClsLine(P(0, 0), P(10, 0)).crsll(new ClsLine(P(0, 1), P(10, 1))).cf);
        }

        [Fact]
        public void LineCrossesCircleTwiceAndTouchesOnce()
        {
            ClsArc circle = new ClsArc(P(0, 0), 5);
            // The line y 3 meets the radius-5 circle at x ±4 (a 3-4-5 triangle), giving two
            // mirrored points.
            ClsCrossPoints two = new ClsLine(P(-10, 3), P(10, 3)).crslr(circle);
            Assert.Equal(2, two.cf);
            Assert.Equal(4, Math.Abs(two.pa.x), 6);
            Assert.Equal(-two.pa.x, two.pb.x, 6);
            // The circle at (8, 0) with radius 3 lies 5 + 3 from the centre, so it touches the
            // first circle from outside at (5, 0).
            ClsCrossPoints rr = circle.crsrr(P(8, 0), 3);
            Assert.True(rr.cf >= 1);
            Assert.Equal(5, rr.pa.x, 6);
        }

        [Fact]
        public void PointOnArcIsFoundAtItsEnds()
        {
            ClsArc arc = new ClsArc(P(0, 0), 10, P(10, 0), P(0, 10));
            Assert.Equal((int)ClsFig.e_OnLine.Edge1, arc.chkOnline(P(10, 0), 0.001));
            Assert.Equal((int)ClsFig.e_OnLine.Edge2, arc.chkOnline(P(0, 10), 0.001));
            // (1, 1) lies within radius 10 of the centre and inside the quarter's angles.
            Assert.Equal((int)ClsFig.e_On.In, arc.ChkInOut(P(1, 1)));
        }

        [Fact]
        public void OffsetMovesALineSideways()
        {
            // Offset 2 moves the line from y 0 to y 2, to the left of its +x direction, and keeps
            // its length of 10.
            ClsLine l = new ClsLine(P(0, 0), P(10, 0)).offSet(2);
            Assert.Equal(2, l.Sp.y, 6);
            Assert.Equal(2, l.Ep.y, 6);
            Assert.Equal(10, l.Length(), 6);
        }

        [Fact]
        public void AffineRotatesAndMoves()
        {
            ClsAffine af = new ClsAffine();
            // A rotation by pi/2 about z takes the end (10, 0) to (0, 10).
            af.SetRotateZ(Math.PI / 2);
            ClsLine l = new ClsLine(P(0, 0), P(10, 0)).Affine(af);
            Assert.Equal(0, l.Ep.x, 6);
            Assert.Equal(10, l.Ep.y, 6);
        }

        [Fact]
        public void BoundsOfAListCoverItsArcs()
        {
            ClsMaxMin mm = Plate().GetMaxMin();
            Assert.Equal(0, mm.Min.x, 6);
            Assert.Equal(100, mm.Max.x, 6);
            Assert.Equal(75, mm.Max.y, 6);
            ClsMaxMin other = new ClsMaxMin();
            // Chk is expected to return 0 when the other box lies inside mm and 1 when it sticks
            // out; the second check reuses other with a point at (300, 300), beyond the plate's
            // 100 x 75 bounds.
            other.ChkMaxMin(P(10, 10), P(90, 60));
            Assert.Equal(0, mm.Chk(other));   // inside
            other.ChkMaxMin(P(90, 10), P(300, 300));
            Assert.Equal(1, mm.Chk(other));   // sticks out
        }

        [Fact]
        public void SearchFindsTheNearestFigureOfTheAskedKind()
        {
            // A search radius of 2 around (50, 1) reaches only the bottom edge, 1 away; no circle
            // lies that close, since the arc is far above.
            ClsFigList found = Plate().SearchNearestFig(ClsFigType.en_Line, P(50, 1), 2);
            Assert.Single(found);
            Assert.Equal(0, ((ClsLine)found[0]).Sp.y, 6);
            Assert.Empty(Plate().SearchNearestFig(ClsFigType.en_Circle, P(50, 1), 2));
        }

        [Fact]
        public void TrimCutsALineBetweenItsCrossings()
        {
            ClsVecFigElm edit = new ClsVecFigElm();
            edit.vecFigElm.Add(new ClsLine(P(0, 0), P(100, 0)));
            edit.vecFigElm.Add(new ClsLine(P(30, -10), P(30, 10)));
            edit.vecFigElm.Add(new ClsLine(P(70, -10), P(70, 10)));
            using (Bitmap bmp = new Bitmap(200, 200))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                // Picking at (50, 0), between the cutters at x 30 and 70, removes that span of the
                // long line.
                edit.figTrim(g, new ClsSetData(), new ClsLayer(), P(50, 0), 1);
            }
            ArrayList kept = new ArrayList();
            foreach (object o in edit.vecFigElm.GetFigDataList())
            {
                // Only undeleted horizontal lines are kept, so the two vertical cutters drop out
                // of the check.
                if (o is ClsLine l && !l.Em.ChkDel() && Math.Abs(l.Sp.y - l.Ep.y) < 1e-9) kept.Add(Math.Min(l.Sp.x, l.Ep.x) + "-" + Math.Max(l.Sp.x, l.Ep.x));
            }
            kept.Sort();
            Assert.Equal(new object[] { "0-30", "70-100" }, kept.ToArray());
        }

        [Fact]
        public void TextSaveAndLoadKeepTheFigures()
        {
            // Load skips the item line and the line after it.
            ArrayList lines = new ArrayList { "0", "plate" };
            lines.AddRange(Plate().Save());
            ClsFigList back = new ClsFigList();
            back.Load(0, lines);
            Assert.Equal(5, back.Count);
            Assert.IsType<ClsArc>(back[2]);
            Assert.Equal(25, ((ClsArc)back[2]).rr, 6);
        }

        [Fact]
        public void AngularDimensionKeepsItsArcAndCentreThroughBinarySaveAndLoadAlsoWhenCopiedAndMoved()
        {
            ClsDimension d = Assert.IsType<ClsDimension>(BinaryRoundTrip(AngularDimension(0, 0))[0]);
            // Legs along the x and y axes give 90 degrees, and the arc passes through Op (7, 7),
            // so its radius is sqrt(7² + 7²) = sqrt(98).
            Assert.Equal("90.000", d.St);
            Assert.Equal(Math.Sqrt(98), d.DArc.rr, 6);
            Assert.Equal(0, d.DArc.Cp.Distance3D(P(0, 0)), 6);
            // The extension lines stay on the measured lines, the x and the y axis.
            Assert.Equal(0, Math.Abs(d.LineS.Sp.y) + Math.Abs(d.LineS.Ep.y), 6);
            Assert.Equal(0, Math.Abs(d.LineE.Sp.x) + Math.Abs(d.LineE.Ep.x), 6);

            ClsFigList copy = new ClsFigList();
            // The dimension built about (5, 5) is copied and moved by (10, 0), so its centre must
            // come back at (15, 5) with radius and text unchanged.
            copy.Set(AngularDimension(5, 5));
            ClsFigList moved = new ClsFigList();
            moved.Add(((ClsDimension)copy[0]).Move(P(10, 0)));
            d = (ClsDimension)BinaryRoundTrip(moved)[0];
            Assert.Equal(0, d.DArc.Cp.Distance3D(P(15, 5)), 6);
            Assert.Equal(Math.Sqrt(98), d.DArc.rr, 6);
            Assert.Equal("90.000", d.St);
            // A window round the arc, its extension lines and its text catches it.
            Assert.Equal(1, ((ClsDimension)AngularDimension(50, 50)[0]).chkInArea(P(40, 40), P(100, 100)));
        }

        [Fact]
        public void RadiusAndDiameterDimensionsKeepTheirLineAndTextThroughLoadAndPlot()
        {
            ClsFigList figs = new ClsFigList();
            figs.Add(new ClsDimension());
            figs.Add(new ClsDimension());
            ((ClsDimension)figs[0]).SetR(P(-6, 8), P(0, 0), P(-60, 80));
            ((ClsDimension)figs[1]).SetD(P(-6, 8), P(0, 0), P(-60, 80));
            // Each dimension appears three times in back (loaded from text, from the binary round
            // trip, and the originals), so all three are checked against the same values.
            ArrayList lines = new ArrayList { "0", "dims" };
            lines.AddRange(figs.Save());
            ClsFigList back = new ClsFigList();
            back.Load(0, lines);
            back.AddRange(BinaryRoundTrip(figs));
            back.AddRange(figs);
            foreach (ClsDimension d in back)
            {
                // The line runs from the point on the circle out to the text, which reads along it.
                Assert.Equal(0, d.LineM.Sp.Distance3D(P(-6, 8)), 6);
                Assert.Equal(0, d.LineM.Ep.Distance3D(P(-60, 80)), 6);
                Assert.Equal(0, d.strSp.Sp.Distance3D(P(-60, 80)), 6);
                // atan2(-72, 54) is the direction from the text point (-60, 80) back to (-6, 8),
                // about -0.927, raised by 2 pi into the positive range.
                Assert.Equal(Math.Atan2(-72, 54) + 2 * Math.PI, d.Th, 3);
                // Plotting draws the line and both arrow strokes from the point on the circle and changes nothing.
                string hp = string.Join("", d.Hpgl2(1, P(0, 0)).ToArray());
                // Splitting on the pen-up move to (-6, 8) and counting the pieces minus one counts
                // how often that move occurs; three means the line and both arrow strokes start
                // there.
                Assert.Equal(3, hp.Split(new[] { "PU-6.000,8.000," }, StringSplitOptions.None).Length - 1);
                Assert.Equal(0, d.strSp.Sp.Distance3D(P(-60, 80)), 6);
                Assert.Equal(Math.Atan2(-72, 54) + 2 * Math.PI, d.Th, 3);
            }
        }

        [Fact]
        public void ArcMadeFromAnArcLeavesThatArcAsItWas()
        {
            ClsArc arc = new ClsArc(P(0, 0), 10, P(10, 0), P(0, 10));
            // Arc is expected to return a new arc and leave the centre, ends and radius of the arc
            // it is called on unchanged.
            ClsArc made = arc.Arc(P(5, 5), 2, P(7, 5), P(5, 7));
            Assert.Equal(0, made.Cp.Distance3D(P(5, 5)) + made.Ep.Distance3D(P(5, 7)), 6);
            Assert.Equal(0, arc.Cp.Distance3D(P(0, 0)) + arc.Sp.Distance3D(P(10, 0)) + arc.Ep.Distance3D(P(0, 10)), 6);
            Assert.Equal(10, arc.rr, 6);
        }

        /// <summary>A list holding a right-angle dimension about (x, y), its legs 10 long.</summary>
        internal static ClsFigList AngularDimension(double x, double y)
        {
            ClsDimension ang = new ClsDimension();
            // The type and all four points are set before Set is called, so Set builds the
            // dimension from Cp, Sp, Ep and Op.
            ang.Em.FigType = ClsFigType.eDimAng;
            ang.Cp.Set(P(x, y));
            ang.Sp.Set(P(x + 10, y));
            ang.Ep.Set(P(x, y + 10));
            // Op at (x + 7, y + 7) sets the arc radius to sqrt(98).
            ang.Op.Set(P(x + 7, y + 7));
            ang.Set();
            ClsFigList figs = new ClsFigList();
            figs.Add(ang);
            return figs;
        }

        static ClsFigList BinaryRoundTrip(ClsFigList figs)
        {
            MemoryStream ms = new MemoryStream();
            // Save writes with mode 0. The stream is rewound before reading, and Load with mode 1
            // must return 0.
            figs.Save(0, new BinaryWriter(ms));
            ms.Position = 0;
            ClsFigList back = new ClsFigList();
            Assert.Equal(0, back.Load(1, new BinaryReader(ms)));
            return back;
        }

        [Fact]
        public void LinkWalkStopsAtTheElementWhoseFarEndReachesTheStartAndMove2FollowsNestedGroups()
        {
            // From (50,0) the first element ends on the start (0,0); the element past it stays in the list.
            ClsFigList lines = new ClsFigList();
            lines.Add(new ClsLine(P(50, 0), P(0, 0)));
            lines.Add(new ClsLine(P(0, 0), P(0, 20)));
            ClsFigList walked = lines.GetLinkFigList(P(0, 0), P(50, 0));
            Assert.Single(walked);
            // The walked element is taken out of lines, so only the second line is left there.
            Assert.IsType<ClsLine>(Assert.Single(lines));

            ClsFigList arcs = new ClsFigList();
            arcs.Add(new ClsArc(P(25, 0), 25, P(50, 0), P(0, 0)));
            arcs.Add(new ClsLine(P(0, 0), P(0, 20)));
            // The same walk with a half-circle arc from (50, 0) to (0, 0) as the first element.
            Assert.Single(arcs.GetLinkFigList(P(0, 0), P(50, 0)));
            Assert.IsType<ClsLine>(Assert.Single(arcs));

            // Move2 goes on into a nested group and returns its moved copies too.
            ClsFigList outline = new ClsFigList { new ClsLine(P(0, 0), P(10, 0)), new ClsFigList { new ClsLine(P(10, 0), P(10, 10)) } };
            // moved[1] is the line from the nested group; its end (10, 10) lands at x 15, a shift
            // of 5 along x, matching the step from (0, 0) to (5, 0).
            ClsFigList moved = outline.Move2(P(-5, -5), P(0, 0), P(5, 0));
            Assert.Equal(2, moved.Count);
            Assert.Equal(15, ((ClsLine)moved[1]).Ep.x, 6);
        }

        [Fact]
        public void NearestPointChainJoinsEveryPointAndLeavesThePointsAlone()
        {
            ClsXYZList pts = new ClsXYZList { P(0, 0), P(10, 0), P(30, 0) };
            // Joining each point to its nearest neighbour links 0 to 10 and then 10 to 30, giving
            // two lines; pts itself must stay unchanged.
            ClsLineList chain = pts.MakeLineListB();
            Assert.Equal(2, chain.Count);
            Assert.Equal(30, ((ClsLine)chain[1]).Ep.x, 6);
            Assert.Equal(0, ((ClsXYZ)pts[0]).x, 6);
            ClsLine only = (ClsLine)Assert.Single(new ClsXYZList { P(0, 0), P(10, 0) }.MakeLineListB());
            Assert.Equal(10, only.Sp.Distance3D(only.Ep), 6);
        }

        [Fact]
        public void PointListSavesEveryPointAndLoadsThemBack()
        {
            // GetTempFileName creates the file, and the finally block deletes it even when an
            // assert fails.
            string file = Path.GetTempFileName();
            try
            {
                new ClsXYZList { P(1, 2), P(3, 4) }.DataSave(file);
                ClsXYZList back = new ClsXYZList();
                back.DataLoad(file);
                Assert.Equal(2, back.Count);
                Assert.Equal(3, ((ClsXYZ)back[1]).x, 6);
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void DrawPaintsTheVisibleLayersOnly()
        {
            using (Bitmap bmp = new Bitmap(200, 200))
            {
                ClsSetData csd = new ClsSetData();
                csd.Dp = P(10, 150);
                ClsLayer layer = new ClsLayer();
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    Plate().Draw(g, csd, layer);
                }
                Assert.NotEqual(Color.White.ToArgb(), bmp.GetPixel(60, 150).ToArgb());

                // Hiding layer 0 must leave the pixel white, so the plate's figures are drawn on
                // layer 0 by default.
                layer.Disp[0] = false;
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    Plate().Draw(g, csd, layer);
                }
                Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(60, 150).ToArgb());
            }
        }

        [Fact]
        public void CheckWhichFigDrawsTheFiguresOnceAndReturns()
        {
            Bitmap bmp = new Bitmap(200, 200);
            Graphics g = Graphics.FromImage(bmp);
            ClsSetData csd = new ClsSetData();
            csd.Dp = P(10, 150);
            g.Clear(Color.White);
            int rc = 0;
            // CheckWhichFig runs on a background thread with a 10-second limit, so a call that
            // never returns fails the test instead of hanging the run.
            System.Threading.Thread run = new System.Threading.Thread(() => rc = Plate().CheckWhichFig(g, csd, new ClsLayer())) { IsBackground = true };
            run.Start();
            bool returned = run.Join(10000);
            if (!returned) run.Abort();
            Assert.True(returned, "CheckWhichFig did not return");
            g.Dispose();
            // Expects -1 and the sampled pixel drawn in ClsColor.DefColor[2].
            Assert.Equal(-1, rc);
            Assert.Equal(ClsColor.DefColor[2].ToArgb(), bmp.GetPixel(60, 150).ToArgb());
            bmp.Dispose();
        }
    }
}
