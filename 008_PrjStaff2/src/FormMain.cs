/*
 * Runs the main menu. On load it reads the settings file, resolves both database paths from that
 * file's folder, creates either database if it is missing, and checks the staff database before
 * showing the school name. Each menu button hides the menu, opens one screen modally and brings
 * the menu back when that screen closes. On close, if the database file exists and automatic
 * backup is enabled in the saved backup settings, the database is copied to a file named with
 * today's date.
 */
using System;
using System.ComponentModel;
using System.Data.SQLite;
using System.IO;
using System.Reflection;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;
using PrjStaff2.BackupRestore;
using PrjStaff2.DB;
using PrjStaff2.Ini;

namespace PrjStaff2
{
    /// <summary>
    /// メインメニュー
    /// </summary>
    public partial class FormMain : Form
    {
        /// <summary>
        /// 画面スレッドの同期コンテキスト（FormTuukinPrintがPostする）
        /// </summary>
        public static SynchronizationContext context;

        public FormMain()
        {
            InitializeComponent();
            // This is read after InitializeComponent because creating the first controls installs
            // the Windows Forms synchronization context on this thread. Each new FormMain
            // overwrites the static value.
            context = SynchronizationContext.Current;
        }

        private void FormMain_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            // On failure the form closes at once, but FormClosing still runs, so that handler has
            // to cope with a database path that was never set.
            if (!DB_Ini())
            {
                Close();
                return;
            }
            lbl_SchoolName.Text = ClsGlobalVar._schoolName;
        }

        /// <summary>
        /// 設定ファイルを読み、DBを確認する（無ければ作成する）
        /// </summary>
        public static bool DB_Ini()
        {
            return DB_Ini(ClsIni.ConfigPath);
        }

        /// <summary>
        /// 設定ファイルのフォルダを基準にDBのパスを決める（kihon.sqlとXMLの設定もそのフォルダ）
        /// </summary>
        public static bool DB_Ini(string configPath)
        {
            Converter.Ini.ClsIniSettings settings = new ClsIni(configPath).IniLoad();
            if (settings == null || !settings.flg)
            {
                MessageBox.Show("設定ファイルが読み込めません。\n" + configPath, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // A settings file in C:\App with xmlDBPath "data" and xmlDBName "staff.db" gives
            // C:\App\data\staff.db. A null path part becomes "", and a rooted path part makes
            // Path.Combine drop the folder before it.
            ClsIni.AppDataPath = Path.GetDirectoryName(Path.GetFullPath(configPath));
            StaticDB.DBPathName = Path.Combine(ClsIni.AppDataPath, settings.xmlDBPath ?? "", settings.xmlDBName);
            StaticDB.KihonDBPathName = Path.Combine(ClsIni.AppDataPath, settings.xmlKihonDBPath ?? "", settings.xmlKihonDBName);

            if (!File.Exists(StaticDB.DBPathName))
            {
                Make_DB(StaticDB.DBPathName);
            }
            if (!File.Exists(StaticDB.KihonDBPathName))
            {
                Make_KihonDB(StaticDB.KihonDBPathName);
            }

            // The fields are checked and the base data is loaded only after DB_Check passes. A
            // file created just above goes through the same checks.
            ClsDB.DBTablesCheck(StaticDB.DBPathName);
            if (!ClsDB.DB_Check())
            {
                MessageBox.Show("データベースが正しくありません。\n" + StaticDB.DBPathName, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            ClsDB.DBFieldsCheck();

            new PrjStudent.ClsKihonDB().GetDBKihonData();
            return true;
        }

        /// <summary>
        /// 職員DBを001_ConverterのMake_DBで作成する
        /// </summary>
        private static void Make_DB(string fileName)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            using (Form_Converter converter = new Form_Converter())
            {
                // The worker is never started, so the method runs synchronously here.
                // BackgroundWorker.ReportProgress throws when WorkerReportsProgress is false. The
                // method is looked up by name, so renaming it makes GetMethod return null.
                BackgroundWorker worker = new BackgroundWorker() { WorkerReportsProgress = true };
                typeof(Form_Converter).GetMethod("Make_DB", BindingFlags.Instance | BindingFlags.NonPublic)
                    .Invoke(converter, new object[] { worker, fileName });
            }
        }

        /// <summary>
        /// 基本情報DBを005_KihonSettingsのkihon.sqlで作成する
        /// </summary>
        private static void Make_KihonDB(string fileName)
        {
            string sql = Path.Combine(ClsIni.AppDataPath, "kihon.sql");
            // Without kihon.sql this returns without creating the file, and DB_Ini carries on.
            if (!File.Exists(sql)) return;
            // SQLite creates a missing database file on open but not its folder.
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            using (SQLiteConnection cn = new SQLiteConnection(ClsDB.GetConnectionString(fileName)))
            {
                cn.Open();
                // The whole script runs as one command; System.Data.SQLite executes each statement
                // in it in turn.
                using (SQLiteCommand cmd = new SQLiteCommand(File.ReadAllText(sql), cn))
                {
                    cmd.ExecuteNonQuery();
                }
            }
        }

        private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // This skips the backup when startup failed before any database path was set or the
            // file was created.
            if (StaticDB.DBPathName == null || !File.Exists(StaticDB.DBPathName)) return;
            // 自動バックアップ
            using (Forms.FormBackupRestore f = new Forms.FormBackupRestore())
            {
                // The backup form is created only to load its saved settings and is never shown.
                f.LoadXml();
                if (f.AutoBackupFlag)
                {
                    Directory.CreateDirectory(f.FolderName);
                    // For staff.db the backup is staff_<today>.bak in the configured folder, so a
                    // second close on the same day writes to the same name.
                    ClsBackupRestore.BackUp(StaticDB.DBPathName, Path.Combine(f.FolderName, $"{Path.GetFileNameWithoutExtension(StaticDB.DBPathName)}_{DateTime.Today.ToSQLiteDateString()}.bak"));
                }
            }
        }

        private void FormMain_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set on the form, so F10 arrives here even while a button has focus.
            if (e.KeyCode == Keys.F10)
            {
                Cmd_Close_Click(null, null);
            }
        }

        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter without Ctrl or Alt acts as Tab: Enter moves focus forward and Shift+Enter
            // moves it backward. Returning true stops the base handling of the key.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// 画面を開く（メニューは隠す）
        /// </summary>
        private void Form_Show(Form f)
        {
            // ShowDialog blocks until the screen closes, so Show and Dispose run only after that.
            // The label is then set again from the shared school name.
            Hide();
            _ = f.ShowDialog();
            Show();
            f.Dispose();
            lbl_SchoolName.Text = ClsGlobalVar._schoolName;
        }

        private void Cmd_Syokuin_Click(object sender, EventArgs e) => Form_Show(new SyokuinDaityou.FormSyokuinDaityou());

        private void Cmd_Huyou_Click(object sender, EventArgs e) => Form_Show(new Huyou.FormHuyou());

        private void Cmd_Jidouteate_Click(object sender, EventArgs e) => Form_Show(new Jidouteate.FormJidouteate());

        private void Cmd_Tuukin_Click(object sender, EventArgs e) => Form_Show(new Tuukin.FormTuukin());

        private void Cmd_KinmuInput_Click(object sender, EventArgs e) => Form_Show(new KinmuJyoukyou.FormKinmuInput());

        private void Cmd_Kinmu_Click(object sender, EventArgs e) => Form_Show(new KinmuJyoukyou.frmKinmuJyouKyouSeikyuu());

        private void Cmd_Kurikoshi_Click(object sender, EventArgs e) => Form_Show(new NenjiKurikoshi.FormKurikoshi());

        private void Cmd_TenkinTaisyoku_Click(object sender, EventArgs e) => Form_Show(new TenkinTaisyoku.FormTenkinTaisyoku());

        private void Cmd_PrintMenu_Click(object sender, EventArgs e) => Form_Show(new Print.FormPrintMenu());

        private void Cmd_Master_Click(object sender, EventArgs e) => Form_Show(new DataMaster.FormMasterMenu());

        private void Cmd_Backup_Click(object sender, EventArgs e) => Form_Show(new Forms.FormBackupRestore());

        private void Cmd_Restore_Click(object sender, EventArgs e) => Form_Show(new FormRestore());

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
