using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using jp.co.systembase.report;
using jp.co.systembase.report.renderer.gdi;
using PrjStaff2.Ini;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PrjStaff2.Tests
{
    /// <summary>
    /// The shipped settings file and kihon.sql in a new folder, started as the program starts.
    /// </summary>
    internal static class TestDB
    {
        /// <summary>The repository, from the test's output folder.</summary>
        public static readonly string Repo = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));

        public static string Create()
        {
            System.Globalization.CultureInfo.DefaultThreadCurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("ja-JP");
            string dir = Path.Combine(Path.GetTempPath(), "PrjStaff2Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.Copy(Path.Combine(Repo, "008_PrjStaff2", "Sp.config"), Path.Combine(dir, "Sp.config"));
            File.Copy(Path.Combine(Repo, "005_KihonSettings", "kihon.sql"), Path.Combine(dir, "kihon.sql"));
            Assert.True(FormMain.DB_Ini(Path.Combine(dir, "Sp.config")));
            return dir;
        }

        /// <summary>
        /// Staff of several jobs, with their masters.
        /// </summary>
        public static void Seed()
        {
            Create();
            Execute("INSERT INTO Syoku (ID, SyokuMei) VALUES (1, '校長'), (2, '教諭');"
                + "INSERT INTO Kyouka (ID, Kyouka) VALUES (1, '国語'), (2, '数学');"
                + "INSERT INTO Zokugara (ID, Zokugara) VALUES (1, '長男'), (2, '長女');"
                + "INSERT INTO SyokuinDaityou (SyokuinID, SyokuID, SyokuMei, SyokuinName, SyokuinKana, Birthday, Saiyouday, Genkouday, KyoukaID, Kyouka, Address, KinmuCheck, TokureiCheck) VALUES"
                + " ('900001', 1, '校長', '山田 一郎', 'やまだ いちろう', '1965-05-10', '1988-04-01', '2020-04-01', NULL, NULL, '県庁前1', 1, 0),"
                + " ('900002', 2, '教諭', '田中 花子', 'たなか はなこ', '1985-07-20', '2008-04-01', '2015-04-01', 1, '国語', '駅前2', 1, 0),"
                + " ('900003', 2, '教諭', '佐藤 次郎', 'さとう じろう', '1990-01-15', '2012-04-01', '2019-04-01', 2, '数学', '港町3', 0, 0);");
        }

        public static void Execute(string sql, string dbPathName = null)
        {
            using (var cn = new SQLiteConnection("Data Source=" + (dbPathName ?? StaticDB.DBPathName)))
            using (var cmd = new SQLiteCommand(sql, cn))
            {
                cn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        public static DataTable Query(string sql, string dbPathName = null)
        {
            var table = new DataTable();
            using (var cn = new SQLiteConnection("Data Source=" + (dbPathName ?? StaticDB.DBPathName)))
            using (var da = new SQLiteDataAdapter(sql, cn))
            {
                da.Fill(table);
            }
            return table;
        }

        public static object Scalar(string sql) => Query(sql).Rows[0][0];

        /// <summary>
        /// Runs the action and answers every modal form that it opens: a message box is answered
        /// with the next of <paramref name="answers"/> (OK, or else Yes, when none is left),
        /// a print preview is recorded, and any other form is handed to <paramref name="onForm"/>
        /// and closed afterwards. An exception that a screen throws is recorded as a message too.
        /// </summary>
        public static (List<string> messages, List<ReportPages> previews) Drive(Action action, Action<Form> onForm = null, params DialogResult[] answers)
        {
            // As in the program: awaits and FormMain.context post back to the screens' thread.
            if (!(SynchronizationContext.Current is WindowsFormsSynchronizationContext))
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            }
            FormMain.context = SynchronizationContext.Current;
            var messages = new List<string>();
            var previews = new List<ReportPages>();
            var queue = new Queue<DialogResult>(answers);
            var handled = new HashSet<Form>();
            using (var timer = new System.Windows.Forms.Timer { Interval = 150 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !handled.Contains(f)).ToList())
                    {
                        handled.Add(form);
                        // Handled after the tick returns, so that a dialog it opens gets ticks too.
                        form.BeginInvoke(new Action(() =>
                        {
                            if (form is FmPrintPreview preview)
                            {
                                previews.Add(preview.Printer.Pages);
                            }
                            else if (form.GetType().Name.Contains("MessageBox"))
                            {
                                messages.Add(form.Text + " " + string.Join(" ", form.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic)
                                    .Where(fi => fi.FieldType == typeof(string)).Select(fi => fi.GetValue(form))));
                                var buttons = form.Controls.OfType<Button>().ToList();
                                DialogResult want = queue.Count > 0 ? queue.Dequeue() : DialogResult.OK;
                                // Mono's message box buttons are told apart by their text.
                                Button button = buttons.FirstOrDefault(b => b.Text.Replace("&", "") == want.ToString()) ?? buttons.FirstOrDefault(b => b.Text == "OK") ?? buttons.FirstOrDefault(b => b.Text.Replace("&", "") == "Yes");
                                if (button != null) { button.PerformClick(); return; }
                            }
                            else
                            {
                                onForm?.Invoke(form);
                            }
                            if (!form.IsDisposed && form.Visible)
                                form.Close();
                        }));
                    }
                };
                ThreadExceptionEventHandler onException = (s, e) => messages.Add("EXCEPTION " + e.Exception);
                Application.ThreadException += onException;
                timer.Start();
                try
                {
                    action();
                }
                finally
                {
                    timer.Stop();
                    Application.ThreadException -= onException;
                }
            }
            return (messages, previews);
        }

        /// <summary>
        /// Shows the form, runs the action on it, and closes it, answering what it asks.
        /// </summary>
        public static (List<string> messages, List<ReportPages> previews) OnForm<T>(T form, Action<T> action, Action<Form> onForm = null, params DialogResult[] answers) where T : Form
        {
            (List<string>, List<ReportPages>) result = (null, null);
            using (form)
            {
                result = Drive(() => { form.Show(); Application.DoEvents(); action(form); form.Close(); }, onForm, answers);
            }
            return result;
        }

        public static void Click(Form form, string buttonName)
        {
            ((Button)form.Controls.Find(buttonName, true)[0]).PerformClick();
        }

        private static readonly MethodInfo wndProc = typeof(Control).GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic);

        /// <summary>Types the text key by key (WM_CHAR) into the control.</summary>
        public static void Type(Control control, string text)
        {
            foreach (char c in text) wndProc.Invoke(control, new object[] { Message.Create(control.Handle, 0x0102, (IntPtr)c, IntPtr.Zero) });
        }

        /// <summary>Presses a key (WM_KEYDOWN) on the control, as the message loop hands it on.</summary>
        public static void Press(Control control, Keys key)
        {
            Message m = Message.Create(control.Handle, 0x0100, (IntPtr)key, IntPtr.Zero);
            if (!control.PreProcessMessage(ref m)) wndProc.Invoke(control, new object[] { m });
        }

        /// <summary>Clicks the left button at a point of the control.</summary>
        public static void MouseClick(Control control, System.Drawing.Point p)
        {
            foreach (int msg in new[] { 0x0201, 0x0202 })
                wndProc.Invoke(control, new object[] { Message.Create(control.Handle, msg, (IntPtr)(msg == 0x0201 ? 1 : 0), (IntPtr)((p.Y << 16) | p.X)) });
        }

        /// <summary>Presses and releases the left button on the form's button, as the pointer does (the focus leaves the grid first).</summary>
        public static void MouseClick(Form form, string buttonName)
        {
            var button = Control<Button>(form, buttonName);
            MouseClick(button, new System.Drawing.Point(button.Width / 2, button.Height / 2));
        }

        /// <summary>Clicks the left button inside a cell of the grid (column -1: the row header).</summary>
        public static void ClickCell(DataGridView grid, int column, int row)
        {
            MouseClick(grid, grid.GetCellDisplayRectangle(column, row, false).Location + new System.Drawing.Size(5, 5));
        }

        public static T Control<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true)[0];

        public static T Field<T>(object obj, string name)
        {
            return (T)obj.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(obj);
        }

        /// <summary>
        /// The print classes read report\*.rrpt beside the running program; under the test host
        /// that is the host's folder, which gets a copy of the shipped layouts.
        /// </summary>
        public static void Reports()
        {
            string folder = Path.Combine(Application.StartupPath, "report");
            Directory.CreateDirectory(folder);
            foreach (string file in Directory.GetFiles(Path.Combine(Repo, "008_PrjStaff2", "report"), "*.rrpt"))
            {
                File.Copy(file, Path.Combine(folder, Path.GetFileName(file)), true);
            }
        }

        /// <summary>
        /// The values of one field on every page of a preview.
        /// </summary>
        public static List<string> Values(ReportPages pages, string field)
        {
            return pages.SelectMany(p => p.Rows).Select(r => Printer.Format(pages.GetValue(r, field))).ToList();
        }
    }
}
