using System;
using System.Collections.Concurrent;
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

        static readonly BlockingCollection<Action> Work = new BlockingCollection<Action>();

        /// <summary>Exceptions that reached the message loop (from async void handlers).</summary>
        public static readonly List<Exception> Errors = new List<Exception>();

        /// <summary>
        /// One UI thread serves all tests: Mono ties the Windows Forms synchronization context to
        /// the thread that made it first.
        /// </summary>
        static Ui()
        {
            var thread = new Thread(() =>
            {
                Application.ThreadException += (s, e) => Errors.Add(e.Exception);
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                var timer = new System.Windows.Forms.Timer { Interval = 50 };
                timer.Tick += (s, e) => AnswerDialogs();
                timer.Start();
                foreach (Action action in Work.GetConsumingEnumerable()) action();
            }) { IsBackground = true };
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
        }

        /// <summary>Runs body on the UI thread.</summary>
        public static void Run(Action body)
        {
            Exception error = null;
            using (var done = new ManualResetEventSlim())
            {
                Work.Add(() =>
                {
                    try { body(); } catch (Exception ex) { error = ex; } finally { done.Set(); }
                });
                done.Wait();
            }
            error = error ?? Errors.FirstOrDefault();
            Errors.Clear();
            if (error != null) throw new Exception(error.Message, error);
        }

        /// <summary>Pumps messages until done() holds (fails after 20 s).</summary>
        public static void WaitFor(Func<bool> done, Func<string> state = null)
        {
            DateTime end = DateTime.Now.AddSeconds(20);
            while (!done())
            {
                Assert.True(DateTime.Now < end, "timed out " + state?.Invoke() + " " + Errors.FirstOrDefault());
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        public static void Pump(int ms = 300)
        {
            DateTime end = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < end) { Application.DoEvents(); Thread.Sleep(10); }
        }

        /// <summary>The dialogs answered since the last Answer began (message text | caption).</summary>
        public static readonly List<string> Seen = new List<string>();
        public static readonly List<Form> Answered = new List<Form>();
        static DialogResult NextAnswer = DialogResult.OK;

        /// <summary>A dialog for which this returns true is left to it, before the default answer.</summary>
        public static Func<Form, bool> Handle;
        static string NextFileName;

        /// <summary>
        /// Answers every modal dialog of the UI thread: a file dialog is given NextFileName and its
        /// Save/Open button pressed, any other is closed with NextAnswer.
        /// </summary>
        static void AnswerDialogs()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!f.Modal || !f.Visible || Answered.Contains(f)) continue;
                Answered.Add(f);
                Seen.Add(TextOf(f));
                if (Handle != null && Handle(f)) continue;
                var name = All(f).OfType<ComboBox>().FirstOrDefault(c => NextFileName != null && c.DropDownStyle == ComboBoxStyle.DropDown && c.Text.Contains("."));
                if (name != null)
                {
                    name.Text = NextFileName;
                    All(f).OfType<Button>().First(b => b.Text == "Save" || b.Text == "Open").PerformClick();
                }
                else
                {
                    f.DialogResult = NextAnswer;
                }
            }
        }

        /// <summary>
        /// Runs action until a dialog whose text holds until has been answered (with answer, or
        /// given fileName); returns the texts of the dialogs seen.
        /// </summary>
        public static List<string> Answer(Action action, string until, DialogResult answer = DialogResult.OK, string fileName = null, Func<Form, bool> handle = null)
        {
            Seen.Clear();
            NextAnswer = answer;
            NextFileName = fileName;
            Handle = handle;
            try
            {
                action();
                WaitFor(() => Seen.Any(t => t.Contains(until)), () => string.Join(" / ", Seen));
            }
            finally
            {
                NextAnswer = DialogResult.OK;
                NextFileName = null;
                Handle = null;
            }
            return Seen.ToList();
        }

        /// <summary>A key pressed in control, handed on as the message loop does: PreProcessMessage, then the window procedure.</summary>
        public static void Key(Control control, Keys key)
        {
            Message m = Message.Create(control.Handle, 0x100, (IntPtr)key, IntPtr.Zero);
            if (!control.PreProcessMessage(ref m)) Call(control, "WndProc", m);
        }

        /// <summary>Types text into the current cell of grid through its editing control, then presses key.</summary>
        public static void Type(DataGridView grid, string text, Keys key = Keys.Tab)
        {
            grid.BeginEdit(true);
            grid.EditingControl.Text = text;
            Key(grid.EditingControl, key);
            Pump(100);
        }

        public static IEnumerable<Control> All(Control control) =>
            control.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));

        /// <summary>The message of a message box, else the caption of a form.</summary>
        static string TextOf(Form f)
        {
            FieldInfo field = f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            return (field?.GetValue(f) as string ?? "") + "|" + f.Text;
        }

        const BindingFlags Members = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        /// <summary>A field of form or of one of its base classes.</summary>
        public static T Get<T>(object form, string name)
        {
            for (Type type = form.GetType(); ; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, Members);
                if (field != null) return (T)field.GetValue(form);
            }
        }

        /// <summary>Calls a method of form or of one of its base classes.</summary>
        public static object Call(object form, string name, params object[] args)
        {
            for (Type type = form.GetType(); ; type = type.BaseType)
            {
                MethodInfo method = type.GetMethod(name, Members);
                if (method != null) return method.Invoke(form, args);
            }
        }
    }
}
