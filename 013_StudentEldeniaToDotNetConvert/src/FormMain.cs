/*
 * Runs a conversion from CSV files in a chosen folder into the SQLite database named in Sp.config,
 * one table for each checked grid row. On load it reads the settings into ClsStaticDB, builds the
 * nine-row list in the DataTable dt and styles the bound grid. Execute backs the database up and
 * turns each checked row into a ClsParameter. It then converts those tables one by one through
 * ConvertFactory, recalculates some ledgers from the freshly read table, and writes totals and
 * results back into dt by row index. Failure messages are opened as a log in Notepad. The grid
 * shows dt directly, so every status change is made on dt rows, not on grid cells.
 */
using Microsoft.VisualBasic;
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Convert;
using StudentEldeniaToDotNetConvert.Ini;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert
{
    public partial class FormMain : Form
    {
        private readonly List<ConvertTable> _ConvertTables = new List<ConvertTable>();
        private DataTable dt = new DataTable();
        /// <summary>
        /// Startup folder of the executable; Sp.config is read from here and the Backup folder is
        /// created under it.
        /// </summary>
        private string _AppPath = Application.StartupPath;
        private ClsIniSettings _appSettings;
        private string _strFlnm;
        /// <summary>
        /// Folder searched for the CSV files; it is set to a desktop subfolder on load and replaced
        /// only when the folder dialog returns OK.
        /// </summary>
        private string _pathFolder = "";
        private string _backupFolder;
        private string _backupFileName;
        private DataTable dtWareki;

        public FormMain()
        {
            InitializeComponent();
        }


        /// <summary>
        /// Must run before any conversion, because ClsStaticDB.StaticDB set here is the database
        /// path that both the backup and ReadTable use. CreateList has to come before DG_Style,
        /// because the grid columns DG_Style indexes exist only once dt is bound.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
        {
            //Sp.configファイル内のDataSourceを入手
            var strIni = Path.Combine(_AppPath, "Sp.config");
            var ini = new ClsIni(strIni);
            _appSettings = ini.IniLoad();
            ClsStaticDB.StaticDB = _appSettings.GetDataSource();
            ClsStaticDB.StaticKihonDB = _appSettings.GetKihonDataSource();


            _pathFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "SP2015(生徒CSV)");
            lblPathFolder.Text = _pathFolder;
            CreateList();
            DG_Style();
        }

        private void chkboxSelect_CheckedChanged(object sender, EventArgs e)
        {
            if (chkboxSelect.Checked)
            {
                AllON();
            }
            else
            {
                AllOff();
            }
        }

        /// <summary>
        /// The column order here fixes the numeric column indexes used in DG_Style. Each row gets 6
        /// values for 7 columns, so 結果 starts as DBNull. The index value equals the row's position
        /// (0 to 8), and CmdExe relies on this both to pick the recalculation and to write results
        /// back with dt.Rows[Index].
        /// </summary>
        private void CreateList()
        {
            dt.Columns.Add("選択", typeof(Boolean));
            dt.Columns.Add("対象データ", typeof(string));
            dt.Columns.Add("CSVデータ名", typeof(string));
            dt.Columns.Add("テーブル名", typeof(string));
            dt.Columns.Add("処理件数/全体件数", typeof(string));
            dt.Columns.Add("index", typeof(int));
            dt.Columns.Add("結果", typeof(string));
            int i = 0;
            dt.Rows.Add(new object[] { true, "生徒台帳", "SE001.csv", "SeitoDaicyo", "",i++});
            dt.Rows.Add(new object[] { true, "ＰＴＡ", "SE002.csv", "PTA", "",i++ });
            dt.Rows.Add(new object[] { true, "クラス", "SE003.csv", "Class", "",i++ });
            dt.Rows.Add(new object[] { true, "出身校", "SE005.csv", "Syussinko", "",i++ });
            dt.Rows.Add(new object[] { true, "設置学科", "SE006.csv", "Gakka", "",i++ });
            dt.Rows.Add(new object[] { true, "卒業台帳", "SE007.csv", "Sotugyo", "",i++ });
            dt.Rows.Add(new object[] { true, "転退台帳", "SE009.csv", "TentaiDaicyo", "",i++ });
            dt.Rows.Add(new object[] { true, "転入出台帳", "SE010.csv", "TennyuTensyutu", "",i++ });
            dt.Rows.Add(new object[] { true, "退休留復", "SE011.csv", "TaigakuKyugaku", "",i++ });

            dataGridView1.DataSource = dt;
        }

        private void CmdEnd_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }

        /// <summary>
        /// Writes through dt rather than grid cells; the data binding carries the change to the
        /// grid.
        /// </summary>
        private void AllON() //テーブル一覧チェックボックス全ON
        {
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                dt.Rows[i]["選択"] = true;
            }

            dataGridView1.Update();
        }

        private void AllOff() //テーブル一覧チェックボックス全OFF
        {
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                dt.Rows[i]["選択"] = false;
            }

            dataGridView1.Update();
        }

        /// <summary>
        /// The テーブル名 and index columns are hidden by name, while widths use fixed positions from
        /// CreateList. Column 2, the CSV name, stays editable so a file with a different name can
        /// be given, and column 0 stays editable for the check box.
        /// </summary>
        private void DG_Style()
        {
            for (int i = 0; i < this.dataGridView1.ColumnCount; i++)
            {
                dataGridView1.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                this.dataGridView1.Columns[i].DefaultCellStyle.Font = new System.Drawing.Font("MSゴシック", 11, FontStyle.Regular);
                if (this.dataGridView1.Columns[i].Name == "テーブル名") this.dataGridView1.Columns[i].Visible = false;
                if (this.dataGridView1.Columns[i].Name == "index") this.dataGridView1.Columns[i].Visible = false;
            }

            this.dataGridView1.Columns[0].Width = 30;
            this.dataGridView1.Columns[1].Width = 210;
            this.dataGridView1.Columns[1].ReadOnly = true;
            this.dataGridView1.Columns[2].Width = 150;
            this.dataGridView1.Columns[4].Width = 140;
            this.dataGridView1.Columns[4].ReadOnly = true;
            this.dataGridView1.Columns[6].Width = 55;
            this.dataGridView1.Columns[6].ReadOnly = true;

            this.dataGridView1.Columns[4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dataGridView1.Columns[6].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            this.dataGridView1.RowHeadersWidth = 30;
            this.dataGridView1.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("MSゴシック", 11, FontStyle.Regular);
            this.dataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
        }

        private void CmdExe_Click(object sender, EventArgs e)
        {
            //変換処理


            this.Cursor = Cursors.WaitCursor;
            //バックアップ
            _backupFolder = Path.Combine(_AppPath, "Backup");
            if (!Directory.Exists(_backupFolder))
            {
                Directory.CreateDirectory(_backupFolder);
            }
            // The timestamp has 14 digits down to the second, so two runs in the same second
            // produce the same file name.
            _backupFileName = "コンバート前DBBackup" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".bak";

            _strFlnm = Path.Combine(_backupFolder, _backupFileName);

            var dbBackup = new DBBackup(ClsStaticDB.StaticDB);
            // If the backup fails nothing is converted; the run stops here with the cursor reset.
            if (!dbBackup.BackUp(_strFlnm)) //バックアップを取る
            {
                this.Cursor = Cursors.Default;
                _strFlnm = "";
                return;
            }

            // Only the count column is cleared, so the 結果 text of rows not processed in this run
            // keeps its earlier value.
            DisplayCountClear();

            // Rows whose 選択 is false or DBNull are left out. The query is lazy and is enumerated
            // twice, once by Count and once by the foreach below.
            var lstCheckRows = dt.AsEnumerable().Where(_x => _x["選択"] as bool? == true); //checkがついている行
            var selectedCount = lstCheckRows.Count();

            if (selectedCount == 0) 
            {
                this.Cursor = Cursors.Default;
                MessageBox.Show("変換対象が選択されていません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            var lstParameters = new List<ClsParameter>(); //変換に必要なパラメーターのリスト

            foreach (var row in lstCheckRows)//変換に必要なパラメーターを生成してリストに入れる
            {
                ClsParameter parameter = new ClsParameter();
                // The file name comes from the editable grid column and is joined to the current
                // folder, e.g. the folder plus SE001.csv for the first row.
                var csvFlnm = Path.Combine(_pathFolder, row["CSVデータ名"].ToString()); //csv
                parameter.CsvPathAndFileName = csvFlnm;
                parameter.TableName = row["テーブル名"].ToString(); //テーブル名
                parameter.TableNameAlias = row["対象データ"].ToString(); //メッセージ＆エラーログ出力時に別名で記載できる //
                parameter.ParentForm = this;
                parameter.Index = row.Field<int>("index");
                lstParameters.Add(parameter);
            }

            //CSVファイルを変換
            var factory = new ConvertFactory();

            var lstHyouzyunKekka = new List<ClsKekka>();
            var calc = new ClsTblReCal();

            // Tables are converted in list order. A failure does not stop the loop, but a cancel
            // ends it at once: the cancelled table gets no recalculation, and later tables are
            // neither converted nor reported.
            foreach (var parameter in lstParameters)
            {
                //具象クラスのオブジェクトを生成
                var tbl = factory.CreateInstance(parameter);
                //変換処理実行
                var kekka = tbl.EldeniaToDotNetConvert();

                lstHyouzyunKekka.Add(kekka);

                if (kekka.StrKekka == "キャンセル")
                {
                    break;
                }

                //学生情報を再計算する
                calc.Pp01Tbl = ReadTable(parameter.TableName);
                if (parameter.Index == 0) calc.DataUpdateSeito(2);
                if (parameter.Index == 5) calc.DataUpdateSotugyo(2);
                if (parameter.Index == 6) calc.DataUpdateTentaiDaicyo(2);
                if (parameter.Index == 7) calc.DataUpdateTenNyuSyutu(2);
                if (parameter.Index == 8) calc.DataUpdateTaiKyugaku(2);


            }
            this.Cursor = Cursors.Default;

            foreach (var row in lstHyouzyunKekka)
            {
                // Index is used as a row position, so this holds only while the index column
                // matches row order in dt.
                dt.Rows[row.Index]["処理件数/全体件数"] = row.Total;
                dt.Rows[row.Index]["結果"] = row.StrKekka;
            }

            var failedCount = lstHyouzyunKekka.Where(_x => _x.StrKekka == "失敗").Count(); //失敗件数
            var canceledCount = lstHyouzyunKekka.Where(_x => _x.StrKekka == "キャンセル").Count(); //キャンセル件数
            if (failedCount == 0 && canceledCount == 0)
            {
                MessageBox.Show("正常に終了しました。", "コンバート処理", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                // A cancel shows its message and then still falls through, so any failures are
                // logged.
                if (canceledCount > 0)
                {
                    MessageBox.Show("処理がキャンセルされました。", "コンバート処理", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                var lstLog = lstHyouzyunKekka.Where(_x => _x.StrKekka == "失敗").Select(_x => _x.LogMsg).ToList();
                var strAll = "";
                foreach (var log in lstLog)
                {
                    strAll += (log + Environment.NewLine);
                }
                // With a cancel but no failures there is nothing to log, so the method ends here.
                if (strAll == "") return;

                // All failure messages go into one trace log, one per line, and its path is handed
                // to LogDisplay.
                var errorLogPath = ClsLog.WriteTraceLog(strAll, null);

                LogDisplay(errorLogPath);
            }
        }

        //再計算する台帳を読み込む
        private DataTable ReadTable(string tableName)
        {
            // Each call opens a connection to the same database path used for the backup and
            // disposes it when the method returns.
            using (var conn = new System.Data.SQLite.SQLiteConnection("Data Source=" + ClsStaticDB.StaticDB))
            {
                var db = new ClsDbSql("select * from " + tableName);
                db.pConn = conn;
                db.read();
                return db.pTable;
            }
        }

        private void DisplayCountClear()
        {
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                dt.Rows[i]["処理件数/全体件数"] = "";
            }
        }

        /// <summary>
        /// Does nothing when the path is empty or the file is missing; otherwise it opens the log
        /// in Notepad and does not wait for it.
        /// </summary>
        private void LogDisplay(string errorLogPath)
        {
            if (errorLogPath == "") return;

            if (!File.Exists(errorLogPath)) return;

            ProcessStartInfo pi = new ProcessStartInfo();
            pi.FileName = "notepad.exe";
            pi.Arguments = errorLogPath;

            Process.Start(pi);
        }

        /// <summary>
        /// If the dialog is cancelled, both the label and _pathFolder keep their previous value.
        /// </summary>
        private void CmdRef_Click(object sender, EventArgs e)
        {
            DialogResult dr = folderDialog.ShowDialog(this);
            if (dr == DialogResult.OK)
            {
                lblPathFolder.Text = this.folderDialog.SelectedPath;
                _pathFolder = lblPathFolder.Text;
            }
        }
    }
}
