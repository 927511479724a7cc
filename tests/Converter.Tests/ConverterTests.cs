/*
 * Checks the staff converter's form by driving Form_Converter's private fields and methods by name
 * through reflection. The form must recognise old-format and new-format staff databases, convert
 * one into the other, back up the folder's database and swap the new one in, and roll back on
 * cancel. Each test gets a fresh temp folder and a new form. Answer runs a UI action while a timer
 * answers every modal box or file dialog it raises, then pumps messages until the form is idle.
 * StaticDB paths are static and shared, so each test sets them before clicking, and parallel test
 * runs are turned off for the whole assembly.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Converter.DB;
using Converter.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Converter.Tests
{
    public class ConverterTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance of the class for each test, so every test works in its own
        /// uniquely named folder.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "conv-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// The form is created per test and released in Dispose.
        /// </summary>
        private readonly Form_Converter form = new Form_Converter();

        public ConverterTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose() => form.Dispose();

        /// <summary>
        /// GetField returns null for an unknown name, so a misspelt field name ends in a
        /// NullReferenceException rather than a clear message.
        /// </summary>
        private T Get<T>(string name) => (T)typeof(Form_Converter).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

        /// <summary>
        /// Any exception thrown inside the invoked method reaches the test wrapped in a
        /// TargetInvocationException.
        /// </summary>
        private void Call(string name, params object[] args) =>
            typeof(Form_Converter).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, args);

        /// <summary>
        /// The connection string holds only the file, so SQLite creates the file if it does not
        /// exist; OldDB relies on this to build a database from a script.
        /// </summary>
        private static void Exec(string file, string sql)
        {
            using (var conn = new SQLiteConnection("Data Source=" + file))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Returns the first column of the first row, or null when the query returns no rows.
        /// </summary>
        private static object Scalar(string file, string sql)
        {
            using (var conn = new SQLiteConnection("Data Source=" + file))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) return cmd.ExecuteScalar();
            }
        }

        /// <summary>An empty new-format DB, made by the program's Make_DB.</summary>
        private string NewDB(string name = "new.db")
        {
            string file = Path.Combine(folder, name);
            // WorkerReportsProgress is set because BackgroundWorker.ReportProgress throws
            // InvalidOperationException when it is false.
            Call("Make_DB", new BackgroundWorker { WorkerReportsProgress = true }, file);
            return file;
        }

        /// <summary>An old-format DB from DbStaff2018.sql with two staff, one dependant each (one of
        /// them of a staff member who is not in the ledger) and the masters they point at.</summary>
        private string OldDB(string name = "old.db")
        {
            string file = Path.Combine(folder, name);
            // The master rows hold job codes 1 and 2 and subject codes 1 and 5. Staff 1001 has job
            // code 1 and subject code 2 named 数学. Staff 1002 has job code 9, which matches no
            // master row. Dependant 2 belongs to staff 9999, who is not in the ledger.
            Exec(file, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DbStaff2018.sql"))
                + "insert into Syokumei values(1, 1, '教諭', null), (2, 2, '講師', '');"
                + "insert into Kyouka values(1, '国語'), (5, '数学');"
                + "insert into SyokuinDaichoC(SyokuinNo, SyokuCD, SyokuMei, SyokuinName, KyoukaCD, TantoKyouka, BirthdayYMD)"
                + " values('1001', '1', '教諭', '山田 一郎', '2', '数学', '1980/04/01'), ('1002', '9', '不明', '鈴木 二郎', '', '', '');"
                + "insert into FuyouDaichoC(No, SyokuinNo, HifuyousyaName, FuyouTeateUM) values('1', '1001', '山田 花子', '有'), ('2', '9999', '不明 三郎', '');");
            return file;
        }

        /// <summary>Runs action, answering each message box with answer, and a file dialog with
        /// fileName; returns their texts.</summary>
        private List<string> Answer(Action action, DialogResult answer = DialogResult.OK, string fileName = null)
        {
            // Captions are added in the order the boxes are seen, so tests can assert the
            // sequence.
            var seen = new List<string>();
            // A Windows Forms timer ticks on the UI thread, including inside the message loop of a
            // modal box, so it can close boxes that action is blocked on.
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // ToList takes a snapshot first, because closing a form changes
                // Application.OpenForms while it is being enumerated.
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Visible && f.Modal).ToList())
                {
                    seen.Add(f.Text);
                    // A combo box whose text holds a dot but no parenthesis is treated as the
                    // dialog's file-name box; a form without one is treated as a message box.
                    var name = All(f).OfType<ComboBox>().FirstOrDefault(c => c.Text.Contains(".") && !c.Text.Contains("("));
                    if (name != null)
                    {
                        name.Text = fileName;
                        All(f).OfType<Button>().First(b => b.Text.Contains("Open")).PerformClick();
                    }
                    else
                    {
                        // Only boxes captioned 質問 get the test's answer; any other modal box is
                        // closed with OK.
                        f.DialogResult = f.Text == "質問" ? answer : DialogResult.OK;
                    }
                }
            };
            timer.Start();
            action();
            // Thirty seconds is the limit for the whole action, including any background
            // conversion.
            var end = DateTime.Now.AddSeconds(30);
            // Both conditions are needed: the close button is enabled and the worker is no longer
            // busy. DoEvents lets the worker's completion event and the timer run in between.
            while (!Get<Button>("Cmd_Close").Enabled || Get<BackgroundWorker>("BackgroundWorker1").IsBusy)
            {
                Assert.True(DateTime.Now < end, "timed out");
                Application.DoEvents();
                Thread.Sleep(10);
            }
            // About 200 ms of extra pumping lets a box shown just after the worker ends still be
            // answered and recorded.
            for (int i = 0; i < 20; i++) { Application.DoEvents(); Thread.Sleep(10); }
            timer.Dispose();
            return seen;
        }

        /// <summary>
        /// Depth-first walk that yields every descendant control, each before its own children.
        /// </summary>
        private static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

        [Fact]
        public void PickingTheOldDatabaseRefusesANewOne()
        {
            string oldDB = OldDB(), newDB = NewDB();
            form.Show();
            // The path is preset so the test can see that refusing a new-format file clears it to
            // null.
            StaticDB.Old_DBPathName = oldDB;
            // Choosing the new-format file as the old one must end with an 情報 box.
            List<string> seen = Answer(() => Get<Button>("Cmd_Open_Old").PerformClick(), fileName: newDB);
            Assert.Equal("情報", seen.Last());
            Assert.Null(StaticDB.Old_DBPathName);
            // Choosing the real old-format file must be accepted and shown in the text box.
            Answer(() => Get<Button>("Cmd_Open_Old").PerformClick(), fileName: oldDB);
            Assert.Equal(oldDB, StaticDB.Old_DBPathName);
            Assert.Equal(oldDB, Get<TextBox>("tb_Filename_Old").Text);
        }

        /// <summary>
        /// Sets each text box and its static path together, and names the temp folder as the one
        /// whose DbStaff.db gets replaced.
        /// </summary>
        private void Pick(string oldDB, string newDB)
        {
            form.Show();
            Get<TextBox>("tb_Filename_Old").Text = StaticDB.Old_DBPathName = oldDB;
            Get<TextBox>("tb_Filename_New").Text = StaticDB.DBPathName = newDB;
            Get<TextBox>("tb_Folder").Text = folder;
        }

        [Fact]
        public void NewDatabaseHasTheNewFormat()
        {
            string file = NewDB();
            Assert.True(ClsDB.DB_Check(DBVersion.新DB, file));
            Assert.False(ClsDB.DB_Check(DBVersion.旧DB, file));
        }

        [Fact]
        public void ConvertCopiesResolvesAndChecksThenReplacesTheFoldersDB()
        {
            string oldDB = OldDB(), newDB = NewDB();
            // A copy of the old database placed as DbStaff.db in the folder is the file the
            // conversion replaces.
            File.Copy(oldDB, Path.Combine(folder, "DbStaff.db"));
            Pick(oldDB, newDB);
            List<string> seen = Answer(() => Get<Button>("Cmd_Convert").PerformClick(), DialogResult.Yes);
            // Exactly one question, answered Yes, and then one information box.
            Assert.Equal(new[] { "質問", "情報" }, seen);
            // Both staff rows are copied, even the one whose job code resolves to nothing.
            Assert.Equal(2L, Scalar(newDB, "select count(*) from SyokuinDaityou"));
            // 職 1 is found by its code; 数学 (教科 IDs are codes × 10) by its name, as code 2 points at no row; 職 9 at nothing.
            Assert.Equal("1|教諭|50|数学", Scalar(newDB, "select SyokuID || '|' || SyokuMei || '|' || KyoukaID || '|' || Kyouka from SyokuinDaityou where SyokuinID = '1001'"));
            Assert.Equal(DBNull.Value, Scalar(newDB, "select SyokuID from SyokuinDaityou where SyokuinID = '1002'"));
            // The dependant of a staff member who is not in the ledger is removed.
            Assert.Equal("1001", Scalar(newDB, "select group_concat(SyokuinID) from HuyouDaityou"));
            // The folder's former database now sits under the .bak name and still passes the
            // old-format check, while DbStaff.db passes the new-format check.
            Assert.True(ClsDB.DB_Check(DBVersion.旧DB, Path.Combine(folder, "DbStaff2018cnv.bak")));
            Assert.True(ClsDB.DB_Check(DBVersion.新DB, Path.Combine(folder, "DbStaff.db")));
        }

        /// <summary>The old DB can't be renamed (the backup's name is taken by a folder): the
        /// conversion ends with the warning and the folder's old DB is kept.</summary>
        [Fact]
        public void ConvertKeepsTheFoldersDBWhenItCannotBeRenamed()
        {
            string oldDB = OldDB(), newDB = NewDB();
            File.Copy(oldDB, Path.Combine(folder, "DbStaff.db"));
            // CreateDirectory also creates the missing parent, so a folder named
            // DbStaff2018cnv.bak, with a subfolder in it, blocks the rename.
            Directory.CreateDirectory(Path.Combine(folder, "DbStaff2018cnv.bak", "x"));
            Pick(oldDB, newDB);
            List<string> seen = Answer(() => Get<Button>("Cmd_Convert").PerformClick(), DialogResult.Yes);
            Assert.Equal(new[] { "質問", "情報" }, seen);
            Assert.Contains("ファイルのリネームに失敗しました。", Get<ListBox>("listBox1").Items.Cast<object>().Select(o => o.ToString()));
            // The folder's database keeps the old format.
            Assert.True(ClsDB.DB_Check(DBVersion.旧DB, Path.Combine(folder, "DbStaff.db")));
            // The close button is enabled again, so the form stays usable after the warning.
            Assert.True(Get<Button>("Cmd_Close").Enabled);
        }

        [Fact]
        public void DatesFromMay2019HaveTheReiwaLetter()
        {
            // 2024 is Reiwa 6 (2024 − 2018), written with two digits as R06, and 30 April 2019 is
            // the last day written as Heisei 31.
            Assert.Equal("R06/05/01", new DateTime(2024, 5, 1).ToWarekiDateString());
            Assert.Equal("H31/04/30", new DateTime(2019, 4, 30).ToWarekiDateString());
        }

        [Fact]
        public void ConvertRefusesAnOldDatabaseAsTheNewOne()
        {
            string oldDB = OldDB();
            // The second old-format file is offered as the new database; the default OK answer
            // closes whatever box this raises.
            Pick(oldDB, OldDB("other.db"));
            Answer(() => Get<Button>("Cmd_Convert").PerformClick());
            // The new path is cleared in both the static field and the text box.
            Assert.Null(StaticDB.DBPathName);
            Assert.Equal("", Get<TextBox>("tb_Filename_New").Text);
        }

        [Fact]
        public void CancelRollsBackTheConversion()
        {
            string oldDB = OldDB(), newDB = NewDB();
            Pick(oldDB, newDB);
            List<string> seen = Answer(() =>
            {
                // The convert click returns once its question box has been answered, so the cancel
                // click lands while the background work is under way.
                Get<Button>("Cmd_Convert").PerformClick();
                Get<Button>("Cmd_Cancel").PerformClick();
            }, DialogResult.Yes);
            Assert.Contains("処理をキャンセルしました。", Get<ListBox>("listBox1").Items.Cast<object>().Select(o => o.ToString()));
            // The job table is empty afterwards, so the rows already written were rolled back.
            Assert.Equal(0L, Scalar(newDB, "select count(*) from Syoku"));
        }
    }
}
