/*
 * Drives each print screen end to end against a freshly created database. A test seeds rows, opens
 * a print form or the main menu, and passes TestDB.Drive the action that starts printing plus a
 * callback that answers each modal screen it opens, either by checking rows in a check list or by
 * clicking search in a follow-up form. Drive returns message-box titles and preview pages, which
 * the asserts read by field name. Every test calls Seed first, because Seed repoints the program
 * at new database files and reloads its globals.
 */
using System.Data;
using System.Linq;
using System.Windows.Forms;
using PrjStudent.Print;
using Xunit;

namespace PrjStudent.Tests
{
    /// <summary>
    /// Print screens, from their own print button to the preview's pages.
    /// </summary>
    public class PrintTests
    {
        /// <summary>
        /// Create must run first because it sets the database paths the inserts use. The kihon row
        /// must exist before the two ClsKihonDB loads read it into globals. Reports copies the
        /// layouts that the print classes open.
        /// </summary>
        static void Seed()
        {
            TestDB.Create();
            // Two students share grade 3 class 1 of one course, and a third is in grade 2 class 2
            // of another course, so a filter by code, course or class picks a known subset.
            TestDB.Execute("INSERT INTO SeitoDaicyo (SeitoCode, Gakka, Gakunen, Class, SyssekiNo, Name, NameKana, ZaigakuCD, SeirekiBirthDay, SyosyoNo) VALUES"
                + " ('0001', '普通科', '3', '1', 1, '山田', 'やまだ', '在学', '2008/04/02', 101),"
                + " ('0002', '普通科', '3', '1', 2, '田中', 'たなか', '在学', '2008/05/03', 102),"
                + " ('0003', '商業科', '2', '2', 1, '佐藤', 'さとう', '在学', '2009/06/04', 0)");
            TestDB.Execute("INSERT INTO kihon (schoolname, course) VALUES ('県立高校', '全日制')", Ini.StaticDB.KihonDBPathName);
            new ClsKihonDB().GetDBKihonData();
            new ClsKihonDB().GetDBSeitKihonData();
            TestDB.Reports();
        }

        [Fact]
        public void CommuterPass_OneStudentFound_PrintsThroughTheCheckScreen()
        {
            Seed();
            using (var form = new FormZ010TugakuPrint())
            {
                form.Show();
                form.Controls.Find("txt00Code", true)[0].Text = "0002";
                // A single code matches one student, so no selection list is expected. Any screen
                // that opens gets its search button clicked, and the one preview must hold only
                // that student.
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f => TestDB.Click(f, "btnKensaku"));

                Assert.Empty(messages);
                Assert.Equal(new[] { "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void CommuterPass_SeveralFound_RefusesNoChoice_AndPrintsTheChosenStudent()
        {
            Seed();
            using (var form = new FormZ010TugakuPrint())
            {
                form.Show();
                form.Controls.Find("txt05Gakka", true)[0].Text = "普通科";
                // The course filter matches two students, so a selection screen opens. Printing
                // before anything is checked must be refused; checking row 1 then prints, and the
                // asserted name shows that this row is code 0002.
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f =>
                {
                    if (f is FormZ001StSelect select)
                    {
                        select.PrintChecked();
                        select.pTable.Rows[1][FormCheckList.CheckColumn] = true;
                        select.PrintChecked();
                    }
                    else
                    {
                        TestDB.Click(f, "btnKensaku");
                    }
                });

                Assert.Single(messages);
                Assert.Equal(new[] { "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }
    
        [Fact]
        public void ClassList_PrintsTheChosenClass_WithItsGradeClassTeacherAndCount()
        {
            Seed();
            // The teacher row gives the report header its grade, class and teacher, and the count
            // is 2 for the two seeded students.
            TestDB.Execute("INSERT INTO Class (Gakunen, Class, Tannin) VALUES ('3', '1', '鈴木')");
            using (var form = new FormM010ClassPrint())
            {
                form.Show();
                var classes = (ComboBox)form.Controls.Find("Cmb_Class", true)[0];
                classes.SelectedValue = "3,1";
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f => ((FormCheckList)f).PrintChecked());

                Assert.Equal(new[] { "山田", "田中" }, TestDB.Values(previews.Single(), "Name"));
                var scope = previews.Single().Report.GlobalScope;
                // Header values come from the report's global scope and are compared as text.
                Assert.Equal(new[] { "3", "1", "鈴木", "2" }, new[] { "Gakunen", "Kumi", "Tannin", "Ninzu" }.Select(key => scope[key]?.ToString()));
            }
        }

        [Fact]
        public void ClassList_LeftAsItIs_PrintsEveryClass()
        {
            Seed();
            using (var form = new FormM010ClassPrint())
            {
                form.Show();
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"));

                // With no class chosen, all three students print, and the grade 2 student comes
                // first, as ordering by grade requires.
                Assert.Equal(new[] { "佐藤", "山田", "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void UnregisteredList_TheEmptyClassEntry_PrintsTheStudentsWithNoClass()
        {
            Seed();
            TestDB.Execute("INSERT INTO SeitoDaicyo (SeitoCode, Gakka, Gakunen, Class, SyssekiNo, Name, NameKana, ZaigakuCD) VALUES ('0004', '普通科', '3', NULL, 3, '鈴木', 'すずき', '在学')");
            using (var form = new FormM030MiDaicyoPrint())
            {
                form.Show();
                ((ComboBox)form.Controls.Find("Cmb_Gakunen", true)[0]).SelectedValue = "3";
                var classes = (ComboBox)form.Controls.Find("Cmb_Class", true)[0];
                classes.SelectedIndex = classes.Items.Cast<DataRowView>().ToList().FindIndex(r => r["Display"].ToString() == "");
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f => ((FormCheckList)f).PrintChecked());

                Assert.Empty(messages);
                Assert.Equal(new[] { "鈴木" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void ClassNameSlips_FromTheMenu_PrintTheChosenClass()
        {
            Seed();
            using (var menu = new Main.FormMain(new Ini.ClsIniSettings()))
            {
                menu.Show();
                // The menu's first control holds its buttons, and the class slip button is found
                // by its caption.
                var button = menu.Controls[0].Controls.OfType<Button>().Single(b => b.Text == "クラス名票");
                var (messages, previews) = TestDB.Drive(button.PerformClick, f =>
                {
                    // The menu opens a grade and class picker first, and its search leads to the
                    // check list that prints.
                    if (f is FormSelectMH select)
                    {
                        ((ComboBox)select.Controls.Find("Cmb_Gakunen", true)[0]).SelectedValue = "3";
                        ((ComboBox)select.Controls.Find("Cmb_Class", true)[0]).SelectedValue = "1";
                        TestDB.Click(select, "btnKensaku");
                    }
                    else
                    {
                        ((FormCheckList)f).PrintChecked();
                    }
                });

                Assert.Equal(new[] { "山田", "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void GraduateList_PrintsTheGraduatesLeftChecked_AndRefusesNone()
        {
            Seed();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name, SyosyoNo, SotugyoNendo, SotugyoYMDSeireki) VALUES"
                + " (1, '0101', '鈴木', 1, '6', '2025/03/01'), (2, '0102', '高橋', 2, '6', '2025/03/01')");
            using (var form = new Print.Sotugyosei.FormSg021MeiboPrint())
            {
                form.Show();
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f =>
                {
                    var check = (FormCheckList)f;
                    // Every row is unchecked, so the first print is refused with the single
                    // message. Checking row 1 afterwards prints just the second graduate.
                    foreach (DataRow row in check.pTable.Rows)
                        row[FormCheckList.CheckColumn] = false;
                    check.PrintChecked();
                    check.pTable.Rows[1][FormCheckList.CheckColumn] = true;
                    check.PrintChecked();
                });

                Assert.Single(messages);
                Assert.Equal(new[] { "高橋" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void CertificateNumbers_GoInPrintOrder_AndTheAwardRegisterListsThemByNumber()
        {
            Seed();
            // With every number cleared, SetSyosyoNo hands out numbers from 50. It must report two
            // students numbered, and the register must list 50 and 51 against the two grade 3
            // students in print order.
            TestDB.Execute("UPDATE SeitoDaicyo SET SyosyoNo = NULL");
            Assert.Equal(2, Print.Sotugyo.FormS01SyosyoSetAuto.SetSyosyoNo(50));
            using (var form = new Print.Sotugyo.FormS040JyuyoDaicyoPrint())
            {
                form.Show();
                // PrintStart is called with no callback, so any screen other than a preview or
                // message box is just left through its back button or closed.
                var (messages, previews) = TestDB.Drive(form.PrintStart);

                Assert.Equal(new[] { "50", "51" }, TestDB.Values(previews.Single(), "SyosyoNo"));
                Assert.Equal(new[] { "山田", "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }
    }
}
