using System.Collections;
using System.IO;
using System.Linq;
using TalvaTia.DXF;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.IGES;
using TalvaTia.SET;
using Xunit;

namespace TalvaTia.Tests
{
    // DXF entities read as drawn, IGES points and splines.
    public partial class FileFormatTests
    {
        static ClsFigList Read(params string[] entity)
        {
            ArrayList lines = new ArrayList { "  0", "SECTION", "  2", "ENTITIES" };
            lines.AddRange(entity);
            lines.AddRange(new[] { "  0", "ENDSEC", "  0", "EOF" });
            return new ClsDXF().GetDxfData(1, 0, lines);
        }

        static ClsLine[] Lines(ClsFigList figs)
        {
            return figs.Cast<object>().SelectMany(o => o is ClsFigList l ? l.Cast<object>() : new[] { o }).OfType<ClsLine>().ToArray();
        }

        [Fact]
        public void DxfPolylinesSolidsAndTextsAreReadAsDrawn()
        {
            // A closed LWPOLYLINE (flag 1) with linetype generation (128), and a bulge on its last side.
            ClsFigList poly = Read("  0", "LWPOLYLINE", "  8", "0", " 62", "1", " 90", "3", " 70", "129",
                " 10", "0", " 20", "0", " 10", "10", " 20", "0", " 10", "10", " 20", "10", " 42", "0.5");
            Assert.Equal(2, Lines(poly).Length);
            ClsArc arc = Assert.IsType<ClsArc>(poly[2]);
            Assert.Equal(Lines(poly)[0].Em.FigColor, arc.Em.FigColor);
            Assert.Equal(ClsFigType.Arc, arc.Em.FigType);
            string[] heavyPolyline = { "  0", "POLYLINE", "  8", "0", " 66", "1", " 10", "0", " 20", "0",
                "  0", "VERTEX", "  8", "0", " 62", "1", " 10", "0", " 20", "0", " 42", "1",
                "  0", "VERTEX", "  8", "0", " 62", "1", " 10", "10", " 20", "0", "  0", "SEQEND" };
            ClsFigList heavy = Read(heavyPolyline);
            Assert.Equal(6, Assert.IsType<ClsArc>(heavy[0]).Em.FigColor);
            // The same polyline in a dimension's block keeps its bulge arc when the dimension is drawn.
            ClsFigList dimension = Read(new[] { "  0", "BLOCK", "  2", "*D1" }.Concat(heavyPolyline)
                .Concat(new[] { "  0", "ENDBLK", "  0", "DIMENSION", "  8", "0", "  2", "*D1" }).ToArray());
            ClsArc dimArc = Assert.IsType<ClsArc>(Assert.Single(Assert.IsType<ClsFigList>(dimension[1])));
            Assert.Equal(5, dimArc.rr, 6);
            Assert.Equal(6, dimArc.Em.FigColor);
            // An open 3D POLYLINE (flag 8) keeps its two sides and gets no closing one.
            ClsFigList open = Read("  0", "POLYLINE", "  8", "0", " 66", "1", " 70", "8",
                "  0", "VERTEX", "  8", "0", " 10", "0", " 20", "0", "  0", "VERTEX", "  8", "0", " 10", "100", " 20", "0",
                "  0", "VERTEX", "  8", "0", " 10", "100", " 20", "50", "  0", "SEQEND");
            Assert.Equal(2, Lines(open).Length);

            // A rectangle SOLID: corners 1, 2, 4, 3 go round its outline, so no edge is a diagonal.
            ClsFigList solid = Read("  0", "SOLID", "  8", "0", " 10", "0", " 20", "0", " 11", "10", " 21", "0",
                " 12", "0", " 22", "5", " 13", "10", " 23", "5");
            ClsLine[] edges = Lines(solid);
            Assert.Equal(4, edges.Length);
            Assert.All(edges, l => Assert.True(l.Sp.x == l.Ep.x || l.Sp.y == l.Ep.y));

            // Right-aligned (72 = 2) and top-aligned (73 = 3) text, with group codes after both.
            ClsFigList text = Read("  0", "TEXT", "  8", "0", " 10", "100", " 20", "50", " 40", "10", "  1", "AB",
                " 41", "0.8", " 72", "2", " 11", "100", " 21", "50", " 73", "3", "  7", "STANDARD", " 51", "0");
            ClsText2 t = Assert.IsType<ClsText2>(text[0]);
            Assert.Equal(100 - 8 * 2, t.Sp.x, 6);
            Assert.Equal(50 - 10, t.Sp.y, 6);
        }

        [Fact]
        public void DxfArcsReadAtADrawingScaleKeepTheirAngles()
        {
            ArrayList lines = new ArrayList { "  0", "SECTION", "  2", "ENTITIES",
                "  0", "ARC", "  8", "0", " 10", "10", " 20", "0", " 40", "5", " 50", "0", " 51", "90",
                "  0", "ARC", "  8", "0", " 10", "10", " 20", "0", " 40", "5", " 50", "0", " 51", "90", "210", "0", "220", "0", "230", "-1",
                "  0", "ENDSEC", "  0", "EOF" };
            ClsFigList figs = new ClsDXF { Scale = 2 }.GetDxfData(1, 0, lines);
            ClsArc arc = Assert.IsType<ClsArc>(figs[0]);
            Assert.Equal(20, arc.Cp.x, 6);
            Assert.Equal(10, arc.rr, 6);
            Assert.Equal(30, arc.Sp.x, 6);
            Assert.Equal(0, arc.Sp.y, 6);
            Assert.Equal(20, arc.Ep.x, 6);
            Assert.Equal(10, arc.Ep.y, 6);
            // Seen from below (extrusion z -1) the arc is mirrored in x.
            ClsArc mirrored = Assert.IsType<ClsArc>(figs[1]);
            Assert.Equal(-20, mirrored.Cp.x, 6);
            Assert.Equal(-20, mirrored.Sp.x, 6);
            Assert.Equal(10, mirrored.Sp.y, 6);
            Assert.Equal(-30, mirrored.Ep.x, 6);
            // Converted twice, as a block drawn twice is, the entity gives the same mirrored arc.
            ClsDxfArc entity = new ClsDxfArc();
            foreach (string[] g in new[] { new[] { "10", "10" }, new[] { "40", "5" }, new[] { "50", "0" }, new[] { "51", "90" }, new[] { "230", "-1" } })
                entity.DxfSet(int.Parse(g[0]), g[1], 1);
            ClsArc first = entity.GetArc();
            ClsArc second = entity.GetArc();
            Assert.Equal(-10, first.Cp.x, 6);
            Assert.Equal(-10, second.Cp.x, 6);
            Assert.Equal(-10, second.Sp.x, 6);
            Assert.Equal(-15, second.Ep.x, 6);
            // The same arc in a dimension's block is mirrored when the dimension is drawn; in a block
            // inserted at x 100 it is mirrored in that block, then moved.
            string[] block = { "  0", "BLOCK", "  2", "B1", "  0", "ARC", "  8", "0", " 10", "10", " 20", "0",
                " 40", "5", " 50", "0", " 51", "90", "230", "-1", "  0", "ENDBLK" };
            ClsFigList dimension = Read(block.Concat(new[] { "  0", "DIMENSION", "  8", "0", "  2", "B1" }).ToArray());
            ClsArc dimArc = Assert.IsType<ClsArc>(Assert.Single(Assert.IsType<ClsFigList>(dimension[1])));
            Assert.Equal(-10, dimArc.Cp.x, 6);
            Assert.Equal(-15, dimArc.Ep.x, 6);
            ClsFigList inserted = Read(block.Concat(new[] { "  0", "BLOCK", "  2", "*D1", "  0", "INSERT", "  8", "0", "  2", "B1",
                " 10", "100", " 20", "0", "  0", "ENDBLK", "  0", "DIMENSION", "  8", "0", "  2", "*D1" }).ToArray());
            ClsArc insArc = Assert.IsType<ClsArc>(Assert.Single(inserted.OfType<ClsFigList>().Single()));
            Assert.Equal(90, insArc.Cp.x, 6);
            Assert.Equal(85, insArc.Ep.x, 6);
        }

        [Fact]
        public void IgesPointAndSplineReadTheirCoordinates()
        {
            ClsFigList figs = Analyze(
                Iges("points", 'S', 1, 0),
                // Interpretation 1 (x, y pairs on z 5), two points.
                Iges("106,1,2,5.,10.,20.,30.,40.;", 'P', 1, 1),
                // A straight spline: degree 1, knots 0 0 1 1, weights 1 1, from (0,0) to (100,0).
                Iges("126,1,1,0,0,1,0,0.,0.,1.,1.,1.,1.,0.,0.,0.,100.,0.,0.,", 'P', 2, 3),
                Iges("0.,1.,0.,0.,1.;", 'P', 3, 3));
            ClsPoint point = Assert.IsType<ClsPoint>(figs[0]);
            Assert.Equal(10, point.Sp.x, 6);
            Assert.Equal(20, point.Sp.y, 6);
            Assert.Equal(5, point.Sp.z, 6);
            ClsFigList spline = Assert.IsType<ClsFigList>(figs[1]);
            ClsLine segment = Assert.IsType<ClsLine>(Assert.Single(spline));
            Assert.Equal(0, segment.Sp.x, 6);
            Assert.Equal(100, segment.Ep.x, 6);
            Assert.Equal(0, segment.Ep.y, 6);
        }
    }
}
