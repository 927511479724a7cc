/*
 * Drives the library's calculation classes with small inputs and checks derived sizes: gear
 * circles, cam steps, sprocket diameters, steel sections, transition-piece unfolds and wiring
 * extents. Most checks go through GetMaxMin on the figure lists these classes build, comparing the
 * extents with values worked by hand. The rest cover CSV fields, lenient number parsing, line
 * files, zip-code lookup, log files and file URIs read through the web helper. A fresh temp folder
 * per test holds the files these tests write and is deleted afterwards.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using TalvaTia.Chinretsu;
using TalvaTia.ClsDateTime;
using TalvaTia.CSV;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.Gear;
using TalvaTia.SET;
using TalvaTia.SolidWorks;
using TalvaTia.Sprocket;
using TalvaTia.SYS;
using TalvaTia.SyutaiKinmuLib;
using TalvaTia.Web;
using TalvaTia.ZipCode;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>Engineering calculations and the text, value and file helpers.</summary>
    public class CalcTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "talvatia-calc-" + Guid.NewGuid().ToString("N"));

        public CalcTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        [Fact]
        public void GearOutlineStaysBetweenRootAndTipCircles()
        {
            // With module 2 and 20 teeth the pitch radius is 2 × 20 / 2 = 20, the tip radius 20 +
            // 2 = 22 and bcr 20 − 1.25 × 2 = 17.5; alf is 20 degrees in radians.
            ClsGear g = new ClsGear { Module = 2, Hasuu = 20, alf = 20 * Math.PI / 180 };
            g.GetTcrBcr();
            g.GearSet();
            g.DrawHa = 20;
            Assert.Equal(22, g.tcr, 6);
            Assert.Equal(17.5, g.bcr, 6);
            Assert.Equal(20, g.pcr, 6);
            ClsFigList outline = g.Draw(1, g.GetPit());
            // More than three outline points per tooth.
            Assert.True(outline.Count > 20 * 3);
            ClsMaxMin mm = outline.GetMaxMin();
            // The highest y lies between 21.5 and the tip radius 22, so the outline comes near the
            // tip circle without passing it.
            Assert.InRange(mm.Max.y, 21.5, 22.0 + 1e-6);
        }

        [Fact]
        public void CamRiseIsDividedAlongItsCurve()
        {
            TalvaTia.CAM.ClsCAM cam = new TalvaTia.CAM.ClsCAM();
            TalvaTia.CAM.ClsCamData a = new TalvaTia.CAM.ClsCamData();
            a.Set(0, 50);
            TalvaTia.CAM.ClsCamData b = new TalvaTia.CAM.ClsCamData();
            b.Set(90, 60);
            cam.Add(a);
            cam.Add(b);
            // Ten divisions between the two data points give 11 steps, counting both ends.
            TalvaTia.CAM.ClsCAM steps = cam.GetDivideData(new ClsXYZ(), 10, TalvaTia.CAM.ClsCamCurve.CAM_CURVE_SIN);
            Assert.Equal(11, steps.Count);
            double last = 0;
            foreach (TalvaTia.CAM.ClsCamData d in steps)
            {
                Assert.True(d.Rad >= last);   // the radius only rises
                last = d.Rad;
            }
            Assert.Equal(60, last, 6);
            // The last step ends at the second data point's 60, both in Rad and in pp.y.
            Assert.Equal(60, ((TalvaTia.CAM.ClsCamData)steps[10]).pp.y, 6);
        }

        [Fact]
        public void SprocketPitchDiameterFollowsTheTeeth()
        {
            ClsSprocket s = new ClsSprocket { Dr = 7.95, Pp = 12.7, Nn = 20 };
            s.Calc();
            // For 20 teeth at pitch 12.7, Dp = 12.7 / sin(9°) ≈ 81.18 and Db = Dp − Dr ≈ 81.18 −
            // 7.95 = 73.23.
            Assert.Equal(12.7 / Math.Sin(Math.PI / 20), s.Dp, 6);
            Assert.Equal(s.Dp - 7.95, s.Db, 6);
            Assert.NotEmpty(s.GetFigData(new ClsXYZ()));
        }

        [Fact]
        public void SteelHSectionOutlineHasItsSize()
        {
            ClsSteelH h = new ClsSteelH();
            h.Set("H,200x200,200,200,8,12,13,1000");
            ClsMaxMin mm = h.GetFigList().GetMaxMin();
            // The outline spans 200 in x and 200 in y, the two values after the size text.
            Assert.Equal(200, mm.Max.x - mm.Min.x, 6);
            Assert.Equal(200, mm.Max.y - mm.Min.y, 6);
        }

        [Fact]
        public void DisplayShelfKeepsItsPlaceThroughSaveAndLoad()
        {
            ClsChinretsu shelf = new ClsChinretsu();
            shelf.Set(new ClsElm(), new ClsXYZ(10, 20, 0), 30, 40, 0, "A1");
            ClsChinretsu back = new ClsChinretsu().LoadStr(shelf.SaveStr());
            ClsMaxMin mm = back.GetMaxMin();
            Assert.Equal(shelf.GetMaxMin().Max.x, mm.Max.x, 6);
            ClsXYZ onEdge = new ClsXYZ(mm.Max.x, (mm.Min.y + mm.Max.y) / 2, 0);
            // A point on the right edge at mid-height, with tolerance 1, is expected to make
            // search return 1.
            Assert.Equal(1, back.search(onEdge, 1));
        }

        [Fact]
        public void TransitionPieceUnfoldsWithTrueEdgeLengths()
        {
            // A square hopper: 50 x 50 at the top (z 100) down to 100 x 100 at the bottom.
            ClsXYZList top = new ClsXYZList { new ClsXYZ(-25, -25, 100), new ClsXYZ(25, -25, 100), new ClsXYZ(25, 25, 100), new ClsXYZ(-25, 25, 100) };
            ClsXYZList bottom = new ClsXYZList { new ClsXYZ(-50, -50, 0), new ClsXYZ(50, -50, 0), new ClsXYZ(50, 50, 0), new ClsXYZ(-50, 50, 0) };
            TalvaTia.DpDevelop.ClsDevelop dev = new TalvaTia.DpDevelop.ClsDevelop();
            dev.SetUpper(top);
            dev.SetLower(bottom);
            // The steps are called in this order before Search and MakeDevelop.
            dev.GetWeightCenter();
            dev.Move();
            dev.SetMinimumPoint();
            dev.MakeMatrix();
            Assert.Equal("10101010", dev.Search());   // one step on each outline in turn
            ClsMaxMin mm = dev.MakeDevelop(0).GetMaxMin();
            // A corner edge runs from (25,25,100) to (50,50,0), so its length is √(25² + 25² +
            // 100²) = √11250 ≈ 106.07, which is the lowest y of the unfolded figure.
            Assert.Equal(-Math.Sqrt(25 * 25 * 2 + 100 * 100), mm.Min.y, 6);   // a corner edge at its true length
        }

        [Fact]
        public void WiringNodesGiveTheExtentOfTheirCircles()
        {
            TalvaTia.Electric.ClsNode a = new TalvaTia.Electric.ClsNode();
            a.Set(new ClsXYZ(0, 0, 0), 5, "SW1", "AC");
            TalvaTia.Electric.ClsNode b = new TalvaTia.Electric.ClsNode();
            b.Set(new ClsXYZ(100, 0, 0), 5, "L1", "");
            TalvaTia.Electric.ClsBranch w = new TalvaTia.Electric.ClsBranch();
            w.Set(new ClsXYZ(5, 0, 0), new ClsXYZ(95, 0, 0));
            ClsFigList figs = new ClsFigList { a, w, b };
            // Node circles of radius 5 at x 0 and x 100 give the extent −5 to 105; the branch from
            // 5 to 95 lies inside it.
            ClsMaxMin mm = figs.GetMaxMin();
            Assert.Equal(-5, mm.Min.x, 6);
            Assert.Equal(105, mm.Max.x, 6);
        }

        [Fact]
        public void PointWithLengthReadsWithOrWithoutTheLength()
        {
            ClsXYZL p = new ClsXYZL();
            p.Set("(1,2,3),4");
            Assert.Equal(4, p.l);
            // The same object is set again without a length, and l goes back to 0 rather than
            // keeping 4.
            p.Set("5,6,7");
            Assert.Equal(new[] { 5.0, 6.0, 7.0, 0.0 }, new[] { p.x, p.y, p.z, p.l });
        }

        [Fact]
        public void ToolRowsAndLeadChecks()
        {
            TalvaTia.JALMEVEL.ClsSetToolList tools = new TalvaTia.JALMEVEL.ClsSetToolList();
            tools.Set(new ArrayList { "加工工具設定", "01,20,8,6,1200,300,2" });
            // GetPn(0) and GetSn(0) read 20 and 1200 from the second entry, so the first entry is
            // not counted as a tool row.
            Assert.Equal(20, tools.GetPn(0));
            Assert.Equal(1200, tools.GetSn(0));
            TalvaTia.JALMEVEL.ClsLeadType lead = new TalvaTia.JALMEVEL.ClsLeadType();
            // The four argument sets give codes 0 to 3; the last one differs from the first only
            // in its second argument, 8 instead of 0.
            Assert.Equal(0, lead.ChkError(10, 0, 5, 0, 3));
            Assert.Equal(1, lead.ChkError(0, 5, 5, 0, 0));
            Assert.Equal(2, lead.ChkError(10, 8, 0, 0, 0));
            Assert.Equal(3, lead.ChkError(10, 8, 5, 0, 3));
        }

        [Fact]
        public void OvertimeIsPaidPerSlot()
        {
            // Init fills the table before GetTimes, and the same table serves both shifts below.
            ClsTimes table = new ClsTimes();
            table.Init();
            ClsTimes paid = table.GetTimes(new ClsHhMm("08:00"), new ClsHhMm("18:00"));
            Assert.Equal(200, paid.Money);
            Assert.Equal(58, paid.OtMin);
            // The next shift on the same table counts its own overtime only.
            Assert.Equal(0, table.GetTimes(new ClsHhMm("08:30"), new ClsHhMm("17:30")).OtMin);
        }

        [Fact]
        public void JapaneseEraDatesAndWeekdays()
        {
            // An era year with empty month and day starts on 1 January (Showa 2 is 1927), and the
            // end form with an empty day takes the month's last day, 30 September.
            Assert.Equal("1927/01/01", ClsYMD.CvtYMDSt("昭和", "2", "", ""));
            Assert.Equal("1988/09/30", ClsYMD.CvtYMDEd("昭和", "63", "9", ""));
            // 4 February 2012 was a Saturday.
            Assert.Equal("土", ClsYMD.GetDayOfWeekJap2(2012, 2, 4));
        }

        [Fact]
        public void CsvLineKeepsQuotedCommas()
        {
            ClsCSV csv = new ClsCSV();
            // The quoted field keeps its quotes and its inner comma; only the unquoted commas
            // split the line.
            Assert.Equal(new[] { "1", "\"Sato, Ichiro\"", "x" }, csv.GetCsv("1,\"Sato, Ichiro\",x"));
            Assert.Equal("\"a,b\"", csv.GetStr("a,b"));
        }

        [Fact]
        public void ValuesAreReadLeniently()
        {
            Assert.Equal(12, ClsValue.StrToInt("12"));
            // Text that is not a number reads as 0 instead of throwing.
            Assert.Equal(0, ClsValue.StrToInt("x"));
            Assert.Equal(2.5, "2.5".StrToDouble(), 6);
        }

        [Fact]
        public void TextFilesWriteAndReadBack()
        {
            string file = Path.Combine(dir, "t.txt");
            // PutStringData returns 0 once both lines are written, and the non-ASCII line has to
            // read back unchanged.
            Assert.Equal(0, ClsSystem.PutStringData(file, new ArrayList { "a", "い" }));
            Assert.Equal(new object[] { "a", "い" }, ClsSystem.GetStringData(1, file).ToArray());
            // A missing file is reported in a message box and reads as an empty list.
            System.Windows.Forms.Application.DoEvents();
            // The OK answer is queued before the read, so the missing-file message box is closed
            // and the call can return.
            Ui.Answer(System.Windows.Forms.DialogResult.OK);
            Assert.Empty(ClsSystem.GetStringData(1, Path.Combine(dir, "none.txt")));
        }

        [Fact]
        public void ZipCodesAreFoundByCode()
        {
            string file = Path.Combine(dir, "zip.csv");
            // The file is written in the system default encoding, which Load is expected to read.
            File.WriteAllLines(file, new[] { "\"1000001\",\"東京都\",\"千代田区\",\"千代田\"", "\"5300001\",\"大阪府\",\"大阪市北区\",\"梅田\"" },
                Encoding.Default);
            ClsZipCodeList list = new ClsZipCodeList();
            list.Load(file);
            ClsZipCodeList found = list.GetCodeSrch("5300001");
            Assert.Single(found);
            Assert.Equal("梅田", ((ClsZipCode)found[0]).strTown);
        }

        [Fact]
        public void LogLinesGoToTodaysFile()
        {
            TalvaTia.Log.ClsLog log = new TalvaTia.Log.ClsLog();
            log.Init(dir);
            log.LogOut("started");
            log.LogOutErr("failed");
            // Only the end of each line is checked, so any prefix written before the text is
            // allowed.
            Assert.EndsWith("started", File.ReadAllLines(log.strFlnmLog)[0]);
            Assert.EndsWith("failed", File.ReadAllLines(log.strFlnmErr)[0]);
        }

        [Fact]
        public void WebTextFileIsRead()
        {
            string file = Path.Combine(dir, "w.txt");
            // The file is Shift_JIS with CRLF line ends; WebLoad reads it through a file URI and
            // returns each line without its line end.
            File.WriteAllText(file, "一\r\n二\r\n", Encoding.GetEncoding("Shift_JIS"));
            ArrayList lines = new TalvaTia.Web.ClsWebData().WebLoad(0, new Uri(file).AbsoluteUri);
            Assert.Equal(new object[] { "一", "二" }, lines.ToArray());
        }

        [Fact]
        public void WebSaveAndAppendWriteTheFile()
        {
            string uri = new Uri(Path.Combine(dir, "w.txt")).AbsoluteUri;
            ClsWebData web = new ClsWebData();
            web.WebSave(uri, new ArrayList { "一\r\n" });
            // WebSave writes the first line with its CRLF and WebAppend adds the second after it,
            // so loading gives two lines.
            web.WebAppend(uri, "二");
            Assert.Equal(new object[] { "一", "二" }, web.WebLoad(0, uri).ToArray());
        }
    }
}
