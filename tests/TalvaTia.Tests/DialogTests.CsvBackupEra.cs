/*
 * Drives the CSV viewers and editors, the column-layout file, the backup form and the era helpers,
 * sharing the temp folder dir of the partial class. Forms are opened with Ui.Shown, their controls
 * are found by name with Ui.Get, and their handlers are run with Ui.Click; message boxes are
 * answered in advance with Ui.Answer. Each editor test checks the rows written back to dList, or
 * the layout that a second form reloads.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using TalvaTia.BackUp;
using TalvaTia.ClsDateTime;
using TalvaTia.CSV;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    // CSV viewers and editors, the backup and the era dates.
    public partial class DialogTests
    {
        [Fact]
        public void CsvViewersShowShortRowsWithEmptyCells()
        {
            string file = Path.Combine(dir, "short.csv");
            // The last line has only two fields, one short of the header.
            ClsSystem.PutStringData(file, new ArrayList { "code,name,qty", "1,Sato,3", "2,Ito" });
            FormDisplay view = new FormDisplay { strFlnm = file };
            using (Ui.Shown(view))
            {
                ListView lv = Ui.Get<ListView>(view, "listView1");
                Assert.Equal(2, lv.Items.Count);
                // SubItems[0] holds the row number, so index 3 is the missing qty cell, which is
                // shown empty.
                Assert.Equal("", lv.Items[1].SubItems[3].Text);
            }
            FormDisplayA viewA = new FormDisplayA { strFlnm = file };
            using (Ui.Shown(viewA))
            {
                ListView lv = Ui.Get<ListView>(viewA, "listView1");
                Assert.Equal(2, lv.Items.Count);
                Assert.Equal("Ito", lv.Items[1].SubItems[2].Text);
            }
        }

        [Fact]
        public void SecondCsvEditorOpensAgainWithItsSavedLayout()
        {
            string name = Path.Combine(dir, "staff");
            FormDisplayInputA f = new FormDisplayInputA { dList = new ArrayList { "code,name,", "1,Sato," }, strFrmSizeColumnWidth = name };
            using (Ui.Shown(f))
            {
                Ui.Get<ListView>(f, "Lvd").Columns[2].Width = 150;
                // MenuSetForm_Click stores the form and column sizes under name for the next form
                // with that name.
                Ui.Click(f, "MenuSetForm_Click");
            }
            FormDisplayInputA g = new FormDisplayInputA { dList = new ArrayList { "code,name,", "1,Sato," }, strFrmSizeColumnWidth = name };
            using (Ui.Shown(g))
            {
                ListView lv = Ui.Get<ListView>(g, "Lvd");
                // The trailing empty field adds no column: the row number, code and name make
                // three.
                Assert.Equal(3, lv.Columns.Count);
                Assert.Equal(150, lv.Columns[2].Width);
                Assert.Equal("Sato", lv.Items[0].SubItems[2].Text);
            }
        }

        [Fact]
        public void ColumnFileLoadsEveryFieldAndSavesTheSameLines()
        {
            string file = Path.Combine(dir, "columns.txt");
            ArrayList saved = new ArrayList { "640,300,", "code,4,60,40,Right,Off,1,", "name,12,150,100,Left,Hiragana,0," };
            ClsSystem.PutStringData(file, saved);
            ClsLvcDataList columns = new ClsLvcDataList();
            columns.Load(file);
            Assert.Equal(640, columns.Width);
            Assert.Equal(2, columns.Count);
            ClsLvcData name = (ClsLvcData)columns[1];
            Assert.Equal("name", name.strTitle);
            Assert.Equal(150, name.Width);
            Assert.Equal("Hiragana", name.ImeMode);
            // The 4 in the code row sets the width, so 12 is padded on the left to four
            // characters.
            Assert.Equal("  12", ((ClsLvcData)columns[0]).GetStrPadLeft(12));
            columns.Save(file);
            // Saving what was loaded gives back the same three lines.
            Assert.Equal(saved.ToArray(), ClsSystem.GetStringData(0, file).ToArray());
        }

        [Fact]
        public void CsvEditorsInsertAboveAndDeleteOnlyTheHighlightedRow()
        {
            // The row is highlighted, a new one inserted above it, and the delete takes the highlighted row, not the new one.
            void InsertAboveThenDelete(Form form, int row, string code, string name)
            {
                Ui.Get<ListView>(form, "Lvd").Items[row].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(form, "tb02").Text = code;
                Ui.Get<TextBox>(form, "tb03").Text = name;
                Ui.Click(form, "CmdINS_Click");
                Ui.Click(form, "CmdDEL_Click");
                Ui.Click(form, "CmdOK_Click");
            }
            FormDisplayInput f = new FormDisplayInput { dList = new ArrayList { "code,name", "1,Sato", "2,Ito" }, strFrmSizeColumnWidth = Path.Combine(dir, "a") };
            using (Ui.Shown(f))
            {
                InsertAboveThenDelete(f, 1, "3", "Kato");
            }
            // Highlighting Ito and inserting Kato gives Sato, Kato, Ito; the delete removes Ito,
            // and OK writes the rows back with a trailing comma on each.
            Assert.Equal(new object[] { "code,name,", "1,Sato,", "3,Kato," }, f.dList.ToArray());

            FormDisplayInputA g = new FormDisplayInputA { dList = new ArrayList { "code,name,", "1,Sato,", "2,Ito,", "3,Kato," }, strFrmSizeColumnWidth = Path.Combine(dir, "b") };
            using (Ui.Shown(g))
            {
                ListView lv = Ui.Get<ListView>(g, "Lvd");
                lv.Items[1].Selected = true;
                Application.DoEvents();
                // The first delete removes Ito, leaving Sato and Kato with no row highlighted.
                Ui.Click(g, "CmdDEL_Click");
                Ui.Click(g, "CmdDEL_Click");   // nothing is highlighted any more
                InsertAboveThenDelete(g, 0, "4", "Endo");
            }
            // Endo is then inserted above the highlighted Sato and Sato is deleted, leaving Endo
            // and Kato.
            Assert.Equal(new object[] { "code,name,", "4,Endo,", "3,Kato," }, g.dList.ToArray());
        }

        [Fact]
        public void BackupWithoutABackupFolderEndsWithoutError()
        {
            string data = Path.Combine(dir, "data");
            Directory.CreateDirectory(data);
            File.WriteAllText(Path.Combine(data, "a.txt"), "a");
            FormBackUp f = new FormBackUp();
            // The answer is queued before Shown because the message appears while the form opens.
            Ui.Answer(DialogResult.OK);   // "File Not Found" for the missing BackUp.SET
            using (Ui.Shown(f))
            {
                Ui.Get<TextBox>(f, "tbDataFolder").Text = data;
                Ui.Get<TextBox>(f, "tbBkUpFolder").Text = "";
                Ui.Click(f, "CmdOK_Click");
            }
            // With an empty backup folder, the OK handler leaves the data file where it was.
            Assert.True(File.Exists(Path.Combine(data, "a.txt")));
        }

        [Fact]
        public void EraYearsAndWeeksOfTheMonthAreCounted()
        {
            Assert.Equal("明治43年", ClsYMD.GetWagoYear(1910));
            // Years inside an era are written with two digits: 1910 is Meiji 43 and 1915 is Taisho
            // 4, shown as 04.
            Assert.Equal("大正04年", ClsYMD.GetWagoYear(1915));
            // March 2026 starts on a Sunday.
            Assert.Equal(1, ClsYMD.GetWeeks(new DateTime(2026, 3, 1)));
            // The week number goes up on 8 March, the next Sunday.
            Assert.Equal(2, ClsYMD.GetWeeks(new DateTime(2026, 3, 8)));
        }
    }
}
