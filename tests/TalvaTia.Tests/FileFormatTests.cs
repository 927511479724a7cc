/*
 * Exercises the library's file readers and writers against small known inputs: DXF save and reread
 * of the shared plate, dimension entities, hand-built IGES records, pocket lists, NC settings and
 * programs, ASC and CSV text, text labels with commas, Parasolid records and HP-GL/2 output. Each
 * test instance gets its own temporary folder, and the constructor makes it the working directory,
 * so files written or read by relative name land there. Dispose restores the earlier directory and
 * deletes the folder. The Iges helper pads data into fixed-column records, and Analyze runs those
 * records through section division and parsing. The NC test copies NcData.INI and WIRE.PAA from
 * the starting directory, so both must exist there.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using TalvaTia.DXF;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.IGES;
using TalvaTia.NC;
using TalvaTia.Plotter;
using TalvaTia.Pocket;
using TalvaTia.SolidWorks;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>DXF, IGES, ASC text, HP-GL/2 and NC programs made from figures.</summary>
    public partial class FileFormatTests : IDisposable
    {
        /// <summary>
        /// A new GUID per instance keeps folders apart; xUnit builds a new instance for each test,
        /// so no two tests share a folder.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "talvatia-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Captured before the constructor changes the working directory, so Dispose can restore it
        /// and the NC test can still find its setting files there.
        /// </summary>
        readonly string oldDir = Environment.CurrentDirectory;

        public FileFormatTests()
        {
            Directory.CreateDirectory(dir);
            Environment.CurrentDirectory = dir;   // the DXF reader leaves Tmp.TXT in the working folder
        }

        public void Dispose()
        {
            // The directory is restored before the delete because Windows will not remove a folder
            // that is the current directory.
            Environment.CurrentDirectory = oldDir;
            // The recursive delete removes everything the tests wrote, such as plate.dxf, Tmp.TXT
            // and PLATE.NC.
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Writes the five-figure plate to plate.dxf and reads it back as a list of text lines with
        /// GetStringData in mode 0; both DXF parsing tests start from this list.
        /// </summary>
        ArrayList SavedDxf()
        {
            string file = Path.Combine(dir, "plate.dxf");
            GeometryTests.Plate().DxfSave(file);
            return ClsSystem.GetStringData(0, file);
        }

        [Fact]
        public void DxfWrittenByTheLibraryReadsBackAsTheSameFigures()
        {
            ClsFigList back = new ClsDXF().GetDxfData(1, 0, SavedDxf());
            // Four lines and one arc; index 2 is the half circle centred at (75, 50) with radius
            // 25, whose top at y 75 sets the upper bound.
            Assert.Equal(5, back.Count);
            ClsArc arc = Assert.IsType<ClsArc>(back[2]);
            Assert.Equal(75, arc.Cp.x, 6);
            Assert.Equal(25, arc.rr, 6);
            Assert.Equal(75, back.GetMaxMin().Max.y, 6);
        }

        [Fact]
        public void DimensionsWriteTheirOwnPartsToDxf()
        {
            // The angle: its arc, two extension lines, two arrows of two strokes and the text.
            ArrayList dxf = ((TalvaTia.Dim.ClsDimension)GeometryTests.AngularDimension(0, 0)[0]).DxfOut(0);
            // Select keeps the order of the names, so the expected array pairs 1 with ARC, 6 with
            // LINE (two extension lines plus two arrows of two strokes) and 1 with TEXT.
            Assert.Equal(new[] { 1, 6, 1 }, new[] { "ARC", "LINE", "TEXT" }.Select(e => dxf.Cast<string>().Count(s => s == e)));
            // The radius: its line and the arrow's two strokes, all from the point on the circle (10, 0).
            TalvaTia.Dim.ClsDimension r = new TalvaTia.Dim.ClsDimension();
            // The arguments are the point on the circle (10, 0), the centre (0, 0) and the text
            // point (20, 0), in the same order as the radius test in GeometryTests.
            r.SetR(new ClsXYZ(10, 0, 0), new ClsXYZ(0, 0, 0), new ClsXYZ(20, 0, 0));
            dxf = r.DxfOut(0);
            Assert.Equal(3, dxf.Cast<string>().Count(s => s == "LINE"));
            // Looks for the DXF x group code " 10" followed by the value 10 and, two lines later,
            // the value 0 after the y code, which is a start point of (10, 0). Three matches mean
            // all three LINE entities start on the circle; stopping at dxf.Count - 3 keeps i + 3
            // in range.
            Assert.Equal(3, Enumerable.Range(0, dxf.Count - 3).Count(i => (string)dxf[i] == " 10" && (string)dxf[i + 1] == "10" && (string)dxf[i + 3] == "0"));
            // The coordinate: its leader and shelf, as drawn, with no arrow.
            TalvaTia.Dim.ClsDimension c = new TalvaTia.Dim.ClsDimension();
            c.SetPos(new ClsXYZ(10, 0, 0), new ClsXYZ(20, 10, 0), 0);
            Assert.Equal(2, c.DxfOut(0).Cast<string>().Count(s => s == "LINE"));
        }

        [Fact]
        public void DxfEntityListConvertsToFigures()
        {
            // GetDxfData2 returns an entity list instead of figures; GetVectorFig converts it, and
            // the per-type counts use the FigListCount extension at the end of this file.
            ClsDxfList entities = new ClsDXF().GetDxfData2(1, 0, SavedDxf());
            ClsFigList figs = entities.GetVectorFig();
            Assert.Equal(4, figs.Count(typeof(ClsLine)));
            Assert.Equal(1, figs.Count(typeof(ClsArc)));
        }

        /// <summary>
        /// Builds one fixed-column IGES record: data padded to 72 columns, the section letter in
        /// column 73 and the sequence number right-aligned in the last 7. A parameter record (back
        /// &gt; 0) pads its data to 64 columns and puts the back-pointer in columns 65-72. Example:
        /// Iges("plate", 'S', 1, 0) is "plate" padded to 72 characters, then "S", then six spaces
        /// and "1".
        /// </summary>
        static string Iges(string data, char section, int no, int back)
        {
            string left = back > 0 ? (data.PadRight(64) + back.ToString().PadLeft(8)) : data.PadRight(72);
            return left + section + no.ToString().PadLeft(7);
        }

        /// <summary>
        /// Runs the records through the same steps as a load: Set takes the raw lines, Divide
        /// separates the sections, and Analyze on the parameter list turns its entries into
        /// figures.
        /// </summary>
        static ClsFigList Analyze(params string[] lines)
        {
            ClsIgesDataList list = new ClsIgesDataList();
            list.Set(new ArrayList(lines));
            ClsIgesDataLists sections = new ClsIgesDataLists();
            sections.Divide(list);
            return sections.ppList.Analyze();
        }

        [Fact]
        public void IgesLinesAndArcsBecomeFigures()
        {
            // Entity 110 is a line from (0, 0, 0) to (100, 0, 0). Entity 100 is an arc at z 0
            // centred at (75, 50), running from (100, 50) to (50, 50), so its radius is 25.
            ClsFigList figs = Analyze(
                Iges("plate", 'S', 1, 0),
                Iges("110,0.,0.,0.,100.,0.,0.;", 'P', 1, 1),
                Iges("100,0.,75.,50.,100.,50.,50.,50.;", 'P', 2, 3));
            ClsLine line = Assert.IsType<ClsLine>(figs[0]);
            Assert.Equal(100, line.Ep.x, 6);
            ClsArc arc = Assert.IsType<ClsArc>(figs[1]);
            Assert.Equal(25, arc.rr, 6);
        }

        [Fact]
        public void PocketListIgesFileAndSegmentSortHandOnTheirResults()
        {
            ClsPocket outline = new ClsPocket();
            outline.SetData(new ArrayList { "ST,(0,0,0)", "G01,(100,0,0)", "G01,(100,100,0)", "G01,(0,100,0)", "G01,(0,0,0)" });
            // A closed 100 x 100 square outline; the test expects exactly 12 NC entries from the
            // pocket path built with arguments 10, 3 and 1.
            Assert.Equal(12, new ClsPocketList().MakePocList(outline, 10, 3, 1).GetNcList().Count);

            string igs = Path.Combine(dir, "line.igs");
            // A start record and a single line record make the smallest file Load accepts here,
            // and it must give exactly one line figure.
            File.WriteAllLines(igs, new[] { Iges("line", 'S', 1, 0), Iges("110,0.,0.,0.,100.,0.,0.;", 'P', 1, 1) });
            ClsIGES iges = new ClsIGES();
            iges.Load(igs);
            Assert.IsType<ClsLine>(Assert.Single(iges.Figlist));

            ClsObjectList segments = new ClsObjectList();
            // Three segments along x stored out of order (0-10, 20-30, 10-20); the sort must chain
            // them into the points 0, 10, 20, 30.
            segments.Set(new double[] { 0, 0, 0, 10, 0, 0 });
            segments.Set(new double[] { 20, 0, 0, 30, 0, 0 });
            segments.Set(new double[] { 10, 0, 0, 20, 0, 0 });
            ClsObjectList sorted = null;
            // The sort runs on a background thread, so a sort that never ends fails the test after
            // five seconds instead of hanging the run and does not keep the process alive.
            System.Threading.Thread sort = new System.Threading.Thread(() => sorted = segments.GetSort()) { IsBackground = true };
            sort.Start();
            Assert.True(sort.Join(5000), "sorting never ends");
            Assert.Equal(new[] { 0.0, 10, 20, 30 }, sorted.GetXyzList().ToArray().Select(p => ((ClsXYZ)p).x));
            // ConvertLines works on the original unsorted list, so index 1 is the 20-30 segment,
            // which ends at x 30.
            ArrayList lines = segments.ConvertLines();
            Assert.Equal(3, lines.Count);
            Assert.Equal(30, Assert.IsType<ClsLine>(lines[1]).Ep.x, 6);
        }

        [Fact]
        public void NcSettingsComeBackAsSavedAndHeadersAreNamed()
        {
            ClsNcEnv env = new ClsNcEnv();
            env.SwGcodeModal = 1;
            // Save and Load take a folder path ending in the separator; a fresh ClsNcEnv reading 1
            // back shows the value came from the file.
            env.Save(dir + Path.DirectorySeparatorChar);
            ClsNcEnv back = new ClsNcEnv();
            back.Load(dir + Path.DirectorySeparatorChar);
            Assert.Equal(1, back.SwGcodeModal);
            // The header found by the HFP_ST10 key must carry the name ST10.
            Assert.Equal("ST10", new ClsNcHeadList().GetNcHfpHead(ClsNcHeadList.HFP_ST10).NcHead);
        }

        [Fact]
        public void AscTextAndCsvPointsBecomeFigures()
        {
            // The plate's own text save format, fed to the ASC text reader, must give back all
            // five figures.
            ClsFigList text = new TalvaTia.AscText.ClsAscText().GetAscTextData(GeometryTests.Plate().Save());
            Assert.Equal(5, text.Count);

            TalvaTia.ClsASC.ClsAsc asc = new TalvaTia.ClsASC.ClsAsc();
            // Record 3 has empty coordinates and is expected to be left out, leaving three points.
            // MakeLine joins consecutive points, so three points make two lines, the second ending
            // at (10, 5).
            ClsFigList points = asc.GetCsvPoint(new ArrayList { "1,0,0,0", "2,10,0,0", "3,,,", "4,10,5,0" });
            Assert.Equal(3, points.Count);
            ClsFigList joined = asc.MakeLine(points);
            Assert.Equal(2, joined.Count);
            Assert.Equal(5, ((ClsLine)joined[1]).Ep.y, 6);
        }

        [Fact]
        public void LabelsWithACommaComeBackWholeThroughTextSaveAndLoad()
        {
            ClsText2 t2 = new ClsText2();
            t2.Set(new ClsXYZ(10, 20, 0), "A,B", 30, 6);
            t2.mh = 7;
            ClsText t1 = new ClsText();
            t1.str = "C, D";
            // Load skips its first two lines, so an index line and a name line are put before the
            // saved figures.
            ArrayList lines = new ArrayList { "0", "texts" };
            lines.AddRange(new ClsFigList { t2, t1 }.Save());
            ClsFigList back = new ClsFigList();
            back.Load(0, lines);
            ClsText2 b2 = Assert.IsType<ClsText2>(back[0]);
            Assert.Equal("A,B", b2.str);
            Assert.Equal(30, b2.Angle, 6);
            Assert.Equal(7, b2.mh, 6);
            Assert.Equal(4, b2.mw, 6);
            Assert.Equal("C, D", Assert.IsType<ClsText>(back[1]).str);
        }

        [Fact]
        public void ParasolidRecordsAreSplitByTheirNodeTypes()
        {
            TalvaTia.Parasolid.Parasolid ps = new TalvaTia.Parasolid.Parasolid();
            // A line (type 30) with its 14 fields, 4 reals (type 83), then a knot set (type 128) of 3 values.
            ps.DivideStringBySpace("30 5 1 0 0 0 0 0 - 1 2 3 0 0 1 83 4 7 0.5 1.5 2.5 3.5 128 3 9 0 0.5 1");
            // DivideStringBySpace tokenises the text, DataListDivideSpace groups the tokens, and
            // AnalizeB emits one comma-joined string per node, with the type name inserted after
            // the type number.
            ps.DataListDivideSpace();
            ArrayList records = ps.AnalizeB();
            Assert.Equal("30,LINE,5,1,0,0,0,0,0,-,1,2,3,0,0,1", records[0]);
            Assert.Equal("83,REAL_VALUES,4,7,0.5,1.5,2.5,3.5", records[1]);
            Assert.Equal("128,KNOT_SET,3,9,0,0.5,1", records[2]);

            TalvaTia.Parasolid.DataList data = new TalvaTia.Parasolid.DataList();
            // Load turns type 30 into a Line object and each value record into a plain list
            // holding its values (4 reals, 3 knots).
            data.Load(records);
            // After the sense '-' come the point (1, 2, 3) and the direction (0, 0, 1), which is
            // why pVec.z is 3 and dVec.z is 1.
            TalvaTia.Parasolid.Geometry.Line line = Assert.IsType<TalvaTia.Parasolid.Geometry.Line>(data[0]);
            Assert.Equal('-', line.Sense);
            Assert.Equal(3, line.pVec.z, 6);
            Assert.Equal(1, line.dVec.z, 6);
            Assert.Equal(4, ((ArrayList)data[1]).Count);
            Assert.Equal(3, ((ArrayList)data[2]).Count);
        }

        [Fact]
        public void HpglPlotsEachLineAndArcWithItsPen()
        {
            ArrayList hp = new ClsHpgl2().PlotOut(GeometryTests.Plate());
            // Fifteen output entries for five figures: the first selects a pen (SP), the second
            // sets the line type (LT), and the third carries a pen-down stroke (PD).
            Assert.Equal(15, hp.Count);
            Assert.StartsWith("SP", (string)hp[0]);
            Assert.Equal("LT;\n", hp[1]);   // solid lines stay solid
            Assert.Contains("PD", (string)hp[2]);
        }

        [Fact]
        public void NcProgramOfAPlateCutsItsContourWithModalCodes()
        {
            // Load("") and the NC maker read these files by relative name, so they are copied into
            // the temporary working folder.
            File.Copy(Path.Combine(oldDir, "NcData.INI"), Path.Combine(dir, "NcData.INI"));
            File.Copy(Path.Combine(oldDir, "WIRE.PAA"), Path.Combine(dir, "WIRE.PAA"));
            ClsNcEnv env = new ClsNcEnv();
            env.Load("");
            ClsNcMake make = new ClsNcMake();
            make.NcData.NcDef.Set(env.NcDef);
            make.NcData.NcDef.strNcFlnm = "plate";
            // NcOut2DF turns the plate into intermediate data for NcMake; the program comes out as
            // PLATE.NC, the upper-cased strNcFlnm.
            ArrayList tmps = make.NcData.NcOut2DF(1, "", GeometryTests.Plate(), new ClsFigList());
            make.NcMake(0, 0, ClsNcMake.DmgOff, tmps, env, 11, new ClsXYZ());

            string[] nc = File.ReadAllLines(Path.Combine(dir, "PLATE.NC"));
            // Trim drops a byte-order mark the writer may put before the opening percent sign.
            Assert.Equal("%", nc[0].Trim('\uFEFF'));
            Assert.Equal("(plate)", nc[1]);
            // A cut after the rapid approach must say G01, then later moves stay modal.
            Assert.Equal(new[] { "G01Y50.", "X50.", "G02X100.I25.", "G01Y0.", "X0." },
                new[] { nc[5], nc[6], nc[7], nc[8], nc[9] });
            // M02 is second to last; one more line follows it.
            Assert.Equal("M02", nc[nc.Length - 2]);
        }
    }

    /// <summary>
    /// Counts the entries whose exact runtime type is t; subclasses of t are not counted, unlike
    /// with is.
    /// </summary>
    static class FigListCount
    {
        public static int Count(this ClsFigList list, Type t)
        {
            int n = 0;
            foreach (object o in list) if (o.GetType() == t) n++;
            return n;
        }
    }
}
