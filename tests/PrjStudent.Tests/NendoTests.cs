/*
 * Covers the student program's year-end work: replacing students in the register from a refreshed
 * table, refusing a CSV whose header repeats a column, writing graduates to a Shift_JIS CSV, and
 * the graduate and whole-database backups. Tests call ClsNendoKoushinDB, ClsSotugyouDB and
 * ClsDBBackup directly or drive the CSV forms, then check the database or the written file.
 */
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using PrjStudent.DB;
using PrjStudent.Ini;
using PrjStudent.Lib;
using PrjStudent.Nendo;
using Xunit;

namespace PrjStudent.Tests
{
    /// <summary>
    /// Year-end refresh, CSV export and the backups.
    /// </summary>
    public class NendoTests
    {
        [Fact]
        public void YearEndRefresh_ReplacesStudentsBySeitoCode()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO SeitoDaicyo (SeitoCode, Name, Gakunen) VALUES ('0001', '山田', '1'), ('0002', '田中', '1')");
            DataTable table;
            using (var cn = new SQLiteConnection(ClsDB.sb_Ini(DBName.生徒台帳)))
            {
                cn.Open();
                // DB_Schema gives an empty table with the register's columns, read over a
                // connection built by ClsDB.sb_Ini.
                table = ClsNendoKoushinDB.DB_Schema(cn, DBName.生徒台帳);
            }
            DataRow row = table.NewRow();
            row["SeitoCode"] = "0001";
            row["Name"] = "山田";
            row["Gakunen"] = "2";
            table.Rows.Add(row);

            // The new 0001 row replaces the stored one, moving it to Gakunen 2, while 0002, absent
            // from the table, stays as it was.
            Assert.True(ClsNendoKoushinDB.DB_Proc(DBName.生徒台帳, table));

            DataTable rows = TestDB.Query("SELECT SeitoCode, Gakunen FROM SeitoDaicyo ORDER BY SeitoCode");
            Assert.Equal(new[] { "0001 2", "0002 1" }, rows.Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void YearEndRefreshCsv_WhoseHeaderNamesAColumnTwice_IsRefusedWithAMessage()
        {
            string dir = TestDB.Create();
            string csv = Path.Combine(dir, "seito.csv");
            File.WriteAllLines(csv, new[] { "生徒コード,氏名,備考,備考", "0001,山田 太郎,転入,一組" }, Encoding.GetEncoding("Shift_JIS"));
            DataTable schema;
            using (var cn = new SQLiteConnection(ClsDB.sb_Ini(DBName.生徒台帳)))
            {
                cn.Open();
                schema = ClsNendoKoushinDB.DB_Schema(cn, DBName.生徒台帳);
            }
            using (var form = new PrjStudent.Csv.csv_read(schema))
            {
                form.Show();
                // button1 opens a file dialog; the callback types the CSV path into its editable
                // name box and presses Open.
                var (messages, _) = TestDB.Drive(() => TestDB.Click(form, "button1"), dialog =>
                {
                    var all = dialog.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(c.Controls.Cast<Control>()));
                    all.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = csv;
                    all.OfType<Button>().First(b => b.Text == "Open").PerformClick();
                });

                Assert.Equal("エラー", messages.First());
                // After the refusal the preview grid holds no rows.
                Assert.Empty(((DataGridView)form.Controls.Find("dataGridView2", true)[0]).Rows);
            }
        }

        [Fact]
        public void CsvExport_WritesTheGraduatesInShiftJis_QuotingAFieldThatHoldsAComma()
        {
            string dir = TestDB.Create();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name, RenrakuSaki) VALUES (1, '0001', '山田', '東京都千代田区1-1, 201号')");
            string file = Path.Combine(dir, "sotugyo.csv");
            using (var form = new FormCsv())
            {
                form.Show();
                ((ComboBox)form.Controls.Find("CmbOTbl", true)[0]).SelectedIndex = 1;
                form.Controls.Find("LblOPath", true)[0].Text = file;
                TestDB.CloseDialogs(() => ((Button)form.Controls.Find("CmdEXE", true)[0]).PerformClick());
            }

            string[] lines = File.ReadAllLines(file, Encoding.GetEncoding("Shift_JIS"));
            Assert.StartsWith("生徒コード,学籍番号", lines[0]);
            Assert.StartsWith("0001,", lines[1]);
            Assert.Contains(",山田,", lines[1]);
            // The address holds a comma, so it must be written inside double quotes to stay one
            // field.
            Assert.Contains(",\"東京都千代田区1-1, 201号\",", lines[1]);
        }

        [Fact]
        public void GraduateBackup_CopiesTheSharedGraduatesIntoTheStudentDB_AndRestoreCopiesBack()
        {
            string dir = TestDB.Create();
            StaticDB.DBSotugyouPathName = Path.Combine(dir, "Sotugyo.db");
            // The shared graduates file is built from the same schema script as the student DB.
            Program.CreateDB(StaticDB.DBSotugyouPathName, "student.sql");
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name) VALUES (1, '0001', '山田')", StaticDB.DBSotugyouPathName);
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name) VALUES (1, '0009', '古い')");

            // The copy replaces the student DB's graduates: the old 0009 row is gone and only the
            // shared 0001 remains.
            ClsSotugyouDB.Sotugyou_DB_Copy();
            Assert.Equal(new object[] { "0001" }, TestDB.Query("SELECT SeitoCode FROM Sotugyo").Rows.Cast<DataRow>().Select(r => r[0]));

            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name) VALUES (2, '0002', '田中')");
            // Restore writes the student DB's two graduates back to the shared file.
            ClsSotugyouDB.Sotugyou_DB_Restore();
            Assert.Equal(2, TestDB.Query("SELECT * FROM Sotugyo", StaticDB.DBSotugyouPathName).Rows.Count);
        }

        [Fact]
        public void DBBackup_CopiesTheFile_OverAnOldBackup()
        {
            string dir = TestDB.Create();
            string backup = Path.Combine(dir, "backup.db");
            // The backup target already exists; after BackUp it must match the database byte for
            // byte.
            File.WriteAllText(backup, "old");

            Assert.True(new ClsDBBackup(StaticDB.DBPathName).BackUp(backup));
            Assert.Equal(File.ReadAllBytes(StaticDB.DBPathName), File.ReadAllBytes(backup));
        }
    }
}
