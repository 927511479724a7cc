using System;
using System.Reflection;
using System.Windows.Forms;

// The tests change the working folder and open forms, so they run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace TalvaTia.Tests
{
    /// <summary>Reaches a form's designer controls and handlers, and answers its message boxes.</summary>
    static class Ui
    {
        const BindingFlags All = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        public static T Get<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, All).GetValue(form);
        }

        public static void Click(object form, string handler)
        {
            form.GetType().GetMethod(handler, All).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        /// <summary>Shows the form without blocking, so its Load runs and its controls become visible.</summary>
        public static T Shown<T>(T form) where T : Form
        {
            form.Show();
            Application.DoEvents();
            return form;
        }

        /// <summary>Answers the next modal box that opens with the given button.</summary>
        public static void Answer(DialogResult result)
        {
            Timer t = new Timer { Interval = 50 };
            t.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f.Modal)
                    {
                        t.Stop();
                        t.Dispose();
                        f.DialogResult = result;
                        return;
                    }
                }
            };
            t.Start();
        }
    }
}
