using System;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStudent;
using PrjStudent.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PrjStudent.Tests
{
    /// <summary>
    /// A student DB made from the shipped schema in a new folder, set as the program's DB.
    /// </summary>
    internal static class TestDB
    {
        public static string Create()
        {
            string dir = Path.Combine(Path.GetTempPath(), "PrjStudentTests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            StaticDB.DBPathName = Path.Combine(dir, "DbStudent.db");
            StaticDB.KihonDBPathName = Path.Combine(dir, "kihon.db");
            StaticDB.DBSotugyouPathName = null;
            Program.CreateDB(StaticDB.DBPathName, "student.sql");
            Program.CreateDB(StaticDB.KihonDBPathName, "kihon.sql");
            return dir;
        }

        public static string ConnectionString(string dbPathName = null)
        {
            return "Data Source=" + (dbPathName ?? StaticDB.DBPathName);
        }

        public static void Execute(string sql, string dbPathName = null)
        {
            using (var cn = new SQLiteConnection(ConnectionString(dbPathName)))
            using (var cmd = new SQLiteCommand(sql, cn))
            {
                cn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        public static DataTable Query(string sql, string dbPathName = null)
        {
            var table = new DataTable();
            using (var cn = new SQLiteConnection(ConnectionString(dbPathName)))
            using (var da = new SQLiteDataAdapter(sql, cn))
            {
                da.Fill(table);
            }
            return table;
        }

        /// <summary>
        /// Runs the action while closing every modal dialog (message boxes) that it opens.
        /// </summary>
        public static void CloseDialogs(Action action)
        {
            using (var timer = new Timer { Interval = 300 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                        form.Close();
                };
                timer.Start();
                action();
                timer.Stop();
            }
        }
    }
}
