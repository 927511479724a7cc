using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using PrjDoc.DB;
using PrjDoc.DBIni;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PrjDoc.Tests
{
    /// <summary>
    /// Runs the forms as the program does: on a UI thread of their own, on a database that the
    /// program made, answering each message box that they open.
    /// </summary>
    static class Ui
    {
        /// <summary>A new database made by ClsDB.CreateNewDBAsync, set as the program's database.</summary>
        public static string NewDB()
        {
            string file = Path.Combine(Path.GetTempPath(), "prjdoc-" + Guid.NewGuid().ToString("N") + ".db");
            ClsDB.CreateNewDBAsync(file).Wait();
            StaticDB.DBPathName = file;
            return file;
        }

        public static void Sql(params string[] querys) => ClsDB.ExecuteNonQuery(querys);

        public static DataTable Query(string sql) => ClsDB.ExecuteQuery(sql);

        /// <summary>Runs body on an STA thread with the Windows Forms synchronization context.</summary>
        public static void Run(Action body)
        {
            Exception error = null;
            var thread = new Thread(() =>
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                try { body(); } catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null) throw new Exception(error.Message, error);
        }

        /// <summary>Pumps messages until done() holds (fails after 20 s).</summary>
        public static void WaitFor(Func<bool> done)
        {
            DateTime end = DateTime.Now.AddSeconds(20);
            while (!done())
            {
                Assert.True(DateTime.Now < end, "timed out");
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        public static void Pump(int ms = 300)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < end) { Application.DoEvents(); Thread.Sleep(10); }
        }

        /// <summary>
        /// Runs action, closing each message box or other dialog (beside the open forms) with answer,
        /// until one whose text holds until has been answered; returns the texts seen.
        /// </summary>
        public static List<string> Answer(Action action, string until, DialogResult answer = DialogResult.OK)
        {
            var seen = new List<string>();
            var known = Application.OpenForms.Cast<Form>().ToList();
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (known.Contains(f) || !f.Visible) continue;
                    seen.Add(TextOf(f));
                    known.Add(f);
                    f.DialogResult = answer;
                }
            };
            timer.Start();
            action();
            WaitFor(() => seen.Any(t => t.Contains(until)));
            timer.Dispose();
            return seen;
        }

        /// <summary>The message of a message box, else the caption of a form.</summary>
        static string TextOf(Form f)
        {
            FieldInfo field = f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            return (field?.GetValue(f) as string ?? "") + "|" + f.Text;
        }

        public static T Get<T>(object form, string name) =>
            (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);

        public static object Call(object form, string name, params object[] args) =>
            form.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(form, args);
    }
}
