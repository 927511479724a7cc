/*
 * Shared helpers for the student converter tests: New makes a temp folder, points the static
 * ClsStaticDB.StaticDB at a new database file in it and runs the schema script; Exec and Scalar
 * open a short connection to that file for each call; Csv writes Shift_JIS exports into the same
 * folder. Folder and the database path are static, so New must run before the other helpers and
 * tests must not run in parallel, which the assembly attribute turns off.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Text;
using StudentEldeniaToDotNetConvert.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace StudentEldeniaToDotNetConvert.Tests
{
    /// <summary>A student DB made from 009's student.sql, and Shift_JIS CSV files beside it.</summary>
    static class Db
    {
        /// <summary>
        /// Set by New; null before it, so Csv then fails in Path.Combine.
        /// </summary>
        public static string Folder;

        public static void New()
        {
            // A new GUID folder per call, so each test starts with an empty database.
            Folder = Path.Combine(Path.GetTempPath(), "student-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Folder);
            ClsStaticDB.StaticDB = Path.Combine(Folder, "DbStudent.db");
            Exec(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "student.sql")));
        }

        public static void Exec(string sql)
        {
            using (var conn = new SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) cmd.ExecuteNonQuery();
            }
        }

        public static object Scalar(string sql)
        {
            using (var conn = new SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                conn.Open();
                using (var cmd = new SQLiteCommand(sql, conn)) return cmd.ExecuteScalar();
            }
        }

        /// <summary>Writes a CSV with a header row; each row is a comma-separated line, or
        /// "n:i=v;j=w" for n fields that are blank but for the ones given.</summary>
        public static string Csv(string name, params string[] rows)
        {
            // A row counts as shorthand only when it starts with a digit and holds a colon; plain
            // rows such as "1,本町,0" pass through unchanged.
            var lines = rows.Select(r => r.Contains(":") && char.IsDigit(r[0]) ? Fields(r) : r).ToList();
            // The header is counted from the first row's fields, e.g. a 47-field row gives h0 to
            // h46.
            lines.Insert(0, string.Join(",", Enumerable.Range(0, lines[0].Split(',').Length).Select(i => "h" + i)));
            string path = Path.Combine(Folder, name);
            File.WriteAllText(path, string.Join("\r\n", lines) + "\r\n", Encoding.GetEncoding(932));
            return path;
        }

        private static string Fields(string spec)
        {
            string[] parts = spec.Split(new[] { ':' }, 2);
            // n empty strings filled at the given indexes, e.g. "3:1=x" gives ",x,".
            var fields = new string[int.Parse(parts[0])].Select(_ => "").ToArray();
            foreach (string kv in parts[1].Split(';'))
            {
                string[] p = kv.Split('=');
                // An index outside 0 to n-1 throws, and a value holding '=' keeps only its part
                // before it.
                fields[int.Parse(p[0])] = p[1];
            }
            return string.Join(",", fields);
        }
    }
}
