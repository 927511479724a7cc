/*
 * Builds a list of conversion targets and runs the conversion for the rows the user checks. On
 * load it reads settings and the data list and shows one grid row per list entry. On Execute it
 * backs up the database first, then runs one converter per checked row in grid order. Each result
 * goes back into the shared DataTable dt through the row's "index" value. Failure messages are
 * gathered into a log file, which is then opened in Notepad.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Net.Configuration;
using System.Windows.Forms;
using StaffEldeniaToDotNetConvert.Cls;
using StaffEldeniaToDotNetConvert.Convert;
using StudentEldeniaToDotNetConvert.Ini;
using StaffEldeniaToDotNetConvert.Lib;

namespace StaffEldeniaToDotNetConvert
{
    public partial class FormMain : Form
    {
        #region private field

        private List<ConvertTable> _ConvertTables = new List<ConvertTable>();
        private ClsIniSettings _appSettings;
        /// <summary>
        /// Data source of the grid. Its columns are added once in CreateList, and the other methods
        /// read and write it by column name.
        /// </summary>
        private DataTable dt = new DataTable();
        private String _AppPath = Application.StartupPath;
        /// <summary>
        /// Folder the CSV files are read from. On load it is the desktop plus cDataList.strFolder;
        /// after a folder is picked it is the chosen folder plus that same subfolder name.
        /// </summary>
        private String _pathFolder = "";
        private ClsDataList cDataList = new ClsDataList();
        /// <summary>
        /// These three are set on every Execute. _strFlnm is reset to "" when the backup fails.
        /// </summary>
        private string _strFlnm;
        private string _backupFolder;
        private string _backupFileName;

        #endregion

        public FormMain()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {

            // Sp.config is read from the folder the executable runs from. The two data sources go
            // into ClsStaticDB, and the backup in CmdExe_Click reads StaticDB from there.
            var strPath = Path.Combine(_AppPath, "Sp.config");
            var clsini = new ClsIni(strPath);
            _appSettings = clsini.IniLoad();

            ClsStaticDB.StaticDB = _appSettings.GetDataSource();
            ClsStaticDB.StaticKihonDB = _appSettings.GetKihonDataSource();
            var strDatasetPath = Path.Combine(_AppPath, "Data.set");
            // Must load before the next lines, because strFolder builds the default path and the
            // list items become the grid rows.
            cDataList.Load(strDatasetPath);

            _pathFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), cDataList.strFolder);
            lblPathFolder.Text = _pathFolder;
            CreateList();

            // Runs after CreateList, because the grid's columns only exist once DataSource is set
            // to dt.
            DG_Style();

        }
        private void chkboxSelect_CheckedChanged(object sender, EventArgs e)
        {
            if (this.chkboxSelect.Checked == true)
            {
                AllON();
            }
            else
            {
                AllOff();
            }
        }



        private void CreateList()
        {
            dt.Columns.Add("選択", typeof(Boolean));
            dt.Columns.Add("対象データ", typeof(string));
            dt.Columns.Add("CSVデータ名", typeof(string));
            dt.Columns.Add("テーブル名", typeof(string));
            dt.Columns.Add("処理件数/全体件数", typeof(string));
            dt.Columns.Add("index", typeof(int));
            dt.Columns.Add("結果", typeof(string));
            // idx starts at -1 and is incremented inside the call, so rows get 0, 1, 2… matching
            // their position in dt. CmdExe_Click relies on this when it writes results through
            // dt.Rows[v.Index].
            var idx = -1;
            foreach (var item in cDataList)
            {
                // Six values are given for seven columns, so "結果" is left unset. strEtcc fills the
                // count column until a run overwrites it.
                dt.Rows.Add(true, item.strName, item.strCsvF, item.strDbNm, item.strEtcc, idx += 1);
            }
            this.dataGridView1.DataSource = dt;

        }

        private void CmdEnd_Click(object sender, EventArgs e)
        {
            Dispose();
        }

        private void AllON()
        {
            for (int intI = 0; intI < this.dt.Rows.Count; intI++)
            {
                this.dt.Rows[intI]["選択"] = true;
            }
            // The checkbox values reach the grid through the binding to dt; Update only repaints
            // invalidated areas.
            dataGridView1.Update();

        }

        private void AllOff()
        {
            for (int intI = 0; intI < this.dt.Rows.Count; intI++)
            {
                this.dt.Rows[intI]["選択"] = false;
            }
            dataGridView1.Update();

        }



        /// <summary>
        /// Widths and read-only flags are set by column position: 0 選択, 1 対象データ, 2 CSVデータ名, 4
        /// count, 6 結果. Changing the column order in CreateList shifts these. Columns 0 and 2 stay
        /// editable, so the user can tick rows and change CSV file names.
        /// </summary>
        private void DG_Style()
        {
            for (int intI = 0; intI < this.dataGridView1.ColumnCount; intI++)
            {
                this.dataGridView1.Columns[intI].SortMode = DataGridViewColumnSortMode.NotSortable;
                this.dataGridView1.Columns[intI].DefaultCellStyle.Font = new Font("MSゴシック", 11, FontStyle.Regular);
                if (dataGridView1.Columns[intI].Name == "テーブル名") this.dataGridView1.Columns[intI].Visible = false;
                if (dataGridView1.Columns[intI].Name == "index") this.dataGridView1.Columns[intI].Visible = false;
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
            this.dataGridView1.ColumnHeadersDefaultCellStyle.Font = new Font("MSゴシック", 11, FontStyle.Regular);
            this.dataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
        }

        private void CmdExe_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;

            // The backup comes before the selection check. If BackUp returns false, nothing is
            // converted.
            _backupFolder = Path.Combine(_AppPath, "Backup");
            if (!Directory.Exists(_backupFolder))
            {
                Directory.CreateDirectory(_backupFolder);
            }

            // The stamp is 14 digits down to the second, so runs in different seconds get
            // different file names.
            _backupFileName = "コンバート前DBBackup"
                              + DateTime.Now.ToString("yyyyMMddHHmmss")
                              + ".bak";
            _strFlnm = Path.Combine(_backupFolder, _backupFileName);
            var dbBackUp = new DBBackup(ClsStaticDB.StaticDB);
            if (!dbBackUp.BackUp(_strFlnm))//bakファイルを作成させてから
            {
                this.Cursor = Cursors.Default;
                _strFlnm = "";
                return;
            }

            // Clears only the count column; old "結果" values stay until the loop below overwrites
            // them.
            DisplayCountClear();

            // The "as bool?" cast turns a DBNull cell into null, which counts as unchecked.
            var rows = dt.AsEnumerable().Where(_x => _x["選択"] as bool? == true);
            var countRows = rows.Count();

            if (countRows == 0)
            {
                MessageBox.Show("変換対象が選択されていません。", "確認", MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);
                this.Cursor = Cursors.Default;
                return;
            }

            var List = new List<ClsParameter>();
            foreach (DataRow row in rows)
            {
                var parameter = new ClsParameter();
                // The file name comes from the grid cell, so an edit made by the user is used
                // here.
                var filePath = Path.Combine(_pathFolder, row["CSVデータ名"].ToString());
                parameter.CsvPathAndFileName = filePath;
                parameter.TableName = row["テーブル名"].ToString();
                parameter.TableNameAlias = row["対象データ"].ToString();
                parameter.ParentForm = this;
                // Carried through the converter into ClsKekka.Index, which picks the dt row for
                // the result.
                parameter.Index = row.Field<int>("index");
                List.Add(parameter);
            }

            var factory = new ConvertFactory();

            var clsKekkas = new List<ClsKekka>();
            foreach (var parameter in List)
            {
                // The factory chooses the converter class from the parameter.
                AbstractConvert convert = factory.CreateInstance(parameter);
                ClsKekka clsKekka = convert.EldeniaToDotNetConvert();
                clsKekkas.Add(clsKekka);
                // The cancelled result is kept, but the remaining selected rows are not run and
                // show no result.
                if (clsKekka.StrKekka == "キャンセル") break;
            }

            this.Cursor = Cursors.Default;

            foreach (var v in clsKekkas)
            {

                dt.Rows[v.Index]["処理件数/全体件数"] = v.Total;
                dt.Rows[v.Index]["結果"] = v.StrKekka;
            }

            // Results are matched by text: "失敗" for failure and "キャンセル" for cancel.
            var cntError = clsKekkas.Where(x => x.StrKekka == "失敗").Count();
            var cntCanel = clsKekkas.Where(x => x.StrKekka == "キャンセル").Count();
            if (cntError == 0 && cntCanel == 0)
            {
                MessageBox.Show("正常に終了しました。", "コンバート処理", MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);
            }
            else
            {
                if (cntCanel > 0)
                {
                    MessageBox.Show("処理がキャンセルされました。", "コンバート処理", MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk);
                }


                // When a run was cancelled with no failures, sb stays "" and the method returns
                // without writing a log.
                var errMsgs = clsKekkas.Where(x => x.StrKekka == "失敗").Select(x => x.LogMsg).ToList();
                var sb = "";
                foreach (var msg in errMsgs)
                {
                    sb = sb + msg + Environment.NewLine;
                }
                if (sb == "") return;
                // WriteTraceLog returns the path of the written log, and LogDisplay opens it.
                var errorLogPath = ClsLog.WriteTraceLog(sb);
                LogDisplay(errorLogPath);
            }

        }

        private void DisplayCountClear()
        {
            for (int intI = 0; intI < this.dt.Rows.Count; intI++)
            {
                this.dt.Rows[intI]["処理件数/全体件数"] = "";
            }
        }


        private void LogDisplay(string errorLogPath)
        {
            // Nothing opens when the path is empty or the file does not exist.
            if (errorLogPath == "")
            {
                return;
            }
            if (!File.Exists(errorLogPath))
            {
                return;
            }
            var startInfo = new ProcessStartInfo();
            //メモ帳を起動
            startInfo.FileName = "notepad.exe";

            startInfo.Arguments = errorLogPath;

            //アプリケーションを起動する
            Process.Start(startInfo);
        }



        private void CmdRef_Click(object sender, EventArgs e)
        {
            // Setting RootFolder to the desktop limits browsing to the desktop tree.
            folderDialog.RootFolder = Environment.SpecialFolder.DesktopDirectory;

            if (folderDialog.ShowDialog() == DialogResult.OK)
            {
                // strFolder is appended to the chosen folder, so the user picks the folder that
                // contains that subfolder.
                _pathFolder = Path.Combine(folderDialog.SelectedPath, cDataList.strFolder);
                lblPathFolder.Text = _pathFolder;
            }

        }
    }
}
