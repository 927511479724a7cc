global using Converter; // ClsFormCommon and the date extensions are 001_Converter's

using System;
using System.Data;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Forms;
using PrjDoc.Common;
using PrjDoc.DB;
using PrjDoc.DBIni;

namespace PrjDoc
{
    static class Program
    {
        /// <summary>
        /// Loads the settings, opens or makes the database and runs the main menu.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // On the first start the settings shipped beside the program become this computer's.
            string shipped = Path.Combine(Application.StartupPath, Path.GetFileName(AppConfig.ConfigPath));
            if (!File.Exists(AppConfig.ConfigPath) && File.Exists(shipped))
            {
                if (!Directory.Exists(AppConfig.AppDataPath))
                {
                    Directory.CreateDirectory(AppConfig.AppDataPath);
                    ClsCommon.SetAccessControl(AppConfig.AppDataPath);
                }
                File.Copy(shipped, AppConfig.ConfigPath);
            }

            ClsXmlSettings settings = ClsXmlReadWrite.ReadFromXml();
            bool blnPicked = settings.GetDBFileName() == null;
            if (blnPicked)
            {
                // No database yet: the user picks one, or names a new one.
                var ofd = new OpenFileDialog
                {
                    Filter = "データベースファイル(*.db)|*.db|すべてのファイル(*.*)|*.*",
                    Title = "文書管理のデータベースを指定してください。",
                    CheckFileExists = false,
                };
                if (ofd.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                settings.xmlDBPath = Path.GetDirectoryName(ofd.FileName);
                settings.xmlDBName = Path.GetFileName(ofd.FileName);
            }

            // The settings join folder and file with '\'; they are turned into this system's separator.
            StaticDB.DBFolderPath = settings.GetDBFolderName()?.Replace('\\', Path.DirectorySeparatorChar);
            StaticDB.DBPathName = settings.GetDBFileName()?.Replace('\\', Path.DirectorySeparatorChar);
            StaticDB.KihonDBFolderPath = settings.GetKihonDBFolderName()?.Replace('\\', Path.DirectorySeparatorChar);
            StaticDB.KihonDBPathName = settings.GetKihonDBFileName()?.Replace('\\', Path.DirectorySeparatorChar);

            if (!File.Exists(StaticDB.DBPathName))
            {
                Directory.CreateDirectory(StaticDB.DBFolderPath);
                // Run on the thread pool: waiting here on a task that returns to this thread's forms
                // context (there is one once a dialog has been shown) would never end.
                Task.Run(() => ClsDB.CreateNewDBAsync(StaticDB.DBPathName)).GetAwaiter().GetResult();
            }
            if (!ClsDB.DB_Check())
            {
                MessageBox.Show(StaticDB.DBPathName + "\n\nは文書管理のデータベースではありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The choice is saved only once it passes the check, so that the next start asks again.
            if (blnPicked)
            {
                ClsXmlReadWrite.WriteToXml(settings);
            }

            // 学校名と登録代号 come from the school's basic settings (table kihon), where there are any.
            if (File.Exists(StaticDB.KihonDBPathName))
            {
                DataTable kihon = ClsDB.ExecuteQuery("SELECT schoolname, schoolno FROM kihon", StaticDB.KihonDBPathName);
                if (kihon.Rows.Count > 0)
                {
                    AppConfig.SchoolName = kihon.Rows[0]["schoolname"].ToString();
                    AppConfig.schoolno = kihon.Rows[0]["schoolno"].ToString();
                }
            }

            Application.Run(new FormMenu());
        }
    }
}
