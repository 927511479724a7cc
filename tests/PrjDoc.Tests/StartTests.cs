/*
 * Starts the program through its entry point with a settings file made for the test, and checks
 * which database it opens and what it reads from the school settings database. Program.Main is
 * non-public, so it is found by reflection and invoked on Ui's thread. The settings file is
 * deleted afterwards so a later start does not reuse it. The last test checks ClsDB.DB_Check on
 * the program's own database and on foreign ones.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using PrjDoc.DB;
using PrjDoc.DBIni;
using Xunit;

namespace PrjDoc.Tests
{
    public class StartTests
    {
        /// <summary>005's schema of the school's basic settings, read from its part.</summary>
        static readonly string KihonSql = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../005_KihonSettings/kihon.sql"));

        [Fact]
        public void StartMakesTheDatabaseTheSettingsNameReadsTheSchoolAndOpensTheMenu()
        {
            // A fresh folder holds both databases of this run.
            string folder = Path.Combine(Path.GetTempPath(), "prjdoc-start-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            string kihon = Path.Combine(folder, "kihon.db");
            System.Data.SQLite.SQLiteConnection.CreateFile(kihon);
            // The school settings database gets its schema and one row of school name and number.
            ClsDB.ExecuteNonQuery(new[] { KihonSql, "INSERT INTO kihon (schoolname, schoolno) VALUES ('県立第一高校', '123')" }, kihon);
            // The settings of this run (the config file is named after the host's first argument).
            Directory.CreateDirectory(AppConfig.AppDataPath);
            // Both databases are pointed at the folder, where PrjDoc.db does not exist yet and is
            // expected to be created by the start.
            File.WriteAllText(AppConfig.ConfigPath, $"<ClsXmlSettings><xmlDBName>PrjDoc.db</xmlDBName><xmlDBPath>{folder}</xmlDBPath>" +
                $"<xmlKihonDBName>kihon.db</xmlKihonDBName><xmlKihonDBPath>{folder}</xmlKihonDBPath></ClsXmlSettings>");
            string menuTitle = null;
            try
            {
                Ui.Run(() =>
                {
                    var timer = new Timer { Interval = 100 };
                    // Polls every 100 ms until the menu is open, reads its title and closes it,
                    // which lets Main return.
                    timer.Tick += (s, e) =>
                    {
                        var menu = Application.OpenForms.OfType<FormMenu>().FirstOrDefault();
                        if (menu == null) return;
                        menuTitle = menu.Controls[0].Controls[0].Text;
                        menu.Close();
                    };
                    timer.Start();
                    typeof(FormMenu).Assembly.GetType("PrjDoc.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
                    timer.Dispose();
                });
            }
            finally
            {
                File.Delete(AppConfig.ConfigPath);
            }
            // The database was made where the settings said, and it passes the check.
            Assert.Equal(Path.Combine(folder, "PrjDoc.db"), StaticDB.DBPathName);
            Assert.True(ClsDB.DB_Check(StaticDB.DBPathName));
            Assert.Equal("123", AppConfig.schoolno);
            Assert.Equal("県立第一高校 文書管理", menuTitle);
        }

        [Fact]
        public void AFileThatIsNotADatabaseIsRefusedAtTheStartAndTheNextStartAsksAgain()
        {
            string text = Path.GetTempFileName();
            File.WriteAllText(text, "not a database");
            // With no settings file, the start asks for the database file.
            File.Delete(AppConfig.ConfigPath);
            try
            {
                Ui.Run(() => Ui.Answer(() => typeof(FormMenu).Assembly.GetType("PrjDoc.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null),
                    "文書管理のデータベースではありません", handle: f =>
                    {
                        // A file dialog is recognized by its editable name box; other dialogs are
                        // left to the default answer.
                        var name = Ui.All(f).OfType<ComboBox>().FirstOrDefault(c => c.DropDownStyle == ComboBoxStyle.DropDown);
                        if (name == null) return false;
                        name.Text = text;
                        Ui.All(f).OfType<Button>().First(b => b.Text == "Open").PerformClick();
                        return true;
                    }));
                // The refused file was not stored, so no database is named and the next start asks
                // again.
                Assert.Null(ClsXmlReadWrite.ReadFromXml().GetDBFileName());
            }
            finally
            {
                File.Delete(AppConfig.ConfigPath);
                File.Delete(text);
            }
        }

        [Fact]
        public void ANewDatabasePassesTheCheckAndAnotherDatabaseDoesNot()
        {
            string file = Ui.NewDB();
            Assert.True(ClsDB.DB_Check(file));

            string other = Path.Combine(Path.GetTempPath(), "other-" + Guid.NewGuid().ToString("N") + ".db");
            System.Data.SQLite.SQLiteConnection.CreateFile(other);
            // It has a 文書 table but not the program's layout, so the check refuses it.
            ClsDB.ExecuteNonQuery(new[] { "CREATE TABLE 文書 (年度 INTEGER)", "CREATE TABLE 配布先 (ID INTEGER)" }, other);
            Assert.False(ClsDB.DB_Check(other));
            Assert.False(ClsDB.DB_Check(other + ".missing"));
        }
    }
}
