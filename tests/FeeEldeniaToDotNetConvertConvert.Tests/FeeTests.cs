/*
 * Converts CSV exports into the fee and kihon SQLite databases through ConvertFactory, the
 * converter classes and FormMain's run button. The constructor builds both databases from the
 * shipped scripts in a fresh temp folder and points the static ClsStaticDB paths at them. Because
 * those paths are static, parallel runs are disabled for the assembly. Csv writes a Shift_JIS file
 * with a header and one 60-field numeric row. Results are read from ClsKekka (StrKekka, and Total
 * as done/all) and by querying the tables directly. Several tests run each alias both with and
 * without 過年度 to check that current-year and past-year rows are kept apart.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Convert;
using FeeEldeniaToDotNetConvert.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace FeeEldeniaToDotNetConvert.Tests
{
    public class FeeTests
    {
        /// <summary>
        /// xUnit creates a new instance per test, so each test gets its own folder and its own
        /// databases.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "fee-" + Guid.NewGuid().ToString("N"));

        /// <summary>A fee DB from fee.sql and a kihon DB from kihon.sql.</summary>
        public FeeTests()
        {
            Directory.CreateDirectory(folder);
            // The static paths are set before the scripts run, so both the test and the converters
            // use these files.
            ClsStaticDB.StaticKihonDB = Path.Combine(folder, "kihon.db");
            ClsStaticDB.StaticDB = Path.Combine(folder, "DbFee.db");
            Exec(ClsStaticDB.StaticKihonDB, "kihon.sql");
            Exec(ClsStaticDB.StaticDB, "fee.sql");
        }

        /// <summary>
        /// An argument ending in .sql names a script in the output folder; anything else is run as
        /// SQL. The first column of the first row is returned so that counts can be asserted.
        /// </summary>
        private static object Exec(string db, string sqlFile)
        {
            string sql = sqlFile.EndsWith(".sql") ? File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sqlFile)) : sqlFile;
            using (var conn = new SQLiteConnection("Data Source=" + db))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) return cmd.ExecuteScalar();
            }
        }

        /// <summary>A Shift_JIS CSV with a header and one row of 60 fields 5,6,7,8,9,1,2,…</summary>
        private string Csv(string name)
        {
            // Field k holds (k + 4) % 9 + 1. For example, k = 0 gives 5, k = 4 gives 9 and k = 5
            // gives 1, so the digits cycle 5 to 9 and then 1 to 4, and no field is 0.
            string row = string.Join(",", Enumerable.Range(0, 60).Select(k => ((k + 4) % 9 + 1).ToString()));
            string path = Path.Combine(folder, name);
            // Code page 932 is Shift_JIS; the lines end with CRLF.
            File.WriteAllText(path, Header(row) + "\r\n" + row + "\r\n", Encoding.GetEncoding(932));
            return path;
        }

        /// <summary>
        /// Makes one header name h0, h1, … for each field of the row, so the header and the data
        /// row always have the same field count.
        /// </summary>
        private static string Header(string row) => string.Join(",", row.Split(',').Select((_, i) => "h" + i));

        /// <summary>The exports of FormMain's list: alias, table, CSV name.</summary>
        public static IEnumerable<object[]> Exports()
        {
            // Reads FormMain's private static string[,] List. Columns 0, 1 and 2 of each row
            // become one theory case (alias, table, CSV name).
            var list = (string[,])typeof(FormMain).GetField("List", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            return Enumerable.Range(0, list.GetLength(0)).Select(i => new object[] { list[i, 0], list[i, 1], list[i, 2] });
        }

        /// <summary>Each export through the factory, the alias choosing the current-year or past-year converter.</summary>
        [Theory]
        [MemberData(nameof(Exports))]
        public void ConvertsAnExport(string alias, string table, string csv)
        {
            var param = new ClsParameter { CsvPathAndFileName = Csv(csv), TableName = table, TableNameAlias = alias };
            ClsKekka kekka = new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
            Assert.Equal("成功", kekka.StrKekka);
            Assert.Equal("1/1", kekka.Total);
            // The kihon table lives in the kihon database and every other table in the fee
            // database; each export must leave exactly one row.
            Assert.Equal(1L, Exec(table == "kihon" ? ClsStaticDB.StaticKihonDB : ClsStaticDB.StaticDB, "select count(*) from " + table));
        }

        [Fact]
        public void CurrentAndPastYearRowsStandSideBySide()
        {
            // Current year, past year, then current year again. The repeat must replace its row,
            // so only two rows remain.
            foreach (string alias in new[] { "調定人数1年", "調定人数1年過年度", "調定人数1年" })
            {
                var param = new ClsParameter { CsvPathAndFileName = Csv("c.csv"), TableName = "CyoteiHyo01", TableNameAlias = alias };
                new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
            }
            // The expected pair is this year value and the one before it, as stamped on
            // current-year and past-year rows.
            int year = StudentEldeniaToDotNetConvert.Lib.ClsCommon.GetTodaySeirekiNendo(true);
            Assert.Equal((year - 1) + "," + year, Exec(ClsStaticDB.StaticDB, "select group_concat(Seireki) from (select Seireki from CyoteiHyo01 order by Seireki)"));
        }

        /// <summary>The sports-insurance counts, current and past year, run twice: Gakunen 9, the fee in Fee, each row replaced.</summary>
        [Fact]
        public void SportsInsuranceRowsAreReplacedOnARerun()
        {
            int year = StudentEldeniaToDotNetConvert.Lib.ClsCommon.GetTodaySeirekiNendo(true);
            // The CSV carries the Japanese era year, taken on 2 April of that year; for 2024 this
            // is Reiwa 6, and past-year lines carry one less.
            int reiwa = new System.Globalization.JapaneseCalendar().GetYear(new DateTime(year, 4, 2));
            string csv = Path.Combine(folder, "s.csv");
            foreach (string alias in new[] { "スポーツ共済掛金納入生徒数", "スポーツ共済掛金納入生徒数過年度", "スポーツ共済掛金納入生徒数", "スポーツ共済掛金納入生徒数過年度" })
            {
                bool past = alias.EndsWith("過年度");
                // Each line has 17 fields: the era year, the fee (101 for current year, 201 for
                // past year) and fifteen 1s.
                File.WriteAllText(csv, "h\r\n" + (past ? reiwa - 1 : reiwa) + "," + (past ? 201 : 101) + string.Concat(Enumerable.Repeat(",1", 15)) + "\r\n", Encoding.GetEncoding(932));
                var param = new ClsParameter { CsvPathAndFileName = csv, TableName = "NonyuSeito", TableNameAlias = alias };
                new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
            }
            // Each year keeps a single row after two runs, with Gakunen 9 and its own fee.
            Assert.Equal((year - 1) + ":9:201," + year + ":9:101", Exec(ClsStaticDB.StaticDB, "select group_concat(Seireki || ':' || Gakunen || ':' || Fee) from (select * from NonyuSeito order by Seireki)"));
        }

        /// <summary>The change notices, current and past year: each amount in the column of its header, no parent name.</summary>
        [Fact]
        public void ChangeNoticeAmountsKeepTheirColumns()
        {
            string csv = Path.Combine(folder, "k.csv");
            // Zero-based fields 10 to 12 hold 9900, 800 and 700, and fields 13 to 16 hold 1, 2, 3
            // and 4. Nofu01 and Nofu04 must come out as 1 and 4, with ParentName left null.
            File.WriteAllText(csv, "h\r\n6,6,5,1,S001,普通科,1,1,1,山田 太郎,9900,800,700,1,2,3,4,1,2024/05/01 10:00,0,2024,1,1\r\n", Encoding.GetEncoding(932));
            foreach (string alias in new[] { "授業料等口座振替異動・修正通知書", "授業料等口座振替異動・修正通知書過年度" })
            {
                // The table is emptied before each alias, so the single-row query checks that run
                // alone.
                Exec(ClsStaticDB.StaticDB, "delete from KouzaFurikaeTuuchi");
                var param = new ClsParameter { CsvPathAndFileName = csv, TableName = "KouzaFurikaeTuuchi", TableNameAlias = alias };
                Assert.Equal("成功", new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert().StrKekka);
                Assert.Equal("-|9900|800|700|1|4", Exec(ClsStaticDB.StaticDB, "select ifnull(ParentName, '-') || '|' || Fee || '|' || PTA || '|' || Seitokai || '|' || Nofu01 || '|' || Nofu04 from KouzaFurikaeTuuchi"));
            }
        }

        /// <summary>The school master line has the eleven fields of its header: each lands in its own column.</summary>
        [Fact]
        public void SchoolMasterFieldsKeepTheirColumns()
        {
            string csv = Path.Combine(folder, "kihon.csv");
            File.WriteAllText(csv, "学校名,学校略称,校長氏名,学校番号,課程,郵便番号,住所,電話番号,FAX番号,E-Mail,ドライブ名\r\n"
                + "緑ヶ丘高等学校,緑高,山田 一郎,12345,全日制,100-0001,千代田区1-1,03-1111-2222,03-1111-3333,info@example.jp,D\r\n", Encoding.GetEncoding(932));
            var param = new ClsParameter { CsvPathAndFileName = csv, TableName = "kihon", TableNameAlias = "基本設定" };
            ClsKekka kekka;
            // This is a Windows Forms timer; a modal error box would run a message loop in which
            // the tick closes it with OK.
            using (var timer = new Timer { Interval = 100, Enabled = true })
            {
                // An error box, had the line failed, is answered OK.
                timer.Tick += (s, e) => Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList().ForEach(f => f.DialogResult = DialogResult.OK);
                kekka = new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
            }
            Assert.Equal("成功", kekka.StrKekka);
            // The 4th, 5th, 10th and 11th header fields must land in schoolno, course, email and
            // drive.
            Assert.Equal("12345|全日制|info@example.jp|D", Exec(ClsStaticDB.StaticKihonDB, "select schoolno || '|' || course || '|' || email || '|' || drive from kihon"));
        }

        /// <summary>ConvKihon, cancelled at its first row, keeps that row and reports the cancel.</summary>
        private class CancelledKihon : ConvKihon
        {
            public CancelledKihon(ClsParameter param) : base(param) { }
            protected override string CreateSQL(string[] line, int index = 0)
            {
                _prg.CmdCancel.PerformClick();
                return base.CreateSQL(line, index);
            }
        }

        [Fact]
        public void CancelledKihonReportsTheCancel()
        {
            string csv = Csv("kihon.csv");
            // Appending a copy of the data row gives two data rows, so keeping only the first
            // shows that the converter stopped.
            File.AppendAllText(csv, File.ReadAllLines(csv)[1] + "\r\n");
            var param = new ClsParameter { CsvPathAndFileName = csv, TableName = "kihon", TableNameAlias = "基本設定" };
            Assert.Equal("キャンセル", new CancelledKihon(param).EldeniaToDotNetConvert().StrKekka);
            // One row is kept, not zero and not two.
            Assert.Equal(1L, Exec(ClsStaticDB.StaticKihonDB, "select count(*) from kihon"));
        }

        /// <summary>実行 with two exports ticked: both converted, the DB backed up, the grid filled.</summary>
        [Fact]
        public void RunConvertsTheTickedExports()
        {
            // Settings file naming both databases in the temp folder.
            File.WriteAllText(Path.Combine(folder, "Sp.config"), "<ClsIniSettings><xmlDBName>DbFee.db</xmlDBName><xmlDBPath>" + folder
                + "</xmlDBPath><xmlKihonDBName>kihon.db</xmlKihonDBName><xmlKihonDBPath>" + folder + "</xmlKihonDBPath></ClsIniSettings>");
            Csv("Fee.csv");
            Csv("kihon.csv");
            var captions = new List<string>();
            BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
            using (var form = new FormMain())
            {
                // _AppPath is set before Show, so whatever the form does while showing uses the
                // temp folder.
                typeof(FormMain).GetField("_AppPath", flags).SetValue(form, folder);
                form.Show();
                // _pathFolder is set after Show and points the run at the CSVs written below.
                typeof(FormMain).GetField("_pathFolder", flags).SetValue(form, folder);
                var dt = (DataTable)typeof(FormMain).GetField("dt", flags).GetValue(form);
                ((CheckBox)typeof(FormMain).GetField("chkboxSelect", flags).GetValue(form)).Checked = false;
                DataRow fee = dt.Select("テーブル名 = 'Fee'")[0], kihon = dt.Select("テーブル名 = 'kihon'")[0];
                fee["選択"] = kihon["選択"] = true;
                // Answers every modal box with OK and records its caption.
                var timer = new Timer { Interval = 100 };
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Visible && f.Modal).ToList())
                    {
                        captions.Add(f.Text);
                        f.DialogResult = DialogResult.OK;
                    }
                };
                timer.Start();
                ((Button)typeof(FormMain).GetField("CmdExe", flags).GetValue(form)).PerformClick();
                timer.Dispose();
                Assert.Equal("1/1 成功 1/1 成功", fee["処理件数/全体件数"] + " " + fee["結果"] + " " + kihon["処理件数/全体件数"] + " " + kihon["結果"]);
            }
            // The whole run raised a single box, captioned コンバート処理.
            Assert.Equal(new[] { "コンバート処理" }, captions);
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "Backup")));
            // The first field of the Csv row is 5, and it lands in schoolname.
            Assert.Equal("5", Exec(ClsStaticDB.StaticKihonDB, "select schoolname from kihon"));
        }
    }
}
