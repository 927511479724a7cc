/*
 * Starts the Windows Forms app on an STA thread with visual styles and TextRenderer-based text
 * drawing, and runs FormMain until that window closes.
 */
using System;
using System.Windows.Forms;

namespace PrjStaff2
{
    static class Program
    {
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
