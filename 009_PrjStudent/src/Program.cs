using System;
using System.Data.SQLite;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using PrjStudent.Ini;

namespace PrjStudent
{
    internal static class Program
    {
        /// <summary>
        /// Sp.config（exe と同じフォルダ）から DB の場所を読み、無い DB は同梱のスキーマで作り、
        /// 学校の基本情報を読んでメインメニューを開く。
        /// </summary>
        [STAThread]
        private static void Main()
        {
            // The screens read and write dates in the Japanese short form (yyyy/MM/dd), as on a Japanese Windows.
            CultureInfo.DefaultThreadCurrentCulture = Thread.CurrentThread.CurrentCulture = new CultureInfo("ja-JP");
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            ClsIniSettings appSettings = IniLoad(Path.Combine(Application.StartupPath, "Sp.config"));
            if (appSettings == null)
            {
                MessageBox.Show("Sp.config が読めません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The settings join folder and file with '\', which native SQLite on Linux takes as part of the
            // file name (and the file copies of the backups then miss it); this system's separator is put in.
            StaticDB.DBPathName = appSettings.GetDataSource()?.Replace('\\', Path.DirectorySeparatorChar);
            StaticDB.KihonDBPathName = appSettings.GetKihonDataSource()?.Replace('\\', Path.DirectorySeparatorChar);
            StaticDB.DBSotugyouPathName = appSettings.GetSotugyouDataSource()?.Replace('\\', Path.DirectorySeparatorChar);

            CreateDB(StaticDB.DBPathName, "student.sql");
            CreateDB(StaticDB.KihonDBPathName, "kihon.sql");

            ClsKihonDB kihonDB = new ClsKihonDB();
            kihonDB.GetDBKihonData();
            kihonDB.GetDBSeitKihonData();

            Application.Run(new Main.FormMain(appSettings));
        }

        public static ClsIniSettings IniLoad(string fileName)
        {
            if (!File.Exists(fileName))
            {
                return null;
            }
            using (FileStream fileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read))
            {
                return (ClsIniSettings)new XmlSerializer(typeof(ClsIniSettings)).Deserialize(fileStream);
            }
        }

        /// <summary>
        /// DB ファイルが無ければ作り、スキーマ（exe と同じフォルダの .sql）を流す
        /// </summary>
        public static void CreateDB(string dbPathName, string schemaFileName)
        {
            if (string.IsNullOrEmpty(dbPathName) || File.Exists(dbPathName))
            {
                return;
            }
            string dir = Path.GetDirectoryName(dbPathName);
            if (!string.IsNullOrEmpty(dir))
            {
                Directory.CreateDirectory(dir);
            }
            using (SQLiteConnection cn = new SQLiteConnection("Data Source=" + dbPathName))
            using (SQLiteCommand cmd = new SQLiteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, schemaFileName)), cn))
            {
                cn.Open();
                cmd.ExecuteNonQuery();
            }
        }
    }
}
