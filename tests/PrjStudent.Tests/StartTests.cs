/*
 * Checks start-up and menu wiring. It covers the data sources in the shipped config file and the
 * school record loaded into ClsGlobalVar. It also checks that every main menu screen opens without
 * an unhandled exception, and that each graduation menu button is still the top window at its own
 * centre after a sub-screen has closed.
 */
using System;
using System.IO;
using System.Linq;
using PrjStudent.Ini;
using Xunit;

namespace PrjStudent.Tests
{
    public class StartTests
    {
        [Fact]
        public void Start_ReadsSettings_MakesTheDBs_AndLoadsTheSchoolData()
        {
            // Climbs from the test output folder to the application project's config file, so the
            // test depends on that folder layout.
            ClsIniSettings settings = Program.IniLoad(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../009_PrjStudent/Sp.config"));
            Assert.Equal("data\\DbStudent.db", settings.GetDataSource());
            Assert.Equal("data\\kihon.db", settings.GetKihonDataSource());
            Assert.Null(settings.GetSotugyouDataSource());

            TestDB.Create();
            TestDB.Execute("INSERT INTO kihon (schoolname, course) VALUES ('県立高校', '定時制')", StaticDB.KihonDBPathName);
            var kihonDB = new ClsKihonDB();
            kihonDB.GetDBKihonData();
            kihonDB.GetDBSeitKihonData();

            Assert.Equal("県立高校", ClsGlobalVar._schoolName);
            Assert.Equal("定時制", ClsGlobalVar._course);
            Assert.Equal(3, ClsGlobalVar._maxGakunen);
            // Classes are sorted by length before text, so class 2 comes before class 10; seat
            // number and code follow.
            Assert.Equal(" order by Gakunen asc,Length(Class) asc,Class asc,SyssekiNo asc, SeitoCode ASC", ClsGlobalVar._sortSqlKey);
        }
    
        [Fact]
        public void MainMenu_OpensEveryScreen()
        {
            TestDB.Create();
            TestDB.Reports();
            TestDB.Execute("INSERT INTO kihon (schoolname, course) VALUES ('県立高校', '全日制')", StaticDB.KihonDBPathName);
            new ClsKihonDB().GetDBKihonData();
            new ClsKihonDB().GetDBSeitKihonData();
            var errors = new System.Collections.Generic.List<string>();
            var opened = new System.Collections.Generic.List<string>();
            string current = null;
            // Exceptions raised on the UI thread are collected with the caption of the button
            // being tried, so one failing screen is reported alongside the rest.
            System.Threading.ThreadExceptionEventHandler onError = (s, e) => errors.Add(current + ": " + e.Exception);
            System.Windows.Forms.Application.ThreadException += onError;
            using (var menu = new Main.FormMain(new ClsIniSettings()))
            {
                menu.Show();
                // Every button except the exit caption is clicked. ToList takes the buttons before
                // any screen opens.
                foreach (var button in menu.Controls[0].Controls.OfType<System.Windows.Forms.Button>().Where(b => b.Text != "終了").ToList())
                {
                    current = button.Text;
                    // Each screen is logged with its button, type and control count. A count of 0
                    // fails the later assert, and 27 screens are expected in all.
                    TestDB.Drive(() => button.PerformClick(), f => opened.Add(button.Text + ":" + f.GetType().Name + ":" + f.Controls.Count));
                }
            }
            // The handler is removed because the event is static and would otherwise outlive this
            // test.
            System.Windows.Forms.Application.ThreadException -= onError;

            Assert.Empty(errors);
            Assert.DoesNotContain(opened, o => o.EndsWith(":0"));
            Assert.Equal(27, opened.Count);
        }

        [Fact]
        public void GraduationMenu_AfterCertificateNumbers_AClickOnEachButtonReachesIt()
        {
            ClsGlobalVar._course = "全日制";
            using (var menu = new FormPrintSotugyoMenu())
            {
                menu.Show();
                // The certificate number screen is opened and left first. DoEvents then lets the
                // menu process pending messages before the hit test.
                TestDB.Drive(() => TestDB.Click(menu, "btnC01_Syousyo"));
                System.Windows.Forms.Application.DoEvents();

                // The X server's deepest window at each button's centre, where a click lands.
                IntPtr display = TestDB.XOpenDisplay(null), root = TestDB.XDefaultRootWindow(display);
                foreach (string name in new[] { "btnC01_Syousyo", "btnC03_Jyousyo", "btnC04_Daicyo", "btnC05_Yomiage", "btnC06_Meibo", "btnEnd" })
                {
                    var button = menu.Controls.Find(name, true)[0];
                    var centre = button.PointToScreen(new System.Drawing.Point(button.Width / 2, button.Height / 2));
                    // Starting at the root, each step asks the X server for the child window under
                    // the point. When no child is left, window holds the deepest one.
                    IntPtr window = IntPtr.Zero, child = root;
                    while (child != IntPtr.Zero)
                        TestDB.XTranslateCoordinates(display, root, window = child, centre.X, centre.Y, out _, out _, out child);
                    Assert.Same(button, System.Windows.Forms.Control.FromChildHandle(window));
                }
            }
        }
    }
}
