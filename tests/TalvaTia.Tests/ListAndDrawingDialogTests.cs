/*
 * Drives the list, two-level list, dimension, steel-section, balcony-frame, CSV-editor,
 * point-control, row-list and print-layout forms the way a user would. Each form is shown without
 * blocking, its designer fields are typed into, and its click handlers are invoked by name through
 * the Ui helpers. Each test instance gets its own temp folder, which the constructor makes the
 * working directory and Dispose restores and deletes, so relative file names resolve there.
 * Results are read from the controls, from the objects handed to the forms, or by loading saved
 * files back. Any message box a click opens is answered by calling Ui.Answer before that click.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using TalvaTia.CSV;
using TalvaTia.DB;
using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.Print;
using TalvaTia.SolidWorks;
using TalvaTia.SolidWorks.Tanzo;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>List printing, the two-level list, dimension, steel-section and print-layout dialogs.</summary>
    public class ListAndDrawingDialogTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance for each fact, so a fresh GUID-named folder keeps tests
        /// from seeing each other's files.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "talvatia-listdraw-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Captured when the field initialisers run, before the constructor changes the working
        /// directory, so Dispose can put the original back.
        /// </summary>
        readonly string oldDir = Environment.CurrentDirectory;

        public ListAndDrawingDialogTests()
        {
            Directory.CreateDirectory(dir);
            // The working directory is process-wide, which is why the assembly turns off parallel
            // test runs.
            Environment.CurrentDirectory = dir;
        }

        public void Dispose()
        {
            // Restored first because Windows will not delete a folder that is still a process's
            // current directory.
            Environment.CurrentDirectory = oldDir;
            // The recursive delete also removes whatever files the forms wrote during the test.
            Directory.Delete(dir, true);
        }

        [Fact]
        public void CsvListShowsItsRowsUnderTheFileHeadings()
        {
            string file = Path.Combine(dir, "list.csv");
            // The first line is the heading row and 45 data rows follow, more than one 40-line
            // page, so the count check shows every row is listed and not just the first page.
            ArrayList lines = new ArrayList { "code,name,qty" };
            for (int i = 1; i <= 45; i++) lines.Add(i + ",item" + i + "," + i);
            ClsSystem.PutStringData(file, lines);
            FormDisplayA f = new FormDisplayA { strFlnm = file, LinesPerPage = 40 };
            using (Ui.Shown(f))
            {
                ListView lv = Ui.Get<ListView>(f, "listView1");
                // The list adds its own leading "No" column in front of the file's three headings.
                Assert.Equal(new[] { "No", "code", "name", "qty" }, new[] { lv.Columns[0].Text, lv.Columns[1].Text, lv.Columns[2].Text, lv.Columns[3].Text });
                Assert.Equal(45, lv.Items.Count);
                // Index 44 is the 45th data row, and SubItems[2] is the name column because
                // SubItems[0] is the "No" column.
                Assert.Equal("item45", lv.Items[44].SubItems[2].Text);
            }
        }

        [Fact]
        public void XyDataSetsAreListedWithTheFirstSetsPoints()
        {
            TalvaTia.Data.FormDisplayB f = XyForm();
            using (Ui.Shown(f))
            {
                // listView2 has one row per data set, with the set's name in SubItems[1].
                ListView sets = Ui.Get<ListView>(f, "listView2");
                Assert.Equal(new[] { "temp", "load" }, new[] { sets.Items[0].SubItems[1].Text, sets.Items[1].SubItems[1].Text });
                ListView points = Ui.Get<ListView>(f, "listView1");
                // listView1 shows the first set's points (0,20.5) and (1,21), so the second
                // point's Y column reads "21".
                Assert.Equal(2, points.Items.Count);
                Assert.Equal("21", points.Items[1].SubItems[2].Text);
                // Selecting in code only queues the change, and DoEvents lets the form react
                // before the boxes are read.
                sets.Items[1].Selected = true;
                Application.DoEvents();
                Assert.Equal("load", Ui.Get<TextBox>(f, "tbAName").Text);
                // Delete acts on the row picked in its own list, and the next pick after it works.
                Ui.Click(f, "CmdDEL_Click");
                // Deleting the picked load row leaves temp as the only set.
                Assert.Equal("temp", ((ListViewItem)Assert.Single(sets.Items)).SubItems[1].Text);
                sets.Items[0].Selected = true;
                Application.DoEvents();
                // The second point (1,21) is picked, so CmdDELb removes it and leaves (0,20.5).
                points.Items[1].Selected = true;
                Application.DoEvents();
                Ui.Click(f, "CmdDELb_Click");
                Assert.Equal("20.5", ((ListViewItem)Assert.Single(points.Items)).SubItems[2].Text);
                points.Items[0].Selected = true;
                Application.DoEvents();
                // Picking the one remaining point copies its Y into the point box.
                Assert.Equal("20.5", Ui.Get<TextBox>(f, "tbBY").Text);
            }
        }

        [Fact]
        public void XyListsInsertAndEditFromTheirOwnBoxes()
        {
            TalvaTia.Data.FormDisplayB f = XyForm();
            using (Ui.Shown(f))
            {
                ListView sets = Ui.Get<ListView>(f, "listView2");
                ListView points = Ui.Get<ListView>(f, "listView1");
                sets.Items[0].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tbAName").Text = "press";
                // The insert puts press above the picked temp, which moves temp to index 1 while
                // it stays picked.
                Ui.Click(f, "CmdINS_Click");
                Ui.Click(f, "CmdDEL_Click");   // takes the picked temp, not the new row above it
                sets.Items[1].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tbAName").Text = "speed";
                // The sets are now press and load, and the edit renames the picked load row in
                // place to speed.
                Ui.Click(f, "CmdEDIT_Click");
                Assert.Equal(new[] { "press", "speed" }, new[] { sets.Items[0].SubItems[1].Text, sets.Items[1].SubItems[1].Text });

                points.Items[1].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tbBX").Text = "0.5";
                Ui.Get<TextBox>(f, "tbBY").Text = "20.8";
                // The new point (0.5,20.8) goes above the picked (1,21), giving (0,20.5),
                // (0.5,20.8), (1,21).
                Ui.Click(f, "CmdINSb_Click");
                Ui.Get<TextBox>(f, "tbBNo").Text = "3";
                Ui.Get<TextBox>(f, "tbBX").Text = "2";
                Ui.Get<TextBox>(f, "tbBY").Text = "22";
                // Row 3 is now the (1,21) point that was picked before the insert, and the edit
                // turns it into (2,22).
                Ui.Click(f, "CmdEDITb_Click");
                Assert.Equal(new[] { "0,20.5", "0.5,20.8", "2,22" }, new[] { Xy(points.Items[0]), Xy(points.Items[1]), Xy(points.Items[2]) });
            }
        }

        /// <summary>The form on a file of two data sets, temp with two points and load with one.</summary>
        TalvaTia.Data.FormDisplayB XyForm()
        {
            string file = Path.Combine(dir, "xy.txt");
            // Each line is a set name followed by x,y pairs, so temp gets (0,20.5) and (1,21) and
            // load gets (0,5).
            File.WriteAllLines(file, new[] { "temp,0,20.5,1,21", "load,0,5" });
            return new TalvaTia.Data.FormDisplayB { strFlnm = file };
        }

        static string Xy(ListViewItem item)
        {
            // SubItems[1] and [2] hold the point's X and Y, joined here so one string can be
            // compared per row.
            return item.SubItems[1].Text + "," + item.SubItems[2].Text;
        }

        [Fact]
        public void TwoLevelListKeepsItsEntriesAndSubEntries()
        {
            FormDataBase02 f = new FormDataBase02 { strFlnm = "db02.txt", strPath = dir };
            // An empty file makes the form open with no entries.
            File.WriteAllText(Path.Combine(dir, "db02.txt"), "");
            using (Ui.Shown(f))
            {
                Ui.Get<TextBox>(f, "tb02").Text = "A01";
                Ui.Get<TextBox>(f, "tb03").Text = "Maker";
                Ui.Click(f, "CmdADD_Click");
                // Selecting A01 makes it the entry that CmdAdd02 attaches the sub-entry P01 to.
                Ui.Get<ListView>(f, "listView1").Items[0].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tb05").Text = "P01";
                Ui.Get<TextBox>(f, "tb06").Text = "Part";
                Ui.Click(f, "CmdAdd02_Click");
                // OK writes the list to db02.txt under strPath.
                Ui.Click(f, "CmdOK_Click");
            }
            // A separate list object reads the file back, so the check sees what was saved and not
            // the form's memory.
            ClsDataBase02List back = new ClsDataBase02List { strFlnm = "db02.txt" };
            back.Load(dir);
            // Cast is the extension below, which turns the non-generic list into typed entries for
            // Assert.Single.
            ClsDataBase02 entry = Assert.Single(back.Cast());
            Assert.Equal("A01", entry.Code);
            Assert.Single(entry.dList);

            // Reopened: an entry inserted above the highlighted A01, then an edit, changes A01 and keeps its sub-entry.
            f = new FormDataBase02 { strFlnm = "db02.txt", strPath = dir };
            using (Ui.Shown(f))
            {
                Ui.Get<ListView>(f, "listView1").Items[0].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tb02").Text = "B01";
                Ui.Get<TextBox>(f, "tb03").Text = "Other";
                // B01 goes in above A01, and A01 stays highlighted, so the following edit changes
                // A01 into A02.
                Ui.Click(f, "CmdINS_Click");
                Ui.Get<TextBox>(f, "tb02").Text = "A02";
                Ui.Get<TextBox>(f, "tb03").Text = "Maker";
                Ui.Click(f, "CmdEDIT_Click");
                Ui.Click(f, "CmdOK_Click");
            }
            back = new ClsDataBase02List { strFlnm = "db02.txt" };
            back.Load(dir);
            // Only entries with sub-entries are written, so B01 is not in the file.
            entry = Assert.Single(back.Cast());
            Assert.Equal("A02", entry.Code);
            Assert.Single(entry.dList);
        }

        [Fact]
        public void DimensionValueMovesTheFiguresAtItsEnd()
        {
            ClsDimension dim = new ClsDimension();
            // A dimension from (0,0,0) to (50,0,0) measures 50 along x.
            dim.Set(new ClsXYZ(0, 0, 0), new ClsXYZ(50, 0, 0), new ClsXYZ(25, 10, 0), 0);
            ClsFigList figs = new ClsFigList();
            // A vertical line that starts at the dimension's end point, x = 50, is the figure
            // expected to follow the end.
            figs.Add(new ClsLine(new ClsXYZ(50, 0, 0), new ClsXYZ(50, 20, 0)));
            FormDimensionEdit f = new FormDimensionEdit { Dat = dim, vecFig = figs };
            using (Ui.Shown(f))
            {
                // An empty box is refused with a message, OK's result is taken back and nothing changes.
                Ui.Get<TextBox>(f, "textBoxVal").Text = "";
                f.DialogResult = DialogResult.OK;   // as the OK button sets it before its Click runs
                // Arms the timer that dismisses the message box the empty value brings up.
                Ui.Answer(DialogResult.OK);
                Ui.Click(f, "CmdOK_Click");
                // The form stays open and its DialogResult is reset to None, so the refused OK
                // does not close it.
                Assert.False(f.IsDisposed);
                Assert.Equal(DialogResult.None, f.DialogResult);
                Assert.Equal(50, dim.LineM.Length(), 6);
                Ui.Get<TextBox>(f, "textBoxVal").Text = "60";
                // A valid value is accepted this time, and the form applies it and closes.
                Ui.Click(f, "CmdOK_Click");
            }
            // The length goes from 50 to 60 by moving the end point 10 along x while the start
            // stays at 0.
            Assert.Equal(60, dim.LineM.Length(), 6);
            Assert.Equal(60, dim.Ep.x, 6);
            // The line at the dimension's end is there at its new place, not deleted with the old one.
            Assert.Contains(Lines(figs), l => Math.Abs(l.Sp.x - 60) < 1e-6 && !TalvaTia.SET.ClsFigA.ChkDel(l));
        }

        /// <summary>
        /// Takes an ArrayList, which a ClsFigList is passed as, and descends into nested ClsFigList
        /// entries so that grouped lines are found too.
        /// </summary>
        static System.Collections.Generic.IEnumerable<ClsLine> Lines(ArrayList figs)
        {
            foreach (object o in figs)
            {
                if (o is ClsLine l) yield return l;
                if (o is ClsFigList inner) foreach (ClsLine m in Lines(inner)) yield return m;
            }
        }

        [Fact]
        public void SteelSectionPickedInTheDialogGivesItsOutline()
        {
            FormSwData f = new FormSwData();
            using (Ui.Shown(f))
            {
                ComboBox type = Ui.Get<ComboBox>(f, "cmbType");
                // FindString returns the first item starting with "H", which selects the
                // H-section.
                type.SelectedIndex = type.FindString("H");
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tbLength").Text = "1500";
                Ui.Click(f, "CmdOK_Click");
            }
            // strRet ends with the typed length as its last comma field.
            Assert.EndsWith(",1500", f.strRet);
            ClsSteelH h = new ClsSteelH();
            // Parsing strRet into a ClsSteelH and drawing it checks that the dialog's string
            // describes a real section.
            h.Set(f.strRet);
            // The outline's bounding box should be Vb wide and Va high.
            AssertWidthAndHeight(h.GetFigList(), h.Vb, h.Va);
        }

        static void AssertWidthAndHeight(ClsFigList figs, double w, double hgt)
        {
            TalvaTia.SET.ClsMaxMin mm = figs.GetMaxMin();
            Assert.Equal(w, mm.Max.x - mm.Min.x, 6);
            Assert.Equal(hgt, mm.Max.y - mm.Min.y, 6);
        }

        [Fact]
        public void BalconyFrameSizesAreReadFromTheBoxes()
        {
            FormTanzo02_04 f = new FormTanzo02_04();
            using (Ui.Shown(f))
            {
                Ui.Get<TextBox>(f, "tb01").Text = "1200";
                // A fractional value such as 850.5 checks that decimals survive the box-to-number
                // conversion.
                Ui.Get<TextBox>(f, "tb05").Text = "850.5";
                Ui.Click(f, "CmdOK_Click");
            }
            // In FormTanzo02_04, tb01 feeds d1 and tb05 feeds h1, while in FormTanzo03_05 tb05
            // feeds d5 and tb10 feeds h5.
            Assert.Equal(1200, f.Tanzo.d1, 6);
            Assert.Equal(850.5, f.Tanzo.h1, 6);

            FormTanzo03_05 g = new FormTanzo03_05();
            using (Ui.Shown(g))
            {
                Ui.Get<TextBox>(g, "tb05").Text = "300";
                Ui.Get<TextBox>(g, "tb10").Text = "90";
                Ui.Click(g, "CmdOK_Click");
            }
            Assert.Equal(300, g.Tanzo.d5, 6);
            Assert.Equal(90, g.Tanzo.h5, 6);
        }

        [Fact]
        public void SecondCsvEditorAddsATypedRow()
        {
            FormDisplayInputA edit = new FormDisplayInputA();
            edit.dList = new ArrayList { "code,name,", "1,Sato," };   // this editor keeps the trailing commas
            using (Ui.Shown(edit))
            {
                // tb02 and tb03 are the boxes for the first and second columns.
                Ui.Get<TextBox>(edit, "tb02").Text = "2";
                Ui.Get<TextBox>(edit, "tb03").Text = "Ito";
                Ui.Click(edit, "CmdADD_Click");
                Ui.Click(edit, "CmdOK_Click");
            }
            // The typed row is appended after the heading and the existing row, with the trailing
            // comma kept.
            Assert.Equal(3, edit.dList.Count);
            Assert.Equal("2,Ito,", edit.dList[2]);

            // Boxes of columns 10 to 14 and 15 on sit side by side on a second and third row.
            FormDisplayInputA wide = new FormDisplayInputA { dList = new ArrayList { "a,b,c,d,e,f,g,h,i,j,k,l,m,n,o,p,", "1,2,3,4,5,6,7,8,9,10,11,12,13,14,15,16," } };
            using (Ui.Shown(wide))
            {
                string[] boxes = { "tb11", "tb12", "tb13", "tb14", "tb15", "tb16", "tb17" };
                // Boxes step 60 pixels from 22, so tb11 to tb15 sit at 22 to 262, and tb16 starts
                // a new row at 22 again.
                Assert.Equal(new[] { 22, 82, 142, 202, 262, 22, 82 }, Array.ConvertAll(boxes, b => Ui.Get<TextBox>(wide, b).Left));
            }
        }

        [Fact]
        public void PointControlsTakeTypedPointsAndPositions()
        {
            // User controls need a parent form before they can be shown; the using block disposes
            // the host, and the controls with it.
            using (Form host = new Form())
            {
                TalvaTia.CSV.UCtrl.UcXYZ points = new TalvaTia.CSV.UCtrl.UcXYZ();
                TalvaTia.CSV.UCtrl.UcInput pos = new TalvaTia.CSV.UCtrl.UcInput();
                host.Controls.Add(points);
                host.Controls.Add(pos);
                Ui.Shown(host);
                Ui.Get<TextBox>(points, "tb02").Text = "1.5";
                Ui.Get<TextBox>(points, "tb03").Text = "2";
                Ui.Get<TextBox>(points, "tb04").Text = "-3";
                // The three boxes become x, y and z of one point, with 1.5 and -3 checking
                // decimals and signs.
                Ui.Click(points, "CmdADD_Click");
                ClsXYZ p = (ClsXYZ)points.GetPtList()[0];
                Assert.Equal(new[] { 1.5, 2, -3 }, new[] { p.x, p.y, p.z });

                // Six comma fields: three position values followed by three more.
                pos.Set("1,2,3,0,0,90");
                Ui.Get<TextBox>(pos, "tb06").Text = "45";
                // GetData writes the first five fields with three decimals but returns the sixth
                // as typed ("45"), each followed by a comma.
                Assert.Equal("1.000,2.000,3.000,0.000,0.000,45,", pos.GetData());
            }
        }

        [Fact]
        public void RowListControlKeepsTextAndChoiceColumns()
        {
            using (Form host = new Form())
            {
                TalvaTia.CSV.UCtrl.LTbCb.UcTextListBC rows = new TalvaTia.CSV.UCtrl.LTbCb.UcTextListBC();
                rows.TbCbList.Set(new ArrayList { "0,100", "1,60" });
                // Gives column 1 its choices, Kg and Ton, which is why SetData's second fields
                // below are Kg or Ton.
                rows.CombList.Set(new ArrayList { "1,,Kg,Ton" });
                // Init builds the rows from both lists, so it comes after the two Set calls.
                rows.Init();
                host.Controls.Add(rows);
                Ui.Shown(host);
                // Text typed into the box shown in the first row's first column is what GetData reads.
                ((Control)rows.TbCList[0]).GetChildAtPoint(new System.Drawing.Point(60, 8)).Text = "iron";
                Assert.StartsWith("iron,", (string)Assert.Single(rows.GetData()));
                // The empty middle entry yields no row, and each returned row ends in a comma.
                rows.SetData(new ArrayList { "steel,Kg", "", "wood,Ton" });
                Assert.Equal(new object[] { "steel,Kg,", "wood,Ton," }, rows.GetData().ToArray());
                // Rows past the control's height go on 20 apart below the others, also when it is scrolled.
                ArrayList many = new ArrayList();
                for (int i = 0; i < 20; i++) many.Add("r" + i + ",Kg");
                rows.SetData(many);
                Assert.Equal(20, ((Control)rows.TbCList[19]).Top - ((Control)rows.TbCList[18]).Top);
                // Scrolls the control 100 pixels down; children's Top values then move with the
                // scroll, so the layout must allow for the offset.
                rows.AutoScrollPosition = new System.Drawing.Point(0, 100);
                many.Add("r20,Kg");
                // The list is set again with 21 rows while scrolled, and the new last row must
                // still sit 20 below the one before.
                rows.SetData(many);
                Assert.Equal(20, ((Control)rows.TbCList[20]).Top - ((Control)rows.TbCList[19]).Top);
            }
        }

        [Fact]
        public void PrintLayoutIsSavedAndLoadedAgain()
        {
            string file = Path.Combine(dir, "a.PrnINI3");
            ClsSetPrint3Array set = new ClsSetPrint3Array();
            // Entry [1,5] maps to the form's Chk15 and tb15 controls: switch off and text "25".
            set.Set(1, 5, false, "25");
            // SwYear 1 shows up as the rbWago radio button being checked.
            set.SwYear = 1;
            set.Save(file);
            FormPrintSet2 f = new FormPrintSet2();
            // Loaded before Ui.Shown so that the form's Load displays the saved values.
            f.PSetArray.Load(file);
            using (Ui.Shown(f))
            {
                Assert.False(Ui.Get<CheckBox>(f, "Chk15").Checked);
                Assert.Equal("25", Ui.Get<TextBox>(f, "tb15").Text);
                Assert.True(Ui.Get<RadioButton>(f, "rbWago").Checked);
                Ui.Get<CheckBox>(f, "Chk15").Checked = true;
                Ui.Click(f, "CmdOK_Click");
            }
            // Checking Chk15 and pressing OK turns entry [1,5]'s Sw on, which is stored as 1.
            Assert.Equal(1, f.PSetArray.PSetArray[1, 5].Sw);
        }
    }

    static class ListCast
    {
        /// <summary>
        /// Wraps the non-generic list as a typed sequence so xUnit's Assert.Single can return a
        /// ClsDataBase02.
        /// </summary>
        public static System.Collections.Generic.IEnumerable<ClsDataBase02> Cast(this ClsDataBase02List list)
        {
            foreach (ClsDataBase02 d in list) yield return d;
        }
    }
}
