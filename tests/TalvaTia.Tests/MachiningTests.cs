/*
 * Checks pocket machining and hole-program output using geometry built in code. A 100-by-100
 * square contour is offset inward into rings, either a set number of times or once per depth, and
 * the ring sizes and NC lines are checked. Circles in a figure list are grouped by layer, colour
 * and radius into positioning moves and subprogram calls. Two facts check how ClsNcStateStr
 * rebuilds a line when its coordinate words are replaced.
 */
using System;
using System.Collections;
using TalvaTia.ClsNC;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.NCANA;
using TalvaTia.Pocket;
using TalvaTia.SET;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>Pocket machining and the analysis of hole programs.</summary>
    public class MachiningTests
    {
        [Fact]
        public void PocketOffsetsNestInsideTheContour()
        {
            ClsPocket outline = new ClsPocket();
            outline.SetData(new ArrayList { "ST,(0,0,0)", "G01,(100,0,0)", "G01,(100,100,0)", "G01,(0,100,0)", "G01,(0,0,0)" });
            // With step 10 and count 3, ring k sits 10k inside the square, so the third ring spans
            // 30 to 70.
            ClsPocketList rings = new ClsPocketList().MakePocList(outline, 10, 3, 1);
            Assert.Equal(3, rings.Count);
            ClsPocket last = (ClsPocket)rings[2];
            last.GetAreaMaxMin();
            Assert.Equal(30, last.AreaMaxMin.Min.x, 6);
            Assert.Equal(70, last.AreaMaxMin.Max.y, 6);
            // The innermost square gives four G01 moves, one per side.
            Assert.Equal(4, last.GetNcList().Count);
            Assert.StartsWith("G01", (string)last.GetNcList()[0]);
        }

        [Fact]
        public void HoleAnalysisGroupsCirclesByLayerColourAndRadius()
        {
            ClsFigList figs = new ClsFigList();
            figs.Add(Circle(10, 10, 3, 0));
            figs.Add(Circle(30, 10, 3, 0));
            figs.Add(Circle(50, 10, 5, 0));
            figs.Add(Circle(70, 10, 3, 1));
            // The line is not a circle and produces no output.
            figs.Add(new ClsLine(new ClsXYZ(0, 0, 0), new ClsXYZ(1, 1, 0)));
            ClsNcAnaOut ana = new ClsNcAnaOut();
            ana.Set(figs);
            ana.DataCheck();
            ArrayList nc = ana.GetPosList(false, 1);
            // Groups come out in order, each with a comment heading and its own subprogram number
            // counting up from 1001, and every hole gets a G00 move followed by an M98 call.
            Assert.Equal(new object[] {
                "( Lay00, Col00, R3.000)", "G00X10.Y10.", "M98P1001L1", "G00X30.Y10.", "M98P1001L1",
                "( Lay00, Col00, R5.000)", "G00X50.Y10.", "M98P1002L1",
                "( Lay01, Col00, R3.000)", "G00X70.Y10.", "M98P1003L1" }, nc.ToArray());
            ClsFigList many = new ClsFigList();
            // 21 circles with 21 different radii give 21 groups of three lines each, so index 62
            // is the last line, the call to 1021.
            for (int r = 1; r <= 21; r++) many.Add(Circle(r, 0, r, 0));
            ClsNcAnaOut ana21 = new ClsNcAnaOut();
            ana21.Set(many);
            ana21.DataCheck();
            Assert.Equal("M98P1021L1", ana21.GetPosList(false, 1)[62]);
        }

        [Fact]
        public void NcLineWithoutWordsKeepsItsOwnText()
        {
            ClsNcStateStr line = new ClsNcStateStr();
            line.AnalizeNcStr("G01X10.Y5.F100");
            // Only the coordinate words change: Y5. is dropped and X20. replaces X10., while G01
            // and F100 stay.
            Assert.Equal("G01X20.F100", line.SetNc("X20."));
            line.AnalizeNcStr("M30");
            // M30 has no G or coordinate words of its own, so the new words come first and the
            // line's text follows.
            Assert.Equal("X20.M30", line.SetNc("X20."));
        }

        [Fact]
        public void NcLineKeepsALaterGWordThatBeginsWithTheFirst()
        {
            ClsNcStateStr line = new ClsNcStateStr();
            line.AnalizeNcStr("G1G17X10.");
            // strGB holds G17 and not G1, and both are still written back out.
            Assert.Equal("G17", line.strGB);
            Assert.Equal("G1G17X20.", line.SetNc("X20."));
        }

        [Fact]
        public void EachDepthOffsetsTheOriginalContour()
        {
            ClsPocket outline = new ClsPocket();
            outline.SetData(new ArrayList { "ST,(0,0,0)", "G01,(100,0,0)", "G01,(100,100,0)", "G01,(0,100,0)", "G01,(0,0,0)" });
            ClsXYZList depths = new ClsXYZList { new ClsXYZ(20, 0, -1), new ClsXYZ(20, 0, -2) };
            // The depth overload returns one ring list for each entry in depths.
            ClsPocketList byDepth = new ClsPocketList().MakePocList(0, outline, depths, 10, 1, 1);
            Assert.Equal(2, byDepth.Count);
            foreach (ClsPocketList rings in byDepth)
            {
                ClsPocket first = (ClsPocket)rings[0];
                first.GetAreaMaxMin();
                // At both depths the first ring starts at x = 20, so the second depth is offset
                // from the original square and not from the first depth's rings.
                Assert.Equal(20, first.AreaMaxMin.Min.x, 6);
            }
        }

        static ClsArc Circle(double x, double y, double r, int layer)
        {
            ClsArc a = new ClsArc(new ClsXYZ(x, y, 0), r);
            // Em carries the layer and colour that the hole analysis groups by.
            a.Em.Layer = layer;
            a.Em.FigColor = 0;
            return a;
        }
    }
}
