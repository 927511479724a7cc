/*
 * Checks the student converter: each CSV export is read row by row with its header skipped, and
 * each row goes into a table of the SQLite database that Db builds fresh for each test. A ClsKekka
 * comes back with a result word (成功, 失敗 or キャンセル), a processed/total count, the index passed in
 * and a log. The tests cover the factory per table, a year converted under ja-JP, a converter
 * built directly, a row that fails, a CSV that is not found, and a subclass of AbstractConvert
 * whose skip and cancel hooks fire on chosen rows.
 */
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using FeeEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Convert;
using Xunit;

namespace StudentEldeniaToDotNetConvert.Tests
{
    public class ConvertTests
    {
        private static ClsKekka Convert(string table, string csv, int index = 0)
        {
            // Index is handed back as ClsKekka.Index, which ConvertsAnExport checks with 4.
            var param = new ClsParameter { CsvPathAndFileName = csv, TableName = table, TableNameAlias = table, Index = index };
            return new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
        }

        /// <summary>Each export through the factory: the header is skipped, both rows go in.</summary>
        [Theory]
        [InlineData("SeitoDaicyo", "47:0=1001;6=3;7=山田 太郎;9=男;10=2008/05/01", "select Name || SeirekiBirthDay from SeitoDaicyo where SeitoCode='1001'", "山田 太郎2008/05/01")]
        [InlineData("PTA", "1,本町,0", "select Place from PTA where Code=1", "本町")]
        [InlineData("Class", "1,2,1,担任 一,副担任 一", "select Tannin from Class where Gakunen='1' and Class='2'", "担任 一")]
        [InlineData("Syussinko", "1,第一中学校", "select Name from Syussinko where Code=1", "第一中学校")]
        [InlineData("Gakka", "1,普通科,9", "select Name || Flag from Gakka where Code=1", "普通科9")]
        [InlineData("Sotugyo", "20:0=2001;2=2023/03/01;9=卒業 一郎;12=2004/06/01", "select SotugyoNendoSeireki from Sotugyo where SeitoCode='2001'", "2022")]
        [InlineData("TentaiDaicyo", "18:0=3001;5=転出 三郎;8=2008/05/01;15=2024/09/30;16=6", "select TentaiNendoSeireki || BirthdaySeireki from TentaiDaicyo where SeitoCode='3001'", "20242008/05/01")]
        [InlineData("TennyuTensyutu", "19:0=6;1=1;3=2024/08/01;4=4001;15=2024/09/01", "select SeirekiIdo from TennyuTensyutu where SeitoCode='4001'", "2024/09/01")]
        [InlineData("TaigakuKyugaku", "18:0=6;1=1;3=2024/05/01;4=5001;13=2024/05/10", "select KyugakuStSeireki from TaigakuKyugaku where SeitoCode='5001'", "2024/05/10")]
        public void ConvertsAnExport(string table, string row, string query, string expected)
        {
            Db.New();
            // The second row gets other codes so it does not clash with the first; every "1,"
            // becomes "2,", e.g. "1,2,1,担任 一,副担任 一" becomes "2,2,2,担任 一,副担任 一".
            string second = row.Replace("1001", "1002").Replace("2001", "2002").Replace("3001", "3002").Replace("4001", "4002").Replace("5001", "5002").Replace("1,", "2,");
            ClsKekka kekka = Convert(table, Db.Csv(table + ".csv", row, second), 4);
            Assert.Equal("成功", kekka.StrKekka);
            // Total counts data rows only; the header row is left out, so two rows read 2/2.
            Assert.Equal("2/2", kekka.Total);
            Assert.Equal(4, kekka.Index);
            Assert.Equal(expected, Db.Scalar(query).ToString());
        }

        /// <summary>The graduation era and year give the Western graduation year, under the culture the program sets.</summary>
        [Fact]
        public void GraduationYearGetsItsWesternYear()
        {
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // The year is checked under ja-JP, and the old culture is put back in finally even
            // when an assertion fails.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("ja-JP");
            try
            {
                Db.New();
                Convert("SeitoDaicyo", Db.Csv("SE001.csv", "47:0=1001;14=平成;15=30"));
                // Heisei 30 is 2018.
                Assert.Equal("2018", Db.Scalar("select SeirekiSotugyoYear from SeitoDaicyo").ToString());
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        /// <summary>A study-abroad record with the 41 fields of its column list goes in, each field in its column.</summary>
        [Fact]
        public void StudyAbroadRecordGoesIn()
        {
            Db.New();
            // ConvRyugaku is built directly rather than through the factory, with a Japanese
            // alias.
            var param = new ClsParameter { CsvPathAndFileName = Db.Csv("ryugaku.csv", "41:0=6001;7=留学 花子;39=2025/03/31;40=2024"), TableName = "Ryugaku", TableNameAlias = "留学" };
            ClsKekka kekka = new ConvRyugaku(param).EldeniaToDotNetConvert();
            Assert.Equal("成功", kekka.StrKekka);
            // The fields are joined with '|' so one scalar checks four columns.
            Assert.Equal("6001|留学 花子|2025/03/31|2024", Db.Scalar("select SeitoCode || '|' || Name || '|' || RyugakuEdYMD || '|' || UketukeNendo from Ryugaku"));
        }

        [Fact]
        public void FailedRowIsLoggedAndTheOthersKept()
        {
            Db.New();
            // The second row repeats code 1; its insert is expected to fail and be logged while
            // the third row still goes in.
            ClsKekka kekka = Convert("Syussinko", Db.Csv("SE005.csv", "1,第一中学校", "1,重複中学校", "2,第二中学校"));
            Assert.Equal("失敗", kekka.StrKekka);
            // Two of three rows went in, so the total reads 2/3 and the result is 失敗.
            Assert.Equal("2/3", kekka.Total);
            Assert.Contains("重複中学校", kekka.LogMsg);
            Assert.Equal(2L, Db.Scalar("select count(*) from Syussinko"));
        }

        /// <summary>A CSV that is not there (a moved folder) fails and leaves the table; a CSV that is there replaces it.</summary>
        [Fact]
        public void ConversionReplacesTheTableUnlessItsCsvIsMissing()
        {
            Db.New();
            Db.Exec("insert into PTA values('9', '旧', '0')");
            ClsKekka kekka;
            // The timer runs during Convert, whose modal box pumps messages so Tick can close it;
            // the timer is disposed once Convert returns.
            using (var timer = new Timer { Interval = 100, Enabled = true })
            {
                // The library's "not found" box is answered OK.
                timer.Tick += (s, e) => Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList().ForEach(f => f.DialogResult = DialogResult.OK);
                kekka = Convert("PTA", Path.Combine(Db.Folder, "moved", "SE002.csv"));
            }
            Assert.Equal("失敗", kekka.StrKekka);
            Assert.Contains("SE002.csv", kekka.LogMsg);
            // The old row is still there: the table is not cleared when the CSV is missing.
            Assert.Equal("旧", Db.Scalar("select group_concat(Place) from PTA"));
            Convert("PTA", Db.Csv("SE002.csv", "1,本町,0"));
            Assert.Equal("本町", Db.Scalar("select group_concat(Place) from PTA"));
        }

        /// <summary>A converter that skips rows without a name, and cancels at its third row.</summary>
        private class SkipAndCancel : AbstractConvert
        {
            public SkipAndCancel(ClsParameter param) : base(param) { }
            /// <summary>
            /// Two columns, matching the two fields of each test row.
            /// </summary>
            protected override void CreateColumn() { columns = new[] { "Code", "Name" }; }
            protected override bool ThroughCondition(string[] line)
            {
                // throughMsg is set before the check, so it holds the message whenever a row is
                // skipped.
                throughMsg = "名前がありません。";
                return line[1] == "";
            }
            protected override string CreateSQL(string[] line, int index = 0)
            {
                // The click comes before the return, so this row's insert still goes in; the
                // expected names a,cancel show that row 4 is not converted.
                if (line[1] == "cancel") _prg.CmdCancel.PerformClick();
                return "insert into Syussinko values('" + line[0] + "', '" + line[1] + "')";
            }
        }

        [Fact]
        public void SkippedRowsAreCountedAndCancelStopsTheRest()
        {
            Db.New();
            var param = new ClsParameter { CsvPathAndFileName = Db.Csv("x.csv", "1,a", "2,", "3,cancel", "4,d"), TableName = "Syussinko", TableNameAlias = "出身校" };
            ClsKekka kekka = new SkipAndCancel(param).EldeniaToDotNetConvert();
            Assert.Equal("キャンセル", kekka.StrKekka);
            // Row "2," has an empty name, so it is the one row skipped.
            Assert.Equal(1, kekka.ThroughCnt);
            Assert.Contains("名前がありません。", kekka.LogMsg);
            Assert.Equal("a,cancel", Db.Scalar("select group_concat(Name) from Syussinko"));
        }
    }
}
