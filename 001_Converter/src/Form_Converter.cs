/*
 * Migrates data from the older staff SQLite database into the newer one, and can also create an
 * empty database in the newer format. The click handlers check each chosen file with
 * ClsDB.DB_Check and store its path in StaticDB. Cmd_Convert_Click then starts BackgroundWorker1,
 * which runs Record_Copy for twenty tables (using Row_Copy, Get_ID and DB_Update) inside one
 * transaction on the new database, then prunes orphaned rows. The worker and the UI thread share
 * result, Count, Record_Count, dBName and ReportProgress_EndFlag. After a clean run the new
 * database is copied to the chosen folder.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Data.SQLite;
using System.Data;
using System.Linq;
using Converter.DB;
using Converter.Ini;
using System.IO;
using System.Threading;
using System.Text.RegularExpressions;

namespace Converter
{
    public partial class Form_Converter : Form
    {
        /// <summary>
        /// Folder of the running executable; Load reads Sp.config from here.
        /// </summary>
        private string AppPath = System.Windows.Forms.Application.StartupPath;
        /// <summary>
        /// Settings loaded from Sp.config in Load; when loading returns null, the target folder
        /// starts empty.
        /// </summary>
        private ClsIniSettings appSettings = null;
        /// <summary>
        /// Number of tables whose update succeeded in the current run. DoWork resets it to 0 and
        /// sends it as the progress-bar value, so with Maximum 20 and twenty tables it reaches 20
        /// only if every table succeeds.
        /// </summary>
        private int Count = 0;
        /// <summary>
        /// Row count of the old table most recently read by Record_Copy, shown in the UI's
        /// completion line. It counts every old row, including rows Row_Copy rejected.
        /// </summary>
        private int Record_Count = 0;
        /// <summary>
        /// Table whose completion the UI reports next. The worker writes it just before the counter
        /// report so ProgressChanged can name it.
        /// </summary>
        private DBName dBName;
        /// <summary>
        /// Overall success of the conversion. DoWork sets it true at the start and each DB_Update
        /// result is ANDed into it, so one failed table makes it false and the transaction is
        /// rolled back.
        /// </summary>
        private bool result = false;
        /// <summary>
        /// Runs the conversion. Its handlers are attached once in Load, and the same instance is
        /// reused for every run.
        /// </summary>
        BackgroundWorker BackgroundWorker1 = new BackgroundWorker();
        /// <summary>
        /// Runs database creation. Cmd_NewDB_Click replaces it with a new instance on each click,
        /// and FormClosing checks it so the form cannot close mid-creation.
        /// </summary>
        BackgroundWorker BackgroundWorker2 = new BackgroundWorker();
        /// <summary>
        /// Handshake between the worker and the UI thread: Record_Copy clears it, then spins until
        /// a ProgressChanged handler sets it back to true.
        /// </summary>
        private bool ReportProgress_EndFlag = false;

        public Form_Converter()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Lets the user pick the old database (.db or .bak) and accepts it only if ClsDB.DB_Check
        /// recognises it as the old version. The text box shows the path as picked, while StaticDB
        /// keeps the NetworkPathCovert form used for connections. A rejected file clears both, so
        /// Cmd_Convert_Click refuses to start until a valid file is chosen.
        /// </summary>
        private void Cmd_Open_A_Click(object sender, EventArgs e)
        {
            OpenFileDialog OFD = new OpenFileDialog()
            {
                FileName = "DbStaff.db",
                Filter = "SQLiteDB(*.db;*.bak)|*.db;*.bak",
                FilterIndex = 1,
                Title = "旧職員データベースを指定してください。",
                RestoreDirectory = true
            };
            if (OFD.ShowDialog() == DialogResult.OK)
            {
                if (ClsDB.DB_Check(DBVersion.旧DB,NetworkPathCovert(OFD.FileName)) == true)
                {
                    tb_Filename_Old.Text = OFD.FileName;
                    StaticDB.Old_DBPathName = NetworkPathCovert(OFD.FileName);
                }
                else
                {
                    tb_Filename_Old.Text = null;
                    StaticDB.Old_DBPathName = null;
                    MessageBox.Show("旧職員システムのデータベースとして有効ではありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Same flow as Cmd_Open_A_Click for the target database, but limited to .db files and
        /// checked against the new version.
        /// </summary>
        private void Cmd_Open_B_Click(object sender, EventArgs e)
        {
            OpenFileDialog OFD = new OpenFileDialog()
            {
                FileName = "DbStaff.db",
                Filter = "SQLiteDB(*.db)|*.db",
                FilterIndex = 1,
                Title = "職員データベースを指定してください。",
                RestoreDirectory = true
            };
            if (OFD.ShowDialog() == DialogResult.OK)
            {
                if (ClsDB.DB_Check(DBVersion.新DB,NetworkPathCovert(OFD.FileName)) == true)
                {
                    tb_Filename_New.Text = OFD.FileName;
                    StaticDB.DBPathName = NetworkPathCovert(OFD.FileName);
                }
                else
                {
                    tb_Filename_New.Text = null;
                    StaticDB.DBPathName = null;
                    MessageBox.Show("職員システムのデータベースとして有効ではありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Strips all leading backslashes and puts exactly four back. Two-backslash
        /// \\server\share\DbStaff.db and three-backslash \\\server\share\DbStaff.db both become
        /// \\\\server\share\DbStaff.db. A path not starting with a backslash, such as
        /// C:\data\DbStaff.db, is returned unchanged.
        /// </summary>
        static string NetworkPathCovert(string strVal)
        {
            if (Regex.IsMatch(strVal, @"^\\+"))//先頭にバックスラッシュがあるかどうかを調べる
            {
                string str = Regex.Replace(strVal, @"^\\+", "");//先頭のバックスラッシュをすべて削除する
                return @"\\\\" + str;
            }
            else
            {
                return strVal;
            }
        }

        /// <summary>
        /// Resets both StaticDB paths, then fills the screen from Sp.config when it loads: the
        /// target folder comes from xmlDBPath and the old database from GetDataSource. The new
        /// database defaults to Database\DbStaff.db under the executable folder. None of these
        /// defaults is checked with DB_Check here; Cmd_Convert_Click checks them again before a
        /// run.
        /// </summary>
        private void Form_Converter_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);    // 画面の立体化

            // Both paths start null, which Cmd_Convert_Click treats as not chosen.
            StaticDB.DBPathName = null;
            StaticDB.Old_DBPathName = null;

            ClsIni ini = new ClsIni(Path.Combine(AppPath, "Sp.config"));
            appSettings = ini.IniLoad();   // 初期化ファイル読込み

            if (appSettings != null)
            {
                tb_Folder.Text = appSettings.xmlDBPath;
                tb_Filename_Old.Text = appSettings.GetDataSource();
                // Stored without NetworkPathCovert; Cmd_Convert_Click converts it when checking
                // existence and validity.
                StaticDB.Old_DBPathName = tb_Filename_Old.Text;
            }
            else
            {
                tb_Folder.Text = null;
            }
            tb_Filename_New.Text = System.Windows.Forms.Application.StartupPath + @"\Database\DbStaff.db";
            StaticDB.DBPathName = tb_Filename_New.Text;

            // Attached once per form, so repeated conversions on the same worker run each handler
            // only once per event.
            BackgroundWorker1.DoWork += this.BackgroundWorker1_DoWork;
            BackgroundWorker1.ProgressChanged += this.BackgroundWorker1_ProgressChanged;
            BackgroundWorker1.RunWorkerCompleted += this.BackgroundWorker1_RunWorkerCompleted;
        }

        /// <summary>
        /// Opens both ClsDB connections (new first, then old) and begins one transaction on the new
        /// database. It then copies tables in a fixed order: the lookup masters come before 職員台帳
        /// and 扶養台帳, whose references Get_ID and Master_Update resolve against the masters read
        /// from the new database. The twenty Record_Copy calls match the progress bar's Maximum of
        /// 20. The transaction commits only when result is still true and no cancellation is
        /// pending.
        /// </summary>
        private void BackgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {
            result = true;
            BackgroundWorker backgroundWorker = (BackgroundWorker)sender;
            using (ClsDB.cn_New = new SQLiteConnection(ClsDB.sb_Ini(DBVersion.新DB)))
            {
                ClsDB.cn_New.Open();
                using (ClsDB.cn_Old = new SQLiteConnection(ClsDB.sb_Ini(DBVersion.旧DB)))
                {
                    ClsDB.cn_Old.Open();
                    using (SQLiteTransaction transaction = ClsDB.cn_New.BeginTransaction())
                    {
                        Count = 0;
                        Record_Copy(backgroundWorker, e, DBName.職);
                        Record_Copy(backgroundWorker, e, DBName.学科);
                        Record_Copy(backgroundWorker, e, DBName.教科);
                        Record_Copy(backgroundWorker, e, DBName.続柄);
                        Record_Copy(backgroundWorker, e, DBName.課程);
                        Record_Copy(backgroundWorker, e, DBName.勤務整理者);
                        Record_Copy(backgroundWorker, e, DBName.校務分掌);
                        Record_Copy(backgroundWorker, e, DBName.在学);
                        Record_Copy(backgroundWorker, e, DBName.日換算);
                        Record_Copy(backgroundWorker, e, DBName.児童手当額);
                        Record_Copy(backgroundWorker, e, DBName.通勤);
                        Record_Copy(backgroundWorker, e, DBName.定期券);
                        Record_Copy(backgroundWorker, e, DBName.新規採用年休);
                        Record_Copy(backgroundWorker, e, DBName.決裁者);
                        Record_Copy(backgroundWorker, e, DBName.祝日);
                        Record_Copy(backgroundWorker, e, DBName.職員台帳);
                        Record_Copy(backgroundWorker, e, DBName.扶養台帳);
                        Record_Copy(backgroundWorker, e, DBName.通勤台帳);
                        Record_Copy(backgroundWorker, e, DBName.勤務状況);
                        Record_Copy(backgroundWorker, e, DBName.繰越台帳);
                        // Runs only when every table update so far succeeded. It does not poll for
                        // cancellation, and a pending cancellation still leads to the rollback
                        // below.
                        if (result == true) Integrity_Check(backgroundWorker, e);

                        // Cancellation is checked before result, so a cancelled run is rolled back
                        // and logged as cancelled even if every finished table succeeded.
                        if (backgroundWorker.CancellationPending == true)
                        {
                            transaction.Rollback();
                            backgroundWorker.ReportProgress(0, "-------------------------------");
                            backgroundWorker.ReportProgress(0, "処理をキャンセルしました。");
                            backgroundWorker.ReportProgress(0, "新システムのDBの更新を破棄しました。");
                        }
                        else if (result == true)
                        {
                            transaction.Commit();
                            backgroundWorker.ReportProgress(0, "------------------------");
                            backgroundWorker.ReportProgress(0, "正常に終了しました。");
                            backgroundWorker.ReportProgress(0, "新システムのDBの更新を完了しました。");
                        }
                        else
                        {
                            transaction.Rollback();
                            backgroundWorker.ReportProgress(0, "エラーが発生しました。");
                        }

                        // Both connections are closed explicitly before the using blocks dispose
                        // them.
                        ClsDB.cn_New.Close();
                        ClsDB.cn_Old.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Runs on the UI thread. A report with no UserState is Record_Copy's per-table counter:
        /// its percentage is used directly as the bar value (0 to 20, not a percent), and the
        /// logged line names the shared dBName and Record_Count. Any other report carries a string,
        /// including the empty string used for blank lines. Setting ReportProgress_EndFlag releases
        /// the worker waiting in Record_Copy.
        /// </summary>
        private void BackgroundWorker1_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.UserState == null)
            {
                toolStripProgressBar1.Value = e.ProgressPercentage;
                listBox1.Items.Add(dBName + " 処理完了 ( " + Record_Count + " 件 )");
            }
            else
            {
                String resultString = (String)e.UserState;
                listBox1.Items.Add(resultString);
            }

            ReportProgress_EndFlag = true;
        }

        /// <summary>
        /// Runs on the UI thread after DoWork ends. An exception or a false result is reported as
        /// an error first, so a failed run is never shown as cancelled; Cancelled is true when
        /// Record_Copy set e.Cancel. Only a clean run goes on to place the new database in the
        /// target folder, and every path re-enables the buttons that Cmd_Convert_Click disabled.
        /// </summary>
        private void BackgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // These are failure flags: bResult_1 becomes true when the rename fails and bResult_2
            // when the copy fails.
            bool bResult_1 = false;
            bool bResult_2 = false;

            if (e.Error != null || result == false)
            {
                MessageBox.Show("エラーが発生しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (e.Cancelled == true)
            {
                MessageBox.Show("キャンセルされました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                listBox1.Items.Add("");
                listBox1.Items.Add("データベースファイルの残処理を開始します。");
                listBox1.Items.Add("");

                /* データベース名をリネーム */
                if (File.Exists(tb_Folder.Text + "\\DbStaff.db") == true && ClsDB.DB_Check(DBVersion.旧DB, NetworkPathCovert(tb_Folder.Text + "\\DbStaff.db")) == true)
                {
                    // An existing DbStaff.db is renamed only when DB_Check identifies it as an
                    // old-version database; a file already in the new format stays and is
                    // overwritten by the copy below. File.Delete does nothing when
                    // DbStaff2018cnv.bak is absent, so on a first run Move simply creates the
                    // backup, and on later runs it replaces the previous one.
                    try
                    {
                        listBox1.Items.Add("ファイル [ " + tb_Folder.Text + "\\DbStaff.db ] を");
                        listBox1.Items.Add("DbStaff2018cnv.bak　にリネームします。");
                        File.Delete(tb_Folder.Text + "\\DbStaff2018cnv.bak");
                        File.Move(tb_Folder.Text + "\\DbStaff.db", tb_Folder.Text + "\\DbStaff2018cnv.bak");
                    }
                    catch (Exception ex)
                    {
                        bResult_1 = true;
                        listBox1.Items.Add(ex.Message);
                    }
                    finally
                    {
                        if (bResult_1 == true)
                        {
                            listBox1.Items.Add("ファイルのリネームに失敗しました。");
                            listBox1.Items.Add("");
                        }
                        else
                        {
                            listBox1.Items.Add("正常にファイルをリネームしました。");
                            listBox1.Items.Add("");
                        }                        
                    }

                }
                else if (File.Exists(tb_Folder.Text + "\\DbStaff.db") == false)
                {
                    // With no existing file there is nothing to back up, and the copy below
                    // creates DbStaff.db.
                    listBox1.Items.Add(tb_Folder.Text + "\\DbStaff.db は、存在しない為リネームは行われませんでした。");
                    listBox1.Items.Add("");
                }
                else
                {
                    // Reached when DbStaff.db exists but fails the old-version check.
                    listBox1.Items.Add(tb_Folder.Text + "\\DbStaff.db は、職員システム2019用のデータベースの為リネームは行われませんでした。");
                    listBox1.Items.Add("");
                }

                /* 新DBを移動先のフォルダへコピー */
                try
                {
                    listBox1.Items.Add("ファイル [ " + tb_Filename_New.Text + " ] を");
                    listBox1.Items.Add(tb_Folder.Text + "\\DbStaff.db　にコピーします。");
                    // Runs whether or not the rename succeeded. Overwrite is true only when the
                    // rename did not fail, so a DbStaff.db left by a failed rename is kept.
                    File.Copy(tb_Filename_New.Text, tb_Folder.Text + "\\DbStaff.db", bResult_1 == false);
                }
                catch (System.IO.IOException ex)
                {
                    // Only IOException is caught. This includes File.Copy refusing to overwrite
                    // when a failed rename left DbStaff.db in place.
                    bResult_2 = true;
                    listBox1.Items.Add(ex.Message);
                }
                finally
                {
                    if (bResult_2 == true)
                    {
                        listBox1.Items.Add("ファイルのコピーを失敗しました。");
                        listBox1.Items.Add("");
                    }
                    else
                    {
                        listBox1.Items.Add("正常にファイルをコピーしました。");
                        listBox1.Items.Add("");
                    }
                }

                // Non-short-circuit OR of the two failure flags: for example, a failed rename
                // (true) with a successful copy (false) gives true, so the warning is shown.
                if ((bResult_1 | bResult_2) == false)
                {
                    MessageBox.Show("新DBへのデータ移行が終了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show("ファイルコピーでエラーが発生しました。ログを確認して下さい。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }

            /* コントロールを押せるようにする */
            Cmd_Convert.Enabled = true;
            Cmd_Open_Old.Enabled = true;
            Cmd_Open_New.Enabled = true;
            Cmd_NewDB.Enabled = true;
            Cmd_Close.Enabled = true;
        }

        /// <summary>
        /// Checks in order that both paths are chosen, both files exist, the target folder is given
        /// and exists, and each database has the right version. It stops at the first failure and
        /// clears the offending path so the user must pick it again. After a Yes at the prompt (No
        /// is the default button), it locks the buttons, resets the bar and starts
        /// BackgroundWorker1 with progress and cancellation enabled.
        /// </summary>
        private void Cmd_Convert_Click(object sender, EventArgs e)
        {
            if (StaticDB.DBPathName == null || StaticDB.Old_DBPathName == null)
            {
                MessageBox.Show("データベースファイルを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // The existence checks use the NetworkPathCovert form of the stored paths, matching
            // what DB_Check receives.
            if (File.Exists(NetworkPathCovert(StaticDB.Old_DBPathName)) == false)
            {
                MessageBox.Show("職員システム2018のデータベースが存在しません。\r\nデータベースファイルを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                tb_Filename_Old.Text = null;
                StaticDB.Old_DBPathName = null;
                return;
            }

            if (File.Exists(NetworkPathCovert(StaticDB.DBPathName)) == false)
            {
                MessageBox.Show("職員システム2019のデータベースが存在しません。\r\nデータベースファイルを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                tb_Filename_New.Text = null;
                StaticDB.DBPathName = null;
                return;
            }

            if (String.IsNullOrWhiteSpace(tb_Folder.Text) == true)
            {
                MessageBox.Show("データベースフォルダを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            else if (Directory.Exists(NetworkPathCovert(tb_Folder.Text)) == false)
            {
                tb_Folder.Text = null;
                MessageBox.Show("データベースフォルダが存在しません。\r\nデータベースフォルダを指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // DB_Check runs again here because the paths set in Load from Sp.config or the default
            // new-database location were never checked.
            if (ClsDB.DB_Check(DBVersion.旧DB,NetworkPathCovert(tb_Filename_Old.Text)) == false)
            {
                tb_Filename_Old.Text = null;
                StaticDB.Old_DBPathName = null;
                MessageBox.Show("旧職員システムのデータベースとして有効ではありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            if (ClsDB.DB_Check(DBVersion.新DB,NetworkPathCovert(tb_Filename_New.Text)) == false)
            {
                tb_Filename_New.Text = null;
                StaticDB.DBPathName = null;
                MessageBox.Show("職員システムのデータベースとして有効ではありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            if (MessageBox.Show("職員システム 2019 へデータを移行します。\r\n 実行しますか。（Y／N）", "質問",
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
            {
                return;
            }

            // Prevents a second run while one is active; RunWorkerAsync throws on a busy worker.
            if (BackgroundWorker1.IsBusy)
            {
                return;
            }
            listBox1.Items.Clear();

            /* コントロールを押せないようにする */
            Cmd_Convert.Enabled = false;
            Cmd_Open_Old.Enabled = false;
            Cmd_Open_New.Enabled = false;
            Cmd_NewDB.Enabled = false;
            Cmd_Close.Enabled = false;

            // Maximum equals the twenty Record_Copy calls in DoWork. Each successful table raises
            // Count by one, so twenty successes fill the bar and any failed table leaves it short.
            toolStripProgressBar1.Maximum = 20;
            toolStripProgressBar1.Value = 0;

            BackgroundWorker1.WorkerReportsProgress = true;
            BackgroundWorker1.WorkerSupportsCancellation = true;

            BackgroundWorker1.RunWorkerAsync();
        }

        /// <summary>
        /// Maps one old row into a new-schema row for the given table, renaming columns and
        /// converting values. Returning false tells Record_Copy to drop the row, and any fields
        /// already written to row_B are discarded with it. A table with no case here returns true
        /// with row_B left empty.
        /// </summary>
        private bool Row_Copy(DBName dBName, DataRow row_A, DataRow row_B)
        {
            switch (dBName)
            {
                case DBName.職:
                    row_B["ID"] = row_A["Code"];
                    row_B["SyokuMei"] = row_A["Name"];
                    row_B["Bikou"] = row_A["Etc"];
                    // The new column has no old counterpart and starts false for every copied job.
                    row_B["Syuukei4"] = false;
                    // Rows with a blank name are dropped; 学科, 校務分掌, 在学, 通勤 and 定期券 apply the same
                    // rule to their name column.
                    if (String.IsNullOrWhiteSpace(row_A["Name"].ToString())== true)
                    {
                        return false;
                    }
                    break;
                case DBName.学科:
                    row_B["ID"] = row_A["Code"];
                    row_B["Gakka"] = row_A["Gakka"];
                    if (String.IsNullOrWhiteSpace(row_A["Gakka"].ToString()) == true)
                    {
                        return false;
                    }
                    break;
                case DBName.教科:
                    // Old codes must be integers and are scaled by ten, so code 3 becomes ID 30. A
                    // non-numeric or empty code drops the row.
                    if (int.TryParse(row_A["Code"].ToString(), out int Key) == true)
                    {
                        row_B["ID"] = Key * 10;
                        row_B["Kyouka"] = row_A["Kyouka"];
                    }
                    else
                    {
                        return false;
                    }
                    break;
                case DBName.続柄:
                    row_B["ID"] = row_A["Code"];
                    row_B["Zokugara"] = row_A["Zokugara"];
                    break;
                case DBName.課程:
                    row_B["ID"] = row_A["Code"];
                    row_B["Katei"] = row_A["Katei"];
                    break;
                case DBName.勤務整理者:
                    row_B["Name"] = row_A["Name"];
                    break;
                case DBName.校務分掌:
                    row_B["ID"] = row_A["Code"];
                    row_B["KoumuBunsyou"] = row_A["Bunsyou"];
                    if (String.IsNullOrWhiteSpace(row_A["Bunsyou"].ToString()) == true)
                    {
                        return false;
                    }
                    break;
                case DBName.在学:
                    row_B["ID"] = row_A["Code"];
                    row_B["Zaigaku"] = row_A["Name"];
                    if (String.IsNullOrWhiteSpace(row_A["Name"].ToString()) == true)
                    {
                        return false;
                    }
                    break;
                case DBName.日換算:
                    row_B["Hour"] = row_A["TimeHour"];
                    row_B["Minute"] = row_A["TimeMinute"];
                    break;
                case DBName.児童手当額:
                    row_B["Gaku1"] = row_A["A"];
                    row_B["Gaku2"] = row_A["B"];
                    row_B["Gaku3"] = row_A["C"];
                    row_B["Gaku4"] = row_A["D"];
                    row_B["Gaku5"] = row_A["E"];
                    break;
                case DBName.通勤:
                    row_B["ID"] = row_A["No"];
                    row_B["Tuukin"] = row_A["Tuukin"];
                    if (String.IsNullOrWhiteSpace(row_A["Tuukin"].ToString()) == true)
                    {
                        return false;
                    }
                    break;
                case DBName.定期券:
                    row_B["Name"] = row_A["Teikiken"];
                    if (String.IsNullOrWhiteSpace(row_A["Teikiken"].ToString()) == true)
                    {
                        return false;
                    }
                    break;
                case DBName.新規採用年休:
                    row_B["Month"] = row_A["Month"];
                    row_B["Days"] = row_A["Day"];
                    break;
                case DBName.決裁者:
                    row_B["ID"] = row_A["CD"];
                    row_B["Name"] = row_A["Name"];
                    break;
                case DBName.職員台帳:
                    row_B["SyokuinID"] = row_A["SyokuinNo"];
                    // SyokuMei is not copied from the old row; Master_Update fills it from the new
                    // 職 master after the whole table is built.
                    row_B["SyokuID"] = Get_ID(DBName.職,row_A["SyokuCD"], row_A["SyokuMei"]);
                    row_B["SyokuinName"] = row_A["SyokuinName"];
                    row_B["SyokuinKana"] = row_A["SyokuinKana"];
                    // Dates that DateTime.TryParse cannot read with the current culture, including
                    // empty values, are stored as DBNull instead of rejecting the staff row.
                    if (DateTime.TryParse(row_A["BirthdayYMD"].ToString(),out DateTime Value) == true)
                    {
                        row_B["Birthday"] = Value;
                    }
                    else
                    {
                        row_B["Birthday"] = DBNull.Value;
                    }
                    if (DateTime.TryParse(row_A["SainenYMD"].ToString(), out Value) == true)
                    {
                        row_B["Saiyouday"] = Value;
                    }
                    else
                    {
                        row_B["Saiyouday"] = DBNull.Value;
                    }
                    if (DateTime.TryParse(row_A["KonenYMD"].ToString(), out Value) == true)
                    {
                        row_B["Genkouday"] = Value;
                    }
                    else
                    {
                        row_B["Genkouday"] = DBNull.Value;
                    }
                    row_B["KyoukaID"] = Get_ID(DBName.教科, row_A["KyoukaCD"], row_A["TantoKyouka"]);
                    row_B["GakkaID"] = Get_ID(DBName.学科, row_A["GakkaCD"], row_A["Gakka"]);
                    row_B["KoumuID"] = Get_ID(DBName.校務分掌, row_A["BunsyouCD"], row_A["Bunsyou"]);
                    // No code is passed, so the course is matched by name only:
                    // DBNull.Value.ToString() is empty, so Get_ID goes straight to the name
                    // search.
                    row_B["KateiID"] = Get_ID(DBName.課程,DBNull.Value, row_A["Katei"]);
                    if (row_B["KateiID"] == DBNull.Value)
                    {
                        row_B["Katei"]= DBNull.Value;  // 課程はKateiIDでリンクしているので、KateiIDがNullなら文字情報もNullにする。
                    }
                    else
                    {
                        row_B["Katei"] = row_A["Katei"];
                    }
                    row_B["Gakunen"] = row_A["Gakunen"];
                    row_B["Class"] = row_A["Class"];
                    row_B["Menkyo"] = row_A["License"];
                    row_B["MenkyoGengou"] = row_A["YukoKigenGengo"];
                    row_B["MenkyoYear"] = row_A["YukoKigen"];
                    row_B["PostNo"] = row_A["PostCD"];
                    row_B["Address"] = row_A["Address"];
                    row_B["Tel"] = row_A["Tel"];
                    row_B["Bikou"] = row_A["Etc"];
                    row_B["KinmuCheck"] = true;  // 勤務状況チェックONで作成
                    row_B["TokureiCheck"] = false;
                    break;
                case DBName.扶養台帳:
                    row_B["HuyouID"] = row_A["No"];
                    row_B["SyokuinID"] = row_A["SyokuinNo"];
                    row_B["Name"] = row_A["HifuyousyaName"];
                    if (DateTime.TryParse(row_A["BirthdayYMD"].ToString(), out Value) == true)
                    {
                        row_B["Birthday"] = Value;
                    }
                    else
                    {
                        row_B["Birthday"] = DBNull.Value;
                    }
                    row_B["ZokugaraID"] = Get_ID(DBName.続柄,row_A["ZokugaraCD"], row_A["Zokugara"]);
                    // True only when the old text is exactly 有; any other value, including empty,
                    // gives false.
                    row_B["Huyouteate"] = (row_A["FuyouTeateUM"].ToString()=="有");
                    break;
                case DBName.通勤台帳:
                    row_B["SyokuinID"] = row_A["SyokuinNo"];
                    row_B["Kukan1"] = row_A["Kukan1"];
                    row_B["Kukan2"] = row_A["Kukan2"];
                    row_B["Kukan3"] = row_A["Kukan3"];
                    row_B["Kukan4"] = row_A["Kukan4"];
                    row_B["Kukan5"] = row_A["Kukan5"];
                    row_B["Kyori1"] = row_A["Len1"];
                    row_B["Kyori2"] = row_A["Len2"];
                    row_B["Kyori3"] = row_A["Len3"];
                    row_B["Kyori4"] = row_A["Len4"];
                    row_B["Kyori5"] = row_A["Len5"];
                    row_B["Tuukin1"] = row_A["Tukinn1"];
                    row_B["Tuukin2"] = row_A["Tukinn2"];
                    row_B["Tuukin3"] = row_A["Tukinn3"];
                    row_B["Tuukin4"] = row_A["Tukinn4"];
                    row_B["Tuukin5"] = row_A["Tukinn5"];
                    row_B["Teiki1"] = row_A["Teiki1"];
                    row_B["Teiki2"] = row_A["Teiki2"];
                    row_B["Teiki3"] = row_A["Teiki3"];
                    row_B["Teiki4"] = row_A["Teiki4"];
                    row_B["Teiki5"] = row_A["Teiki5"];
                    // Amounts pass through StringToValue, so non-numeric or empty text becomes
                    // DBNull instead of failing the row.
                    row_B["Kingaku1"] = StringToValue(row_A["Money1"]);
                    row_B["Kingaku2"] = StringToValue(row_A["Money2"]);
                    row_B["Kingaku3"] = StringToValue(row_A["Money3"]);
                    row_B["Kingaku4"] = StringToValue(row_A["Money4"]);
                    row_B["Kingaku5"] = StringToValue(row_A["Money5"]);
                    break;
                case DBName.繰越台帳:
                    row_B["SyokuinID"] = row_A["SyokuinNo"];
                    row_B["Year"] = row_A["KoyomiYear"];
                    row_B["Nenkyuu"] = StringToValue(row_A["PreYearDay"]);
                    row_B["Used"] = StringToValue(row_A["PreUsedDay"]);
                    break;
                case DBName.祝日:
                    // Builds the date from three columns: Year 2019, Month 5 and Day 3 give
                    // 2019/5/3, which DateTime.TryParse then reads. A row whose parts do not form
                    // a valid date is dropped.
                    string Date = row_A["Year"].ToString() + "/" + row_A["Month"].ToString() + "/" + row_A["Day"].ToString();
                    if (DateTime.TryParse(Date, out Value) == true)
                    {
                        row_B["Date"] = Value;
                        row_B["Name"] = row_A["Holiday"];
                    }
                    else
                    {
                        return false;
                    }
                    break;
                case DBName.勤務状況:
                    row_B["Year"] = row_A["Year"];
                    row_B["Month"] = row_A["Month"];
                    // Here the old staff column is SyokuNo, not the SyokuinNo used by the other
                    // ledgers.
                    row_B["SyokuinID"] = row_A["SyokuNo"];
                    row_B["SyukkinnitiSuu"] = StringToValue(row_A["SyutuNitisu"]);
                    row_B["SyukkinSuu"] = StringToValue(row_A["Syukkinsu"]);
                    row_B["SyutyouSuu"] = StringToValue(row_A["Syucyosu"]);
                    row_B["KensyuuSuu"] = StringToValue(row_A["KensyuDay"]);
                    row_B["KensyuuHour"] = StringToValue(row_A["KensyuHour"]);
                    row_B["NenkyuuSuu"] = StringToValue(row_A["NenkyuDay"]);
                    row_B["NenkyuuHour"] = StringToValue(row_A["NenkyuHour"]);
                    row_B["KousaiSuu"] = StringToValue(row_A["KosaiDay"]);
                    row_B["KousaiHour"] = StringToValue(row_A["KosaiHour"]);
                    row_B["SyoubyouSuu"] = StringToValue(row_A["SyobyoDay"]);
                    row_B["SyoubyouHour"] = StringToValue(row_A["SyobyoHour"]);
                    row_B["SonotaSuu"] = StringToValue(row_A["EtcHolidayDay"]);
                    row_B["SonotaHour"] = StringToValue(row_A["EtcHolidayHour"]);
                    row_B["KekkinSuu"] = StringToValue(row_A["KekkinDay"]);
                    row_B["KekkinHour"] = StringToValue(row_A["KekkinHour"]);
                    break;
            }

            return true;
        }

        /// <summary>
        /// Resolves an old code/name pair to an ID in a new master table, reading that master from
        /// the new database on every call. The name column is the master's second column. A code
        /// that exists as an ID wins when the name is blank or equals that row's name. Otherwise
        /// the name is matched exactly, then as a prefix with Like. When the code is blank or not
        /// an ID, only the name searches run.
        /// </summary>
        private object Get_ID(DBName dBName,object Key,object Name)
        {
            DataTable Master_Table = ClsDB.SelectDB(DBVersion.新DB,dBName);
            // == binds tighter than &, so this tests key blank and name blank together. An empty
            // master or both inputs blank give DBNull.
            if ((Master_Table.Rows.Count == 0) || (String.IsNullOrWhiteSpace(Key.ToString()) & String.IsNullOrWhiteSpace(Name.ToString()) == true))
            {
                return DBNull.Value;
            }

            string Column_Name = Master_Table.Columns[1].ColumnName; // 「職名」とか「教科名」
            // Single quotes are doubled so a name containing an apostrophe stays inside the quoted
            // DataTable.Select literal.
            string Name_Filter = Name.ToString().Replace("'", "''");

            // The key is inserted unquoted and compared with ID as a number. For example, key 3
            // with name Math returns 3 when row 3 is named Math.
            if (String.IsNullOrWhiteSpace(Key.ToString()) == false && Master_Table.Select("ID = " + Key.ToString()).Count() > 0)
            {
                if (String.IsNullOrWhiteSpace(Name.ToString()) == true)
                {
                    return Master_Table.Select("ID = " + Key.ToString())[0]["ID"];
                }

                if (Master_Table.Select("ID = " + Key.ToString())[0][Column_Name].ToString() == Name.ToString())
                {
                    return Master_Table.Select("ID = " + Key.ToString())[0]["ID"];
                }

                // When the key's row has a different name, the name decides: an exact match first,
                // then a prefix match, so Math finds Mathematics. The first matching row wins, and
                // no match yields DBNull even though the key itself existed.
                if (Master_Table.Select(Column_Name + " = '" + Name_Filter + "'").Count() > 0)
                {
                    return Master_Table.Select(Column_Name + " = '" + Name_Filter + "'")[0]["ID"];
                }
                else if (Master_Table.Select(Column_Name + " Like '" + Name_Filter + "%'").Count() > 0)
                {
                    return Master_Table.Select(Column_Name + " Like '" + Name_Filter + "%'")[0]["ID"];
                }
                else
                {
                    return DBNull.Value;
                }

            }
            else if (String.IsNullOrWhiteSpace(Name.ToString()) == false && Master_Table.Select(Column_Name + " = '" + Name_Filter + "'").Count() > 0)
            {
                return Master_Table.Select(Column_Name + " = '" + Name_Filter + "'")[0]["ID"];
            }
            else if (String.IsNullOrWhiteSpace(Name.ToString()) == false && Master_Table.Select(Column_Name + " Like '" + Name_Filter + "%'").Count() > 0)
            {
                return Master_Table.Select(Column_Name + " Like '" + Name_Filter + "%'")[0]["ID"];
            }
            else
            {
                return DBNull.Value;
            }
        }

        /// <summary>
        /// Copies one table: reads all old rows, builds new rows on an empty schema table from
        /// SelectDB_Schema, writes them through DB_Update and reports to the UI. Cancellation is
        /// checked before starting and before each row. When it is pending, e.Cancel is set and the
        /// method returns without writing the table, and every later call returns at its first
        /// check.
        /// </summary>
        private void Record_Copy(BackgroundWorker backgroundWorker, DoWorkEventArgs e, DBName dBName)
        {
            if (backgroundWorker.CancellationPending == true)
            {
                e.Cancel = true;
                return;
            }

            DataTable Old_Table = ClsDB.SelectDB(DBVersion.旧DB, dBName);
            DataTable New_Table = ClsDB.SelectDB_Schema(DBVersion.新DB, dBName);

            // Taken before conversion, so it is the old row count, not the number of rows kept.
            this.Record_Count = Old_Table.Rows.Count;

            foreach (DataRow row_A in Old_Table.Rows)
            {
                if (backgroundWorker.CancellationPending == true)
                {
                    e.Cancel = true;
                    return;
                }

                DataRow row_B = New_Table.NewRow();
                if (Row_Copy(dBName, row_A, row_B) == true)
                {
                    New_Table.Rows.Add(row_B);
                }
                
            }

            // Only the staff ledger has its master references checked and its name columns filled
            // before saving.
            if ( dBName == DBName.職員台帳 )
            {
                /* Masterに紐づくデータをエラーが起こらないように更新 */
                Master_Update(New_Table);
            }

            {
                // Sent with a string, so ProgressChanged logs it without touching the bar.
                backgroundWorker.ReportProgress(0, dBName + " 処理開始");
                bool bResult = DB_Update(dBName, New_Table, backgroundWorker);
                if (bResult == true)
                {
                    // Set before the counter report because ProgressChanged reads this field and
                    // Record_Count when it handles a report with no UserState.
                    this.dBName = dBName;
                    // Cleared just before the closing reports; the wait below ends at the next
                    // ProgressChanged handler that runs on the UI thread.
                    ReportProgress_EndFlag = false;
                    // Pre-increment: the first successful table reports 1 and the twentieth
                    // reports 20.
                    backgroundWorker.ReportProgress(++Count);
                    backgroundWorker.ReportProgress(0, "");
                }
                else
                {
                    ReportProgress_EndFlag = false;
                    backgroundWorker.ReportProgress(0, dBName + "で、DB登録時にエラーが発生しました。");
                    backgroundWorker.ReportProgress(0, "");
                }
                // Blocks the worker in 30 ms steps until ProgressChanged sets the flag, so the
                // next table does not overwrite dBName and Record_Count while reports are pending
                // on the UI thread.
                while (true)
                {
                    Thread.Sleep(30);
                    if (ReportProgress_EndFlag == true)
                    {
                        break;
                    }
                }

                // A failure does not stop the run: later tables are still copied, but result stays
                // false and DoWork rolls everything back.
                result &= bResult;
            }
        }

        /// <summary>
        /// Makes each reference in the built staff rows point at an existing entry in the new
        /// masters. For job, subject, department and duty, an ID that is null or missing from its
        /// master clears both the ID and its text column. A found ID copies the master's second
        /// column into the text. Course works the other way: the ID is taken from the master row
        /// whose Katei text matches.
        /// </summary>
        private void Master_Update(DataTable dataTable)
        {
            /* 職員台帳の項目をデータベースに存在するIDのみに更新する */
            DataTable Syoku = ClsDB.SelectDB(DBVersion.新DB, DBName.職);
            DataTable Kyouka = ClsDB.SelectDB(DBVersion.新DB, DBName.教科);
            DataTable Gakka = ClsDB.SelectDB(DBVersion.新DB, DBName.学科);
            DataTable Koumu = ClsDB.SelectDB(DBVersion.新DB, DBName.校務分掌);
            DataTable Katei = ClsDB.SelectDB(DBVersion.新DB, DBName.課程);
            foreach (DataRow dataRow in dataTable.Rows)
            {
                if (dataRow["SyokuID"] == DBNull.Value || Syoku.Select("ID = " + dataRow["SyokuID"].ToString()).Count() == 0)
                {
                    dataRow["SyokuID"] = DBNull.Value;
                    dataRow["SyokuMei"] = DBNull.Value;
                } else
                {
                    DataRow dataRow_A = Syoku.Select("ID = " + dataRow["SyokuID"].ToString())[0];
                    // The job text gains the master's third column in brackets when that column is
                    // set. For example, Teacher with note part-time becomes "Teacher ( part-time )
                    // "; with a null note, only the name is used.
                    dataRow["SyokuMei"] = (dataRow_A[2]==DBNull.Value) ? dataRow_A[1] : dataRow_A[1].ToString() + " ( " + dataRow_A[2].ToString() + " ) ";
                }
                if (dataRow["KyoukaID"] == DBNull.Value || Kyouka.Select("ID = " + dataRow["KyoukaID"].ToString()).Count() == 0)
                {
                    dataRow["KyoukaID"] = DBNull.Value;
                    dataRow["Kyouka"] = DBNull.Value;
                }
                else
                {
                    DataRow dataRow_A = Kyouka.Select("ID = " + dataRow["KyoukaID"].ToString())[0];
                    dataRow["Kyouka"] = dataRow_A[1];
                }
                if (dataRow["GakkaID"] == DBNull.Value || Gakka.Select("ID = " + dataRow["GakkaID"].ToString()).Count() == 0)
                {
                    dataRow["GakkaID"] = DBNull.Value;
                    dataRow["Gakka"] = DBNull.Value;
                }
                else
                {
                    DataRow dataRow_A = Gakka.Select("ID = " + dataRow["GakkaID"].ToString())[0];
                    dataRow["Gakka"] = dataRow_A[1];
                }
                if (dataRow["KoumuID"] == DBNull.Value || Koumu.Select("ID = " + dataRow["KoumuID"].ToString()).Count() == 0)
                {
                    dataRow["KoumuID"] = DBNull.Value;
                    dataRow["Koumu"] = DBNull.Value;
                }
                else
                {
                    DataRow dataRow_A = Koumu.Select("ID = " + dataRow["KoumuID"].ToString())[0];
                    dataRow["Koumu"] = dataRow_A[1];
                }
                // A null Katei, which Row_Copy sets when Get_ID found no course, leaves KateiID
                // null. The course text itself is never changed here.
                if (dataRow["Katei"] == DBNull.Value || Katei.Select("Katei = '" + dataRow["Katei"].ToString().Replace("'", "''") + "'").Count() == 0)
                {
                    dataRow["KateiID"] = DBNull.Value;
                }
                else
                {
                    DataRow dataRow_A = Katei.Select("Katei = '" + dataRow["Katei"].ToString().Replace("'", "''") + "'")[0];
                    dataRow["KateiID"] = dataRow_A[0];
                }
            }
        }

        /// <summary>
        /// Drops dependent rows whose staff ID is blank or not in the new 職員台帳, across 扶養台帳, 児童手当,
        /// 勤務状況, 繰越台帳 and 通勤台帳. Each table is re-read from the new database, and empty tables are
        /// skipped. Rows that pass are copied into a fresh clone as added rows and sent to
        /// DB_Update; rejected rows are only logged. Each DB_Update result is ANDed into result.
        /// </summary>
        private void Integrity_Check(BackgroundWorker backgroundWorker, DoWorkEventArgs e)
        {
            /* 職員IDをチェックして、存在しないものは削除する */
            DBName[] dBName = { DBName.扶養台帳, DBName.児童手当, DBName.勤務状況, DBName.繰越台帳, DBName.通勤台帳 };
            DataTable SyokuinDaityou = ClsDB.SelectDB(DBVersion.新DB, DBName.職員台帳);
            foreach (DBName db in dBName)
            {
                DataTable Table_A = ClsDB.SelectDB(DBVersion.新DB, db);
                if (Table_A.Rows.Count == 0)
                {
                    continue;
                }
                Table_A = Table_A.Select("not SyokuinID Is Null Or SyokuinID = ''").CopyToDataTable();
                // Marks the copied rows unchanged; only the rows added to Table_B below count as
                // changes for DB_Update.
                Table_A.AcceptChanges();
                DataTable Table_B = Table_A.Clone();
                Table_B.TableName = ClsDB.Get_DBName(db, DBVersion.新DB);

                foreach (DataRow row in Table_A.Rows)
                {
                    if (row["SyokuinID"] == DBNull.Value || String.IsNullOrWhiteSpace(row["SyokuinID"].ToString()) == true)
                    {
                        backgroundWorker.ReportProgress(0, db + " : 職員IDがNullです。削除しました。");
                        continue;
                    }
                    else if (SyokuinDaityou.Select("SyokuinID = '" + row["SyokuinID"].ToString().Replace("'", "''") + "'").Count() == 0)
                    {
                        // The staff ID is quoted with its apostrophes doubled, because 職員台帳 stores
                        // SyokuinID as text.
                        backgroundWorker.ReportProgress(0, db + " : " + "(" + row["SyokuinID"].ToString() + ") 職員マスタに登録されていないデータです。");
                        continue;
                    }
                    DataRow row_B = Table_B.NewRow();
                    // ItemArray copies values by position, which matches because Table_B is a
                    // schema clone of Table_A.
                    row_B.ItemArray = row.ItemArray;
                    Table_B.Rows.Add(row_B);
                }

                result &= DB_Update(db, Table_B, backgroundWorker);
            }
        }

        /// <summary>
        /// Sends only the added, changed or deleted rows to ClsDBProc.DB_Proc and returns its
        /// result. A table with no changes returns true without a call, for example when every old
        /// row was rejected. On success, AcceptChanges marks the rows unchanged, so a repeat call
        /// would find nothing to send.
        /// </summary>
        private bool DB_Update(DBName dBName, DataTable dataTable, BackgroundWorker bgWorker)
        {
            if (dataTable.GetChanges() == null)
            {
                return true;
            }

            bool Result = ClsDBProc.DB_Proc(dBName, dataTable.GetChanges(), bgWorker);
            if (Result == true)
            {
                dataTable.AcceptChanges();
            }

            return Result;
        }

        /// <summary>
        /// Refuses to close while either worker is running, so an open transaction or table
        /// creation is not cut off.
        /// </summary>
        private void Form_Converter_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (BackgroundWorker1.IsBusy == true || BackgroundWorker2.IsBusy == true)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Only requests cancellation. The worker stops at Record_Copy's next CancellationPending
        /// check, which comes before each table and each row but not during a DB_Update.
        /// </summary>
        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (BackgroundWorker1.IsBusy == true)
            {
                BackgroundWorker1.CancelAsync();
            }
        }

        /// <summary>
        /// Creates a fresh worker on each click, so the handlers attached below are attached once
        /// to that instance. Unlike a conversion, it disables Cmd_Cancel, since this worker never
        /// enables cancellation, and it leaves the Open buttons enabled. The chosen path goes
        /// through NetworkPathCovert and is passed as the worker argument.
        /// </summary>
        private void Cmd_NewDB_Click(object sender, EventArgs e)
        {
            BackgroundWorker2 = new BackgroundWorker();

            using (SaveFileDialog SFD = new SaveFileDialog
            {
                FileName = "new_staff_2019.db",
                InitialDirectory = @"",
                Filter = "DBファイル(*.db) |  *.db",
                Title = "職員システム2019のデータベースの保存先を指定して下さい。",
                RestoreDirectory = true,
                OverwritePrompt = true,
                CheckPathExists = true
            })
            {
                if (SFD.ShowDialog() == DialogResult.OK)
                {
                    /* コントロールを押せないようにする */
                    Cmd_Convert.Enabled = false;
                    Cmd_Cancel.Enabled = false;
                    Cmd_NewDB.Enabled = false;
                    Cmd_Close.Enabled = false;

                    this.listBox1.Items.Clear();

                    BackgroundWorker2.WorkerReportsProgress = true;

                    /* イベントメソッドを関連付ける */
                    BackgroundWorker2.DoWork += new DoWorkEventHandler(BackgroundWorker_DoWork);
                    BackgroundWorker2.ProgressChanged += new ProgressChangedEventHandler(BackgroundWorker_ProgressChanged);
                    BackgroundWorker2.RunWorkerCompleted += new RunWorkerCompletedEventHandler(BackgroundWorker_RunWorkerCompleted);

                    BackgroundWorker2.RunWorkerAsync(NetworkPathCovert(SFD.FileName));
                }
            }
        }

        /// <summary>
        /// Re-enables the four buttons that Cmd_NewDB_Click disabled.
        /// </summary>
        private void BackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            /* コントロールを押せるようにする */
            Cmd_Convert.Enabled = true;
            Cmd_Cancel.Enabled = true;
            Cmd_NewDB.Enabled = true;
            Cmd_Close.Enabled = true;
        }

        /// <summary>
        /// Every Make_DB report carries a string, so UserState is cast directly. Only Record_Copy
        /// waits on the flag set here.
        /// </summary>
        private void BackgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            //データを受け取る
            String recvResult = (String)e.UserState;

            //受信データをlistBox1に書き込む
            listBox1.Items.Add(recvResult);

            ReportProgress_EndFlag = true;
        }

        private void BackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker work = (BackgroundWorker)sender;
            // e.Argument is the converted file path that Cmd_NewDB_Click passed to RunWorkerAsync.
            Make_DB(work,e.Argument.ToString());
        }

        /// <summary>
        /// Creates the database file, opens it and calls Make_Table once for each DBName value in
        /// declaration order. A failed CREATE TABLE is logged and the loop continues, so the
        /// completion message appears even when some tables are missing.
        /// </summary>
        private void Make_DB(BackgroundWorker backgroundWorker, string fileName)
        {
            SQLiteConnection.CreateFile(fileName);
            backgroundWorker.ReportProgress(0, "データベースを作成しました。");
            using (SQLiteConnection cn = new SQLiteConnection(string.Format("Data Source={0};", fileName)))
            {
                cn.Open();
                foreach (DBName dBName in Enum.GetValues((typeof(DBName))))
                {
                    Make_Table(backgroundWorker, cn, dBName);
                }
                backgroundWorker.ReportProgress(0, "データベース作成処理を完了しました。");
                cn.Close();
            }
        }

        /// <summary>
        /// Maps the table to a fixed CREATE TABLE statement and runs it on the open connection. A
        /// DBName with no case returns without SQL or a report. An SQLiteException, such as a table
        /// that already exists, is logged as an error line and does not stop creation.
        /// </summary>
        private void Make_Table(BackgroundWorker backgroundWorker , SQLiteConnection cn, DBName dBName)
        {
            string SQL = null;

            switch (dBName)
            {
                case DBName.職:
                    // Text after -- inside the verbatim string is an SQL comment, which SQLite
                    // ignores when creating the table.
                    SQL = @"CREATE TABLE [Syoku] ([ID] INTEGER,[SyokuMei] TEXT,[Bikou] TEXT,[Syuukei4] BOOLEAN, --4月から3月に集計を行う
PRIMARY KEY([ID]));";
                    break;
                case DBName.学科:
                    SQL = @"CREATE TABLE [Gakka] ([ID] INTEGER,[Gakka] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.教科:
                    SQL = @"CREATE TABLE [Kyouka] ([ID] INTEGER,[Kyouka] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.続柄:
                    SQL = @"CREATE TABLE [Zokugara] ([ID] INTEGER,[Zokugara] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.課程:
                    SQL = @"CREATE TABLE [Katei] ([ID] INTEGER,[Katei] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.勤務整理者:
                    SQL = @"CREATE TABLE [KinmuSeirisya] ([Name] TEXT); ";
                    break;
                case DBName.校務分掌:
                    SQL = @"CREATE TABLE [KoumuBunsyou] ([ID] INTEGER,[KoumuBunsyou] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.在学:
                    SQL = @"CREATE TABLE [Zaigaku] ([ID] INTEGER,[Zaigaku] TEXT,PRIMARY KEY([ID]));";
                    break;
                case DBName.日換算:
                    SQL = @"CREATE TABLE [Hikansan] ([Hour] INTEGER,[Minute] INTEGER);";
                    break;
                case DBName.児童手当額:
                    SQL = @"CREATE TABLE [Jidouteategaku] ([Gaku1] INTEGER, --３歳未満
[Gaku2] INTEGER, --３歳以上小学校修了前
[Gaku3] INTEGER, --同上第３子以降
[Gaku4] INTEGER, --中学生
[Gaku5] INTEGER--所得制限額以上
); ";
                    break;
                case DBName.通勤:
                    SQL = @"CREATE TABLE [Tuukin] ([ID] INTEGER,[Tuukin] TEXT);";
                    break;
                case DBName.定期券:
                    SQL = @"CREATE TABLE [TeikiKen] ([Name] TEXT); ";
                    break;
                case DBName.新規採用年休:
                    SQL = @"CREATE TABLE [ShinkiNenkyuu] ([Month] INTEGER,[Days] INTEGER);";
                    break;
                case DBName.決裁者:
                    SQL = @"CREATE TABLE [Kessaisya] ([ID] INTEGER,[Name] TEXT);";
                    break;
                case DBName.祝日:
                    SQL = @"CREATE TABLE [Holidays] ([Date] DATETIME, --日付
[Name] TEXT --祝日名
); ";
                    break;
                case DBName.職員台帳:
                    // SyokuinID is the text key that Integrity_Check matches the dependent tables
                    // against. NOT NULL UNIQUE rejects missing or duplicate staff IDs on insert.
                    SQL = @"CREATE TABLE [SyokuinDaityou] ([SyokuinID] TEXT NOT NULL UNIQUE, --職員ID
[SyokuID] INTEGER, --職ID
[SyokuMei] TEXT, --職名
[SyokuinName] TEXT, --職員名
[SyokuinKana] TEXT, --職員かな
[Birthday] DATETIME, --誕生日
[Saiyouday] DATETIME, --採用年月日
[Genkouday] DATETIME, --現校年月日
[KyoukaID] INTEGER, --教科ID
[Kyouka] TEXT, --教科
[GakkaID] INTEGER, --学科ID
[Gakka] TEXT, --学科
[KoumuID] INTEGER, --校務ID
[Koumu] TEXT, --校務分掌
[KateiID] INTEGER, --課程ID
[Katei] TEXT, --課程
[Gakunen] TEXT, --学年
[Class] TEXT, --クラス
[Menkyo] TEXT, --免許
[MenkyoGengou] TEXT, --免許元号
[MenkyoYear] TEXT, --免許年
[PostNo] TEXT, --郵便番号
[Address] TEXT, --住所
[Tel] TEXT, --TEL
[Bikou] TEXT, --備考
[KinmuCheck] BOOLEAN, --勤務状況フラグ
[TokureiCheck] BOOLEAN--特例給付フラグ
); ";
                    break;
                case DBName.扶養台帳:
                    SQL = @"CREATE TABLE [HuyouDaityou] ([SyokuinID] TEXT, --職員番号
[HuyouID] INTEGER, --扶養番号
[Name] TEXT, --被扶養者名
[Birthday] DATETIME, --誕生日
[ZokugaraID] INTEGER, --続柄
[SchoolID] INTEGER, --学校区分
[Gakunen] INTEGER, --学年
[Huyouteate] BOOLEAN, --扶養手当
PRIMARY KEY([HuyouID]));";
                    break;
                case DBName.通勤台帳:
                    SQL = @"CREATE TABLE [TuukinDaityou] ([SyokuinID] TEXT,[Kukan1] TEXT,[Kukan2] TEXT,[Kukan3] TEXT,[Kukan4] TEXT,[Kukan5] TEXT,[Kyori1] REAL,[Kyori2] REAL,[Kyori3] REAL,[Kyori4] REAL,[Kyori5] REAL,[Tuukin1] TEXT,[Tuukin2] TEXT,[Tuukin3] TEXT,[Tuukin4] TEXT,[Tuukin5] TEXT,[Teiki1] TEXT,[Teiki2] TEXT,[Teiki3] TEXT,[Teiki4] TEXT,[Teiki5] TEXT,[Kingaku1] INTEGER,[Kingaku2] INTEGER,[Kingaku3] INTEGER,[Kingaku4] INTEGER,[Kingaku5] INTEGER);";
                    break;
                case DBName.繰越台帳:
                    SQL = @"CREATE TABLE [Kurikoshi] ([SyokuinID] TEXT,[Year] INTEGER,[Nenkyuu] INTEGER,[Used] INTEGER);";
                    break;
                case DBName.勤務状況:
                    // The composite key allows only one row per staff member per year and month.
                    SQL = @"CREATE TABLE [KinmuJyoukyou] ([Year] INTEGER,[Month] INTEGER,[SyokuinID] TEXT,[SyukkinnitiSuu] INTEGER,[SyukkinSuu] INTEGER,[SyutyouSuu] INTEGER,[KensyuuSuu] INTEGER,[KensyuuHour] INTEGER,[NenkyuuSuu] REAL,[NenkyuuHour] REAL,[KousaiSuu] INTEGER,[KousaiHour] INTEGER,[SyoubyouSuu] INTEGER,[SyoubyouHour] INTEGER,[SonotaSuu] INTEGER,[SonotaHour] REAL,[KekkinSuu] INTEGER,[KekkinHour] INTEGER,PRIMARY KEY([Year], [Month], [SyokuinID]));";
                    break;
                case DBName.児童手当:
                    SQL = @"CREATE TABLE [Jidouteate] ([Year] INTEGER,[SyokuinID] TEXT,[HuyouID] INTEGER,[Teate2] INTEGER,[Teate3] INTEGER,[Teate4] INTEGER,[Teate5] INTEGER,[Teate6] INTEGER,[Teate7] INTEGER,[Teate8] INTEGER,[Teate9] INTEGER,[Teate10] INTEGER,[Teate11] INTEGER,[Teate12] INTEGER,[Teate1] INTEGER,[ShiharaiDay6] DATETIME,[ShiharaiDay10] DATETIME,[ShiharaiDay2] DATETIME,[RinjiShiharaiDay] DATETIME);";
                    break;
                case DBName.住所録:
                    // Created with no rows; no data is inserted into this table here.
                    SQL = @"CREATE TABLE 'Post_Address' ([Code] TEXT,[PostNo_Old] TEXT,[PostNo] TEXT,[Todouhuken_Kana] TEXT,[Sityouson_Kana] TEXT,[Tyoumei_Kana] TEXT,[Todouhuken] TEXT,[Sityouson] TEXT,[Tyoumei] TEXT,[Kubun1] TEXT,[Kubun2] TEXT,[Kubun3] TEXT,[Kubun4] TEXT,[Kubun5] TEXT,[Kubun6] TEXT);";
                    break;
                default:
                    return;
            }

            using (SQLiteCommand command = new SQLiteCommand(cn) { CommandText = SQL })
            {
                try
                {
                    // Writes the SQL and the ExecuteNonQuery return value to the console as well
                    // as the list-box report.
                    Console.WriteLine(command.CommandText.ToString());
                    Console.WriteLine(command.ExecuteNonQuery().ToString());
                    backgroundWorker.ReportProgress(0, dBName+ "テーブルを作成しました。");
                }
                catch (SQLiteException ex)
                {
                    Console.WriteLine(ex.Message);
                    backgroundWorker.ReportProgress(0, "Error:" + dBName + "テーブルの作成に失敗しました。");
                }
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Converts text to a number for numeric columns: "7" gives 7.0 and "1.5" gives 1.5, both
        /// as doubles parsed with the current culture. Empty or non-numeric text gives DBNull, and
        /// so does DBNull itself, whose ToString is empty.
        /// </summary>
        private object StringToValue(object Value)
        {
            if (double.TryParse(Value.ToString(), out double xVal) == true)
            {
                return xVal;
            }
            else if (int.TryParse(Value.ToString(), out int iVal) == true)
            {
                return iVal;
            }
            else
            {
                return DBNull.Value;
            }
        }

        /// <summary>
        /// Starts the browser at the current folder text; cancelling leaves tb_Folder unchanged.
        /// The folder is only checked when a conversion starts.
        /// </summary>
        private void Cmd_Open_Folder_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog FBD = new FolderBrowserDialog()
            {
                Description = "コピー先のフォルダを指定して下さい。",
                SelectedPath = tb_Folder.Text,
                ShowNewFolderButton = true,
            };

            if (FBD.ShowDialog() == DialogResult.OK)
            {
                tb_Folder.Text = FBD.SelectedPath;
            }
        }
    }
}
