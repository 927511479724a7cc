using System;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert
{
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            // 009's date functions read today's date in the Japanese short form (yyyy/MM/dd), as on a Japanese Windows.
            CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture = new CultureInfo("ja-JP");
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
