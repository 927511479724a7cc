/*
 * Checks the staff converter, which reads CSV exports of the older system into a SQLite staff
 * database. Each test instance makes a temp folder, points the static ClsStaticDB.StaticDB at a
 * new database file there and runs the schema script against it; Csv writes Shift_JIS exports from
 * a row shorthand, and Scalar reads results back over a fresh connection. ConvertsAnExport goes
 * through ConvertFactory per table, EraDatesBecomeWesternDates checks the era list alone, and the
 * last test drives the main form's run button while a timer answers its modal dialogs.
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
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Cls;
using StaffEldeniaToDotNetConvert.Convert;
using StudentEldeniaToDotNetConvert.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace StaffEldeniaToDotNetConvert.Tests
{
    public class StaffTests
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "staff-" + Guid.NewGuid().ToString("N"));

        /// <summary>A staff DB of the older system, from 001's DbStaff2018.sql.</summary>
        public StaffTests()
        {
            Directory.CreateDirectory(folder);
            // StaticDB is static and shared by every converter and by Scalar, so tests must not
            // run in parallel; the assembly attribute above turns that off.
            ClsStaticDB.StaticDB = Path.Combine(folder, "DbStaff.db");
            // The whole schema script goes through one command; SQLite runs its statements in
            // turn.
            Scalar(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DbStaff2018.sql")));
        }

        private static object Scalar(string sql)
        {
            // Each call opens and closes its own connection, so none is held while a converter
            // writes to the same file.
            using (var conn = new SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) return cmd.ExecuteScalar();
            }
        }

        /// <summary>A Shift_JIS CSV with a header; a row "n:i=v;j=w" has n fields, blank but for those given.</summary>
        private string Csv(string name, params string[] rows)
        {
            var lines = rows.Select(r =>
            {
                string[] parts = r.Split(new[] { ':' }, 2);
                // An array of n empty strings; unnamed indexes stay blank, and an index at or
                // beyond n throws.
                var fields = new string[int.Parse(parts[0])].Select(_ => "").ToArray();
                // Values cannot hold ';' or '=', which are split on here, nor ',', which would
                // shift the columns when joined.
                foreach (string[] kv in parts[1].Split(';').Select(s => s.Split('='))) fields[int.Parse(kv[0])] = kv[1];
                return string.Join(",", fields);
            }).ToList();
            // The header has as many names h0, h1, … as the first row has fields, e.g. 62 for the
            // SyokuinDaichoC row.
            lines.Insert(0, string.Join(",", lines[0].Split(',').Select((_, i) => "h" + i)));
            string path = Path.Combine(folder, name);
            // Code page 932 is Shift_JIS; every line, the last one too, ends in CRLF.
            File.WriteAllText(path, string.Join("\r\n", lines) + "\r\n", Encoding.GetEncoding(932));
            return path;
        }

        /// <summary>Each export through the factory, era dates turned into Western ones.</summary>
        [Theory]
        [InlineData("SyokuinDaichoC", "62:0=1;1=1;2=教諭;3=1001;4=山田 一郎;11=昭和55年4月1日;23=平成10年4月1日;29=令和2年4月1日", "select BirthdayWago || BirthdayYMD || SainenYMD || KonenYMD from SyokuinDaichoC", "昭和1980/04/011998/04/012020/04/01")]
        [InlineData("KinmuJyokyoC", "28:0=令和6年;1=4;2=1;5=1001;8=20", "select Year || '/' || Month || '/' || SyokuNo from KinmuJyokyoC", "2024/4/1001")]
        [InlineData("FuyouDaichoC", "30:0=1;1=山田 一郎;2=1001;4=山田 花子;9=平成20年5月5日;15=有", "select BirthdayYMD from FuyouDaichoC", "2008/05/05")]
        [InlineData("JidoTeateCalcHozonC", "40:0=2024;1=1001;2=山田 一郎;31=令和;32=6;33=2/10", "select M02Ymd from JidoTeateCalcHozonC", "20240210")]
        [InlineData("JidoTeateCalcHozonC", "40:0=2024;1=1001;10=中学生;11=第3子", "select NenreiInfo || Etc from JidoTeateCalcHozonC", "中学生第3子")]
        [InlineData("TuukinDaicyo", "39:1=1001;4=山田 一郎;7=駅前;37=12.5;38=9800", "select Kukan1 || LenTatal || MoneyTotal from TuukinDaicyo", "駅前12.59800")]
        [InlineData("Syokumei", "4:0=1;1=1;2=教諭", "select Name from Syokumei", "教諭")]
        [InlineData("Katei", "2:0=1;1=全日制", "select Katei from Katei", "全日制")]
        [InlineData("KoumuBunsyou", "2:0=1;1=教務", "select Bunsyou from KoumuBunsyou", "教務")]
        [InlineData("Kyouka", "2:0=5;1=数学", "select Kyouka from Kyouka where Code = 5", "数学")]
        [InlineData("Zokugara", "2:0=2;1=子", "select Zokugara from Zokugara where Code = 2", "子")]
        [InlineData("Teikiken", "1:0=1か月", "select Teikiken from Teikiken", "1か月")]
        [InlineData("Kukan", "1:0=駅前", "select Kukan from Kukan", "駅前")]
        [InlineData("SinsaiHoliday", "2:0=4;1=20", "select Month || '/' || Day from SinsaiHoliday", "4/20")]
        [InlineData("NenreiHyo", "6:0=令和6年;1=小学校;2=1;3=6", "select NendoSeireki from NenreiHyo", "2024")]
        public void ConvertsAnExport(string table, string row, string query, string expected)
        {
            // ClsParameter is built directly, not read from Data.set, with the alias equal to the
            // table name.
            var param = new ClsParameter { CsvPathAndFileName = Csv(table + ".csv", row), TableName = table, TableNameAlias = table };
            ClsKekka kekka = new ConvertFactory().CreateInstance(param).EldeniaToDotNetConvert();
            Assert.Equal("成功", kekka.StrKekka);
            // The expected values show the conversions: era dates become yyyy/MM/dd, e.g.
            // 平成10年4月1日 gives 1998/04/01, and Reiwa, 6 and 2/10 join into 20240210.
            Assert.Equal(expected, Scalar(query).ToString());
        }

        [Theory]
        [InlineData("平成31年4月30日", "平成", "2019/04/30")]
        [InlineData("令和1年5月1日", "令和", "2019/05/01")]
        [InlineData("1980/04/01", "", "1980/04/01")]
        [InlineData("不明", "", "")]
        public void EraDatesBecomeWesternDates(string wareki, string wago, string seireki)
        {
            var list = new ClsWagoBList();
            list.Init();
            // Heisei 31-04-30 and Reiwa 1-05-01 are the last and first days of those eras; text
            // with no era gives an empty name, and unreadable text such as 不明 gives an empty date.
            Assert.Equal(wago, list.GetWago(wareki));
            Assert.Equal(seireki, list.GetSeireki(wareki));
        }

        /// <summary>実行 on the list that Data.set gives: each ticked export is converted and the
        /// grid shows its count and result.</summary>
        [Fact]
        public void RunConvertsTheExportsOfDataSet()
        {
            // Sp.config names the database file and folder, which must be the DbStaff.db the
            // constructor built.
            File.WriteAllText(Path.Combine(folder, "Sp.config"), "<ClsIniSettings><xmlDBName>DbStaff.db</xmlDBName><xmlDBPath>" + folder + "</xmlDBPath></ClsIniSettings>");
            // After its first line, each line of Data.set here gives a caption, a CSV file name
            // and a table name.
            File.WriteAllText(Path.Combine(folder, "Data.set"), "職員CSV\n課程,Katei.csv,Katei\n教科,Kyouka.csv,Kyouka\n");
            Csv("Katei.csv", "2:0=1;1=全日制", "2:0=2;1=定時制");
            Csv("Kyouka.csv", "2:0=1;1=国語");
            var captions = new List<string>();
            using (var form = new FormMain())
            {
                BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
                // _AppPath is set before Show, which raises the form's Load, and _pathFolder after
                // it and before the run.
                typeof(FormMain).GetField("_AppPath", flags).SetValue(form, folder);
                form.Show();
                typeof(FormMain).GetField("_pathFolder", flags).SetValue(form, folder);
                var timer = new Timer { Interval = 100 };
                // PerformClick runs on this thread, so while a modal dialog pumps messages this
                // WinForms timer fires; each visible modal form but the main one has its caption
                // recorded and is closed with OK.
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
                var dt = (DataTable)typeof(FormMain).GetField("dt", flags).GetValue(form);
                // Both exports run, and the grid shows processed/total: two Katei rows, one Kyouka
                // row.
                Assert.Equal(new object[] { "2/2", "1/1" }, dt.AsEnumerable().Select(r => r["処理件数/全体件数"]).ToArray());
            }
            // Exactly one modal dialog, captioned コンバート処理, is expected for the whole run.
            Assert.Equal(new[] { "コンバート処理" }, captions);
            Assert.Equal("国語", Scalar("select Kyouka from Kyouka"));
        }
    }
}
