/*
 * Writes an error message, stamped with the time and the sender, to a file in a Log folder beside
 * the executable and returns the file's path; on any failure it shows a message box and returns
 * "".
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert.Lib
{
    /// <summary>
    /// エラーログ出力
    /// </summary>
    public static class ClsLog
    {
        /// <summary>
        /// msg を exe フォルダの Log\ErrorLog日時.txt に書き、そのパスを返す。書けなければ "" を返す。
        /// </summary>
        public static string WriteTraceLog(string msg, object sender = null)
        {
            try
            {
                string folder = Path.Combine(Application.StartupPath, "Log");
                Directory.CreateDirectory(folder);
                // File names go down to the second, so calls made within the same second append to
                // one file.
                string path = Path.Combine(folder, "ErrorLog" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".txt");
                File.AppendAllText(path, DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + " " + sender + Environment.NewLine + msg + Environment.NewLine, Encoding.UTF8);
                return path;
            }
            catch (Exception ex)
            {
                // Errors are shown rather than thrown; callers can see a failure only as the ""
                // result.
                MessageBox.Show("ログ出力に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return "";
            }
        }
    }
}
