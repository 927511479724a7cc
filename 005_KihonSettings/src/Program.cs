using System;
using System.IO;
using System.Windows.Forms;
using Converter.Ini;

namespace KihonSettings
{
    internal static class Program
    {
        /// <summary>
        /// Loads Sp.config beside the exe, as 001_Converter does, and opens the basic-data form.
        /// </summary>
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            ClsIniSettings appSettings = new ClsIni(Path.Combine(Application.StartupPath, "Sp.config")).IniLoad();
            if (appSettings == null)
            {
                MessageBox.Show("Sp.config が見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            Application.Run(new FormKihon(appSettings));
        }
    }
}
