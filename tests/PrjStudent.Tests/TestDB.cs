using System;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using jp.co.systembase.report;
using jp.co.systembase.report.renderer.gdi;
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
        // The X server, as a window manager or a mouse click sees the program's windows.
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern IntPtr XOpenDisplay(string name);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern IntPtr XDefaultRootWindow(IntPtr display);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern bool XTranslateCoordinates(IntPtr display, IntPtr from, IntPtr to, int x, int y, out int toX, out int toY, out IntPtr child);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern IntPtr XInternAtom(IntPtr display, string name, bool onlyIfExists);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern int XChangeProperty(IntPtr display, IntPtr window, IntPtr property, IntPtr type, int format, int mode, IntPtr[] data, int count);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern int XDeleteProperty(IntPtr display, IntPtr window, IntPtr property);
        [System.Runtime.InteropServices.DllImport("libX11")]
        public static extern int XFlush(IntPtr display);

        public static string Create()
        {
            System.Globalization.CultureInfo.DefaultThreadCurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("ja-JP");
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
        /// Runs the action as a user would answer the screens it opens: each new modal form is
        /// handed once to <paramref name="onForm"/> (which may click through it), and closed
        /// afterwards if it is still open. Returns the titles of the message boxes shown and the
        /// pages of every print preview.
        /// </summary>
        public static (List<string> messages, List<ReportPages> previews) Drive(Action action, Action<Form> onForm = null)
        {
            var messages = new List<string>();
            var previews = new List<ReportPages>();
            var handled = new HashSet<Form>();
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    List<Form> open = Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList();
                    // A handled dialog still open on top (its close came while it was loading,
                    // or a check on leaving a field held it) is left again.
                    if (open.Count > 0 && handled.Contains(open[open.Count - 1]))
                    {
                        Form top = open[open.Count - 1];
                        top.BeginInvoke(new Action(() => Leave(top)));
                    }
                    foreach (Form form in open.Where(f => !handled.Contains(f)))
                    {
                        handled.Add(form);
                        // Handled after the tick returns, so that a dialog it opens gets ticks too.
                        form.BeginInvoke(new Action(() =>
                        {
                            if (form is FmPrintPreview preview)
                                previews.Add(preview.Printer.Pages);
                            else if (form.GetType().Name.Contains("MessageBox"))
                                messages.Add(form.Text);
                            else
                                onForm?.Invoke(form);
                            if (!form.IsDisposed && form.Visible)
                                Leave(form);
                        }));
                    }
                };
                timer.Start();
                action();
                timer.Stop();
            }
            return (messages, previews);
        }

        /// <summary>
        /// Leaves a screen as a user does: its 戻る button where it has one, else closing it.
        /// </summary>
        static void Leave(Form form)
        {
            Button back = form.Controls.Find("btnEnd", true).OfType<Button>().FirstOrDefault();
            if (back != null && back.Enabled)
                back.PerformClick();
            else
                form.Close();
        }

        public static void Click(Form form, string buttonName)
        {
            ((Button)form.Controls.Find(buttonName, true)[0]).PerformClick();
        }

        /// <summary>
        /// The values of one field on every page of a preview.
        /// </summary>
        public static List<string> Values(ReportPages pages, string field)
        {
            return pages.SelectMany(p => p.Rows).Select(r => Printer.Format(pages.GetValue(r, field))).ToList();
        }

        /// <summary>
        /// The print classes read report\*.rrpt beside the running program; under the test host
        /// that is the host's folder, which gets a copy of the shipped layouts (as 008's tests do).
        /// </summary>
        public static void Reports()
        {
            string folder = Path.Combine(Application.StartupPath, "report");
            Directory.CreateDirectory(folder);
            foreach (string file in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "report"), "*.rrpt"))
            {
                File.Copy(file, Path.Combine(folder, Path.GetFileName(file)), true);
            }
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
