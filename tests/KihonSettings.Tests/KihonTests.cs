/*
 * Exercises FormKihon and ClsKihon against a kihon database built in a fresh temp folder from the
 * shipped kihon.sql. Each test gets a settings object that names that folder and file. Scalar
 * reads results straight from the file with SQL, independent of the classes under test. Together
 * the tests cover showing and updating an existing record, inserting into an empty table and then
 * updating, storing a value that holds a single quote, and the blank record returned from an empty
 * table.
 */
using System;
using System.Data.SQLite;
using System.IO;
using Converter.Ini;
using Xunit;

namespace KihonSettings.Tests
{
    public class KihonTests
    {
        /// <summary>A kihon DB made from the shipped kihon.sql, and settings that point at it.</summary>
        private static ClsIniSettings NewDB(params string[] sql)
        {
            string folder = Path.Combine(Path.GetTempPath(), "kihon-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            var settings = new ClsIniSettings { xmlKihonDBPath = folder, xmlKihonDBName = "kihon.db" };
            using (var conn = new SQLiteConnection("Data Source=" + Path.Combine(folder, "kihon.db")))
            {
                conn.Open();
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandText = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "kihon.sql"));
                    cmd.ExecuteNonQuery();
                    // Extra statements run one at a time on the same connection, after the schema
                    // script.
                    foreach (string s in sql) { cmd.CommandText = s; cmd.ExecuteNonQuery(); }
                }
            }
            return settings;
        }

        private static object Scalar(ClsIniSettings settings, string sql)
        {
            // Opens kihon.db in the settings folder; the file name is fixed here and not read from
            // xmlKihonDBName.
            using (var conn = new SQLiteConnection("Data Source=" + Path.Combine(settings.xmlKihonDBPath, "kihon.db")))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) return cmd.ExecuteScalar();
            }
        }

        [Fact]
        public void FormShowsTheRecordAndRegistersAChange()
        {
            var settings = NewDB("insert into kihon(schoolname, schoolno, tel) values('第一高校', '12', '000-0000')");
            using (var form = new FormKihon(settings))
            {
                form.Show();
                // Text box 0 shows schoolname and text box 4 shows schoolno; the tel value entered
                // below goes in text box 8.
                Assert.Equal("第一高校", form.textBoxes[0].Text);
                Assert.Equal("12", form.textBoxes[4].Text);
                form.textBoxes[8].Text = "011-111-1111";
                // CmdEnter_Click is called directly, with no sender, as the button would call it.
                form.CmdEnter_Click(null, EventArgs.Empty);
                Assert.Equal("登録しました。", form.lblMsg.Text);
            }
            Assert.Equal("011-111-1111", Scalar(settings, "select tel from kihon"));
            // A single row remains, so registering an existing record updates it and does not
            // insert a second one.
            Assert.Equal(1L, Scalar(settings, "select count(*) from kihon"));
        }

        [Fact]
        public void FormRegistersIntoAnEmptyTableAndThenUpdatesThatRecord()
        {
            var settings = NewDB();
            using (var form = new FormKihon(settings))
            {
                form.Show();
                Assert.Equal("", form.textBoxes[0].Text);
                form.textBoxes[0].Text = "新設高校";
                // The first registration inserts a row, and the second registration updates that
                // same row.
                form.CmdEnter_Click(null, EventArgs.Empty);
                form.textBoxes[1].Text = "新設";
                form.CmdEnter_Click(null, EventArgs.Empty);
            }
            Assert.Equal(1L, Scalar(settings, "select count(*) from kihon"));
            Assert.Equal("新設", Scalar(settings, "select abbreviation from kihon where schoolname = '新設高校'"));
        }

        [Fact]
        public void ValueWithAQuoteIsStoredAsTyped()
        {
            var settings = NewDB();
            var data = new ClsKihonData(0, "O'Neil High", "", "", "", "", "", "", "", "", "", "");
            Assert.True(new ClsKihon(settings).InsertDB(data));
            // The value reads back exactly as typed, with the quote neither doubled nor lost.
            Assert.Equal("O'Neil High", new ClsKihon(settings).GetData().Schoolname);
        }

        [Fact]
        public void EmptyTableGivesABlankRecordThatCannotBeUpdated()
        {
            var settings = NewDB();
            ClsKihonData data = new ClsKihon(settings).GetData();
            // An empty table yields Keyno 0 and empty strings, and UpdateDB on that record returns
            // false.
            Assert.Equal(0, data.Keyno);
            Assert.Equal("", data.Schoolno);
            Assert.False(new ClsKihon(settings).UpdateDB(data));
        }
    }
}
