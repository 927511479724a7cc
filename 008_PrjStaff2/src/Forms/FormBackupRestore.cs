/*
 * Provides a backup and restore screen for the application's database file: it copies the file
 * into a backup folder, lists the `.bak` files there that pass `ClsDB.DB_Check`, and can copy a
 * chosen one back over the database or send it to the recycle bin. On load, `LoadXml` reads the
 * auto-backup flag and the folder from an XML settings file, falling back to a `Backup` folder
 * beside the database and creating it if needed. `DBInfoItemsSourceIniAsync` then rescans that
 * folder on a worker thread into `DBFileItemsSource`, and `ListViewUpdate` copies that list into
 * the list view. Backup and delete repeat this scan-then-redraw pair. Changing the folder or the
 * checkbox writes the settings back through `xmlupdate`.
 */
using Microsoft.VisualBasic.FileIO;
using PrjStaff2.DB;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;

namespace PrjStaff2.Forms
{
    #region メインフォーム

    /// <summary>
    /// バックアップ・リストア画面
    /// </summary>
    public class FormBackupRestore : Form
    {
        #region 変数

        /// <summary>
        /// XMLファイル名
        /// </summary>
        private string XmlFileName = Ini.ClsIni.GetXmlPath("BakupRestore");

        /// <summary>
        /// ファイル情報クラス
        /// </summary>
        public class DBInformationItem
        {
            /// <summary>
            /// データベースファイル名
            /// </summary>
            public string DBFileName { get; set; }

            /// <summary>
            /// データベースファイルサイズ
            /// </summary>
            public string FileSize { get; set; }

            /// <summary>
            /// データベースファイル更新日付
            /// </summary>
            public string UpdateDate { get; set; }
        }

        /// <summary>
        /// 自動バックアップ設定フラグ
        /// </summary>
        private bool _AutoBackupFlag = false;

        /// <summary>
        /// 自動バックアップ設定フラグ
        /// </summary>
        public bool AutoBackupFlag
        {
            get { return _AutoBackupFlag; }
            set
            {
                // Returning on an unchanged value keeps the checkbox untouched when the same flag
                // is assigned again.
                if (_AutoBackupFlag == value)
                {
                    return;
                }
                _AutoBackupFlag = value;
                // Unhooking the handler stops the assignment to `Checked` from firing
                // `ChkAutoBackup_CheckedChanged`, which would write the XML file again, for
                // example while `LoadXml` is still reading it.
                ChkAutoBackup.CheckedChanged -= ChkAutoBackup_CheckedChanged;
                ChkAutoBackup.Checked = _AutoBackupFlag;
                ChkAutoBackup.CheckedChanged += ChkAutoBackup_CheckedChanged;
            }
        }

        /// <summary>
        /// 自動バックアップ設定フラグ
        /// </summary>
        private bool _AutoBackupEnabledFlag = false;

        /// <summary>
        /// 自動バックアップ設定フラグ
        /// </summary>
        public bool AutoBackupEnabledFlag
        {
            get { return _AutoBackupEnabledFlag; }
            set
            {
                // An unchanged value leaves the checkbox's enabled state alone.
                if (_AutoBackupEnabledFlag == value)
                {
                    return;
                }
                _AutoBackupEnabledFlag = value;
                // Turning the option off also clears the stored flag through its backing field, so
                // no checkbox event fires and no XML is written.
                if (!_AutoBackupEnabledFlag)
                {
                    _AutoBackupFlag = false;
                }
                ChkAutoBackup.Enabled = _AutoBackupEnabledFlag;
            }
        }

        /// <summary>
        /// バックアップフォルダ名
        /// </summary>
        private string _FolderName = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\');
        /// <summary>
        /// バックアップフォルダ名
        /// </summary>
        public string FolderName
        {
            get { return _FolderName; }
            set
            {
                // Trailing backslashes are ignored, so "C:\Bk\" and "C:\Bk" count as the same
                // folder and nothing happens.
                if (_FolderName.TrimEnd('\\') == value.TrimEnd('\\'))
                {
                    return;
                }
                value = value.TrimEnd('\\');
                // A folder that does not exist is replaced by the `Backup` folder next to the
                // database; that replacement is not checked for existence here.
                if (!Directory.Exists(value))
                {
                    value = Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Backup";
                }
                // This is checked again because the trimming or the fallback may have turned the
                // value into the current folder.
                if (_FolderName == value)
                {
                    return;
                }
                // バックアップフォルダがシステムフォルダと同じだったら終了
                if (value == Path.GetDirectoryName(Ini.StaticDB.DBPathName).TrimEnd('\\'))
                {
                    MessageBox.Show("バックアップフォルダと、システムフォルダを同じフォルダに設定できません。\n\rバックアップフォルダを指定して下さい。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    // Going through the setter clears the flag and unticks the checkbox without
                    // firing its handler; `_FolderName` keeps its old value.
                    AutoBackupFlag = false;
                    return;
                }
                // Only an accepted folder is stored and saved. The continuation below uses the
                // current synchronization context, so `ListViewUpdate` runs on the UI thread once
                // the rescan ends; this requires the setter to be called from the UI thread.
                _FolderName = value;
                // xmlファイルを更新
                xmlupdate();
                // データベースファイル情報ファイル読込
                DBInfoItemsSourceIniAsync().ContinueWith((t) =>
                {
                    // リストビュー初期化
                    ListViewUpdate();
                }, TaskScheduler.FromCurrentSynchronizationContext());
            }
        }

        /// <summary>
        /// データベースファイルリスト
        /// </summary>
        List<DBInformationItem> DBFileItemsSource = new List<DBInformationItem>();

        #endregion

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormBackupRestore()
        {
            // The controls must exist before the list columns, tooltips and shadows below can use
            // them.
            InitializeComponent();
            ListViewIni();
            ToolTipIni();
            // 影作成
            ClsFormCommon.Make_Shadow(this, CmdClose, Controls.Count + 1);
            ClsFormCommon.Make_Shadow(groupBox1, CmdBackup, Controls.Count + 1);
            ClsFormCommon.Make_Shadow(groupBox1, CmdBackupFolderOpen, Controls.Count + 1);
            ClsFormCommon.Make_Shadow(groupBox2, CmdRestore, Controls.Count + 1);
            ClsFormCommon.Make_Shadow(groupBox2, CmdDelete, Controls.Count + 1);
        }

        /// <summary>
        /// ツールチップを初期化
        /// </summary>
        private void ToolTipIni()
        {
            // Delays are in milliseconds: the tip shows after half a second and stays for ten
            // seconds.
            var tooltip1 = new ToolTip() { InitialDelay = 500, AutoPopDelay = 10000 };
            tooltip1.SetToolTip(CmdBackup, "データベースのバックアップを作成します。ファイル名は自動で付けられます。");
            tooltip1.SetToolTip(CmdRestore, "選択されたファイルで、データベースの復元を行います。\nバックアップを作成した後に復元をお願いします。");
            tooltip1.SetToolTip(CmdDelete, "選択されているファイルをゴミ箱に移動します。");
        }

        /// <summary>
        /// フォーム読込
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void FormBackupRestore_Load(object sender, EventArgs e)
        {
            // `LoadXml` sets `_FolderName` directly, bypassing the setter, so loading neither
            // rewrites the XML nor starts a second scan.
            LoadXml();
            TxtFolderName.Text = FolderName;
            // データベースファイル情報ファイル読込
            await DBInfoItemsSourceIniAsync();
            // リストビュー初期化
            ListViewUpdate();
        }

        /// <summary>
        /// フォルダ選択
        /// </summary>
        private void SelectFolder()
        {
            // The dialog opens at the current backup folder.
            var FBD = new FolderBrowserDialog
            {
                Description = "データベースフォルダーの選択",
                SelectedPath = FolderName, // 初期位置の指定
            };
            if (FBD.ShowDialog() == DialogResult.OK)
            {
                // The second button, No, is the default, so pressing Enter keeps the old folder.
                if (MessageBox.Show("バックアップ先フォルダを変更します。", "バックアップフォルダの変更", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                {
                    return;
                }
                // The setter may reject the choice or replace it with the fallback folder, so the
                // text box is filled from `FolderName` rather than from the dialog.
                FolderName = FBD.SelectedPath;
                TxtFolderName.Text = FolderName;
            }
        }

        /// <summary>
        /// データベースファイル情報ファイル読込
        /// </summary>
        private async Task DBInfoItemsSourceIniAsync()
        {
            // A missing folder just empties the list; the restore and delete buttons keep their
            // current enabled state.
            if (!Directory.Exists(FolderName))
            {
                DBFileItemsSource.Clear();
                return;
            }
            List<string> FilesList = new List<string>();
            // The scan runs on a worker thread, and the shared list is cleared there, so the UI
            // must not redraw from it until this task completes.
            await Task.Run(() =>
            {
                // データベースファイル情報ファイル読込
                DBFileItemsSource.Clear();
                // データベースのファイル名を抽出
                foreach (string item in Directory.EnumerateFiles(FolderName, "*.bak"))
                {
                    // Only `.bak` files accepted by `ClsDB.DB_Check` are listed; other files in
                    // the folder are ignored.
                    if (ClsDB.DB_Check(item))
                    {
                        FilesList.Add(item);
                    }
                }
                // データベースのファイル名のみを抽出
                foreach (var item in FilesList)
                {
                    var fileInfo = new FileInfo(item);
                    // Integer division rounds down: 1,536,000 bytes gives 1500 and shows
                    // "1,500KB", and files under 1024 bytes show "0KB". The grouping separator
                    // follows the current culture.
                    long FileSize = fileInfo.Length / 1024;
                    string size = FileSize.ToString("N0") + "KB";
                    // The date uses the current culture's default format and is stored as text, so
                    // the list cannot sort it by date.
                    string dt = fileInfo.LastWriteTime.ToString();
                    DBFileItemsSource.Add(new DBInformationItem() { DBFileName = Path.GetFileName(item), FileSize = size, UpdateDate = dt });
                }
            }).ContinueWith((t) =>
            {
                // After any completed scan, this continuation enables both buttons on the UI
                // thread, whether or not any files were found.
                CmdRestore.Enabled = true;
                CmdDelete.Enabled = true;
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// リストビュー初期化
        /// </summary>
        private void ListViewIni()
        {
            // The column order must match the string array built in `ListViewUpdate`: name, size,
            // date.
            listView1.Columns.Clear();
            var AColumnHeader = new List<ColumnHeader>();
            var ch1 = new ColumnHeader()
            {
                Text = "ファイル名",
                Width = 180,
            };
            AColumnHeader.Add(ch1);
            var ch2 = new ColumnHeader()
            {
                Text = "サイズ",
                Width = 90,
            };
            AColumnHeader.Add(ch2);
            var ch3 = new ColumnHeader()
            {
                Text = "更新日付",
                Width = 190,
            };
            AColumnHeader.Add(ch3);
            listView1.Columns.AddRange(AColumnHeader.ToArray());
        }
        /// <summary>
        /// リストビューデータ更新
        /// </summary>
        private void ListViewUpdate()
        {
            listView1.Items.Clear();
            // `BeginUpdate` and `EndUpdate` suspend redrawing while the rows are added and the
            // columns are resized.
            listView1.BeginUpdate();
            foreach (DBInformationItem item in DBFileItemsSource)
            {
                var lii = new string[] { item.DBFileName, item.FileSize, item.UpdateDate };
                listView1.Items.Add(new ListViewItem(lii));
            }
            // A width of -1 sizes the size and date columns to their longest entry.
            listView1.Columns[1].Width = -1;
            listView1.Columns[2].Width = -1;
            // The name column takes the remaining width minus 30 pixels. For example, with a
            // 483-pixel list, an 80-pixel size column and a 150-pixel date column, it gets 223.
            listView1.Columns[0].Width = listView1.Width - listView1.Columns[1].Width - listView1.Columns[2].Width - 30;
            listView1.EndUpdate();
        }

        /// <summary>
        /// バックアップが可能かチェック
        /// </summary>
        /// <returns></returns>
        private bool CanBackupProc()
        {
            // The check uses the text box rather than `FolderName`. It requires an existing
            // folder, an existing database file, and a folder that differs from the database's
            // own; the comparison is an exact string match, so a trailing backslash makes the
            // folders differ.
            if (Directory.Exists(TxtFolderName.Text) && File.Exists(Ini.StaticDB.DBPathName) && TxtFolderName.Text != Path.GetDirectoryName(Ini.StaticDB.DBPathName).TrimEnd('\\'))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// バックアップ処理
        /// </summary>
        /// <returns></returns>
        private async Task BackupProc()
        {
            if (!CanBackupProc())
            {
                return;
            }
            // Names follow the pattern `<folder>\<database name>_<today>.bak`, so a second backup
            // on the same day needs a suffix.
            string BackupName = $"{TxtFolderName.Text}\\{Path.GetFileNameWithoutExtension(Ini.StaticDB.DBPathName)}_{DateTime.Today.ToSQLiteDateString()}.bak";
            if (File.Exists(BackupName))
            {
                // Suffixes `_01` to `_30` are tried in turn. If all exist, the loop ends on `_30`,
                // and the copy below replaces that file.
                for (int i = 1; i <= 30; i++)
                {
                    BackupName = $"{TxtFolderName.Text}\\{Path.GetFileNameWithoutExtension(Ini.StaticDB.DBPathName)}_{DateTime.Today.ToSQLiteDateString()}_{i:00}.bak";
                    if (!File.Exists(BackupName))
                    {
                        break;
                    }
                }
            }
            try
            {
                // The `true` argument lets the copy overwrite an existing file of the same name.
                File.Copy(Ini.StaticDB.DBPathName, BackupName, true);
                await DBInfoItemsSourceIniAsync();
                // No other line sets this button back to true, so one backup can be made each time
                // the form is opened.
                CmdBackup.Enabled = false;
            }
            catch (Exception)
            {
                // The exception is rethrown so that `CmdBackup_Click` reports it in a message box.
                throw;
            }
        }

        /// <summary>
        /// フォルダ選択ボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Btnフォルダー選択_Click(object sender, EventArgs e)
        {
            SelectFolder();
        }

        /// <summary>
        /// バックアップ作成ボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void CmdBackup_Click(object sender, EventArgs e)
        {
            try
            {
                // When `CanBackupProc` fails, `BackupProc` returns silently, and the folder is
                // still rescanned and redrawn below.
                await BackupProc();
                // データベースファイル情報ファイル読込
                await DBInfoItemsSourceIniAsync();
                // リストビュー初期化
                ListViewUpdate();
            }
            catch (Exception ex)
            {
                // Copy and scan errors from `BackupProc` are shown here as their message text
                // only.
                MessageBox.Show(ex.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 閉じるボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmdClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// 削除ボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void CmdDelete_Click(object sender, EventArgs e)
        {
            // `MultiSelect` is off, so at most one row can be selected and only the first
            // selection is used.
            if (listView1.SelectedItems.Count == 0)
            {
                return;
            }
            // The path is built from the text box, whereas restore builds it from `FolderName`.
            string DBFilePathName = $"{TxtFolderName.Text}\\{listView1.SelectedItems[0].Text}";
            string DBFileName = listView1.SelectedItems[0].Text;
            // A file that has already gone is skipped without a message or a refresh.
            if (!File.Exists(DBFilePathName))
            {
                return;
            }
            try
            {
                // No is the default button, so Enter does not delete the file.
                if (MessageBox.Show($"{DBFileName}\nファイルを削除します。", "バックアップファイルの削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                {
                    return;
                }
                // The file goes to the recycle bin instead of being deleted outright; only error
                // dialogs are shown.
                FileSystem.DeleteFile(DBFilePathName, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
                // データベースファイル情報ファイル読込
                await DBInfoItemsSourceIniAsync();
                // リストビュー初期化
                ListViewUpdate();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 復元ボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void CmdRestore_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count == 0)
            {
                return;
            }
            // The path is built from `FolderName` and the row's file name column.
            string DBFilePathName = $"{FolderName}\\{listView1.SelectedItems[0].Text}";
            string DBFileName = listView1.SelectedItems[0].Text;
            string DBPathName = null;
            // If the file has vanished, the list is refreshed so the stale row disappears, and
            // nothing is restored.
            if (!File.Exists(DBFilePathName))
            {
                // データベースファイル情報ファイル読込
                await DBInfoItemsSourceIniAsync();
                // リストビュー初期化
                ListViewUpdate();
                return;
            }
            // No is the default button, so Enter does not overwrite the database.
            if (MessageBox.Show($"{DBFileName}\nデータベースファイルの復元を行います。", "バックアップファイルの復元確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                return;
            }
            if (Ini.StaticDB.DBPathName == null)
            {
                DBPathName = Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\" + Ini.StaticDB.DBPathName + ".db";
            }
            else
            {
                DBPathName = Ini.StaticDB.DBPathName;
            }
            try
            {
                // The database file is overwritten in place with the chosen backup. Any failure,
                // such as a locked file, is shown as a message and leaves the code here without
                // restoring.
                File.Copy(DBFilePathName, DBPathName, true);
                MessageBox.Show("データベースを復元しました。", "バックアップファイルの復元", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// XMLファイル取込み
        /// </summary>
        public void LoadXml()
        {
            if (File.Exists(XmlFileName))
            {
                try
                {
                    // The settings file is expected to hold an `option` element under its root,
                    // containing the flag and the folder.
                    var item = XDocument.Load(XmlFileName).Root.Element("option");
                    // バックアップフラグ
                    var bF = (string)item.Element("自動バックアップ");
                    bool res;
                    // A missing or unparseable flag counts as false. Assigning through the setter
                    // syncs the checkbox without triggering an XML write.
                    if (bool.TryParse(bF, out res))
                    {
                        AutoBackupFlag = res;
                    }
                    else
                    {
                        AutoBackupFlag = false;
                    }
                    // データベースファイル名
                    _FolderName = string.IsNullOrWhiteSpace((string)item.Element("バックアップフォルダ名")) ? Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Backup" : (string)item.Element("バックアップフォルダ名");
                }
                catch (XmlException)
                {
                    // A malformed XML file is treated like a missing one: auto-backup off and the
                    // default `Backup` folder.
                    AutoBackupFlag = false;
                    _FolderName = Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Backup";
                }
            }
            else
            {
                AutoBackupFlag = false;
                _FolderName = Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Backup";
            }
            // The loaded or default folder is created here, so the later scan normally finds it.
            if (!Directory.Exists(_FolderName))
            {
                Directory.CreateDirectory(_FolderName);
                ClsCommon.SetAccessControl(_FolderName);
            }
            // If the folder is the database's own folder, the checkbox is disabled and the flag is
            // cleared. This comparison does not trim backslashes.
            if (_FolderName == Path.GetDirectoryName(Ini.StaticDB.DBPathName))
            {
                AutoBackupEnabledFlag = false;
            }
            else
            {
                AutoBackupEnabledFlag = true;
            }
        }

        /// <summary>
        /// XMLファイルを更新
        /// </summary>
        private void xmlupdate()
        {
            var option = new XElement("option");
            // A bool is written as "true" or "false", which `bool.TryParse` in `LoadXml` reads
            // back.
            option.SetElementValue("自動バックアップ", AutoBackupFlag);
            // A missing folder is saved as the default `Backup` path instead, so the next load
            // gets a usable value.
            if (Directory.Exists(FolderName))
            {
                option.SetElementValue("バックアップフォルダ名", FolderName);
            }
            else
            {
                option.SetElementValue("バックアップフォルダ名", Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Backup");
            }
            var xmldoc = new XElement("settings", option);
            // This is the same path as `XmlFileName`, recomputed here.
            var XMLFile = Ini.ClsIni.GetXmlPath("BakupRestore");
            if (!Directory.Exists(Path.GetDirectoryName(XMLFile)))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(XMLFile));
                ClsCommon.SetAccessControl(Path.GetDirectoryName(XMLFile));
            }
            // The whole settings file is rewritten on every change.
            xmldoc.Save(XMLFile);
        }

        /// <summary>
        /// チェックボックスチェンジイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ChkAutoBackup_CheckedChanged(object sender, EventArgs e)
        {
            // Each click by the user is saved at once; assignments made in code do not reach this
            // handler, because the setter unhooks it.
            AutoBackupFlag = ChkAutoBackup.Checked;
            xmlupdate();
        }

        /// <summary>
        /// `KeyPreview` is on, so F10 reaches this handler even when a child control has focus.
        /// </summary>
        private void FormBackupRestore_KeyDown(object sender, KeyEventArgs e)
        {
            var KeyCode = e.KeyCode;
            switch (KeyCode)
            {
                case Keys.F10:
                    // F10 reuses the close button's handler.
                    CmdClose_Click(sender, e);
                    break;
            }

        }

        /// <summary>
        /// バックアップフォルダーを開く
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmdBackupFolderOpen_Click(object sender, EventArgs e)
        {
            // The backup folder path is passed to `Process.Start` to open it.
            Process.Start(FolderName);
        }


        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// Holds the designer-managed components that `Dispose` releases.
        /// </summary>
        private IContainer components = null;
        private Button CmdBackup;
        private TextBox TxtFolderName;
        private GroupBox groupBox1;
        private StatusStrip statusStrip1;
        private GroupBox groupBox2;
        private ListView listView1;
        private Button CmdRestore;
        private Button Btnフォルダー選択;
        private SplitContainer splitContainer1;
        private Button CmdClose;
        private Button CmdDelete;
        private Label label1;
        private Label lbl_Title;
        private Label label2;
        private ToolStripStatusLabel StatusbarMessage;
        private CheckBox ChkAutoBackup;
        private Button CmdBackupFolderOpen;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // Components are released only on an explicit dispose, not during finalization.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// `CmdRestore` and `CmdDelete` start disabled and are enabled only after the first folder
        /// scan completes.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(FormBackupRestore));
            CmdBackup = new Button();
            TxtFolderName = new TextBox();
            groupBox1 = new GroupBox();
            CmdBackupFolderOpen = new Button();
            ChkAutoBackup = new CheckBox();
            label2 = new Label();
            label1 = new Label();
            Btnフォルダー選択 = new Button();
            statusStrip1 = new StatusStrip();
            StatusbarMessage = new ToolStripStatusLabel();
            groupBox2 = new GroupBox();
            CmdDelete = new Button();
            listView1 = new ListView();
            CmdRestore = new Button();
            splitContainer1 = new SplitContainer();
            CmdClose = new Button();
            lbl_Title = new Label();
            groupBox1.SuspendLayout();
            statusStrip1.SuspendLayout();
            groupBox2.SuspendLayout();
            ((ISupportInitialize)splitContainer1).BeginInit();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            SuspendLayout();
            // 
            // CmdBackup
            // 
            CmdBackup.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            CmdBackup.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            CmdBackup.Location = new Point(13, 207);
            CmdBackup.Name = "CmdBackup";
            CmdBackup.Size = new Size(379, 35);
            CmdBackup.TabIndex = 4;
            CmdBackup.Text = "バックアップ作成";
            CmdBackup.UseVisualStyleBackColor = true;
            CmdBackup.Click += CmdBackup_Click;
            // 
            // TxtFolderName
            // 
            TxtFolderName.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            TxtFolderName.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            TxtFolderName.Location = new Point(13, 94);
            TxtFolderName.Name = "TxtFolderName";
            TxtFolderName.Size = new Size(335, 20);
            TxtFolderName.TabIndex = 1;
            // 
            // groupBox1
            // 
            groupBox1.Controls.Add(CmdBackupFolderOpen);
            groupBox1.Controls.Add(ChkAutoBackup);
            groupBox1.Controls.Add(label2);
            groupBox1.Controls.Add(label1);
            groupBox1.Controls.Add(Btnフォルダー選択);
            groupBox1.Controls.Add(TxtFolderName);
            groupBox1.Controls.Add(CmdBackup);
            groupBox1.Dock = DockStyle.Fill;
            groupBox1.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            groupBox1.Location = new Point(10, 10);
            groupBox1.Margin = new Padding(10);
            groupBox1.Name = "groupBox1";
            groupBox1.Padding = new Padding(10);
            groupBox1.Size = new Size(407, 413);
            groupBox1.TabIndex = 0;
            groupBox1.TabStop = false;
            groupBox1.Text = "バックアップ";
            // 
            // CmdBackupFolderOpen
            // 
            CmdBackupFolderOpen.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            CmdBackupFolderOpen.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            CmdBackupFolderOpen.Location = new Point(13, 365);
            CmdBackupFolderOpen.Name = "CmdBackupFolderOpen";
            CmdBackupFolderOpen.Size = new Size(379, 35);
            CmdBackupFolderOpen.TabIndex = 6;
            CmdBackupFolderOpen.Text = "バックアップフォルダ開く";
            CmdBackupFolderOpen.UseVisualStyleBackColor = true;
            CmdBackupFolderOpen.Click += CmdBackupFolderOpen_Click;
            // 
            // ChkAutoBackup
            // 
            ChkAutoBackup.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            ChkAutoBackup.Location = new Point(35, 269);
            ChkAutoBackup.Name = "ChkAutoBackup";
            ChkAutoBackup.Size = new Size(357, 47);
            ChkAutoBackup.TabIndex = 5;
            ChkAutoBackup.Text = "アプリケーションの終了時に、\r\n自動的にバックアップを作成する。";
            ChkAutoBackup.UseVisualStyleBackColor = true;
            ChkAutoBackup.CheckedChanged += ChkAutoBackup_CheckedChanged;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            label2.Location = new Point(17, 161);
            label2.Name = "label2";
            label2.Size = new Size(201, 26);
            label2.TabIndex = 3;
            label2.Text = "データベースのバックアップを行います。\r\nファイル名は自動で付与されます。";
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            label1.Location = new Point(16, 72);
            label1.Name = "label1";
            label1.Size = new Size(101, 13);
            label1.TabIndex = 0;
            label1.Text = "バックアップフォルダ";
            // 
            // Btnフォルダー選択
            // 
            Btnフォルダー選択.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            Btnフォルダー選択.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            Btnフォルダー選択.Location = new Point(352, 93);
            Btnフォルダー選択.Name = "Btnフォルダー選択";
            Btnフォルダー選択.Size = new Size(40, 22);
            Btnフォルダー選択.TabIndex = 2;
            Btnフォルダー選択.Text = "...";
            Btnフォルダー選択.TextAlign = ContentAlignment.TopCenter;
            Btnフォルダー選択.UseVisualStyleBackColor = true;
            Btnフォルダー選択.Click += Btnフォルダー選択_Click;
            // 
            // statusStrip1
            // 
            statusStrip1.ImageScalingSize = new Size(24, 24);
            statusStrip1.Items.AddRange(new ToolStripItem[] { StatusbarMessage });
            statusStrip1.Location = new Point(0, 533);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Size = new Size(984, 22);
            statusStrip1.TabIndex = 3;
            statusStrip1.Text = "statusStrip1";
            // 
            // StatusbarMessage
            // 
            StatusbarMessage.Name = "StatusbarMessage";
            StatusbarMessage.Size = new Size(0, 17);
            // 
            // groupBox2
            // 
            groupBox2.Controls.Add(CmdDelete);
            groupBox2.Controls.Add(listView1);
            groupBox2.Controls.Add(CmdRestore);
            groupBox2.Dock = DockStyle.Fill;
            groupBox2.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            groupBox2.Location = new Point(10, 10);
            groupBox2.Margin = new Padding(10);
            groupBox2.Name = "groupBox2";
            groupBox2.Padding = new Padding(10);
            groupBox2.Size = new Size(509, 413);
            groupBox2.TabIndex = 0;
            groupBox2.TabStop = false;
            groupBox2.Text = "リストア";
            // 
            // CmdDelete
            // 
            CmdDelete.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            CmdDelete.Enabled = false;
            CmdDelete.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            CmdDelete.Location = new Point(191, 365);
            CmdDelete.Name = "CmdDelete";
            CmdDelete.Size = new Size(172, 35);
            CmdDelete.TabIndex = 2;
            CmdDelete.Text = "バックアップ削除";
            CmdDelete.UseVisualStyleBackColor = true;
            CmdDelete.Click += CmdDelete_Click;
            // 
            // listView1
            // 
            listView1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            listView1.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            listView1.FullRowSelect = true;
            listView1.GridLines = true;
            listView1.HideSelection = false;
            listView1.Location = new Point(13, 32);
            listView1.MultiSelect = false;
            listView1.Name = "listView1";
            listView1.Size = new Size(483, 327);
            listView1.TabIndex = 0;
            listView1.UseCompatibleStateImageBehavior = false;
            listView1.View = View.Details;
            // 
            // CmdRestore
            // 
            CmdRestore.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            CmdRestore.Enabled = false;
            CmdRestore.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            CmdRestore.Location = new Point(13, 365);
            CmdRestore.Name = "CmdRestore";
            CmdRestore.Size = new Size(172, 35);
            CmdRestore.TabIndex = 1;
            CmdRestore.Text = "バックアップ復元";
            CmdRestore.UseVisualStyleBackColor = true;
            CmdRestore.Click += CmdRestore_Click;
            // 
            // splitContainer1
            // 
            splitContainer1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            splitContainer1.Location = new Point(12, 52);
            splitContainer1.Margin = new Padding(10);
            splitContainer1.Name = "splitContainer1";
            splitContainer1.Panel1.Controls.Add(groupBox1);
            splitContainer1.Panel1.Padding = new Padding(10);
            splitContainer1.Panel2.Controls.Add(groupBox2);
            splitContainer1.Panel2.Padding = new Padding(10);
            splitContainer1.Size = new Size(960, 433);
            splitContainer1.SplitterDistance = 427;
            splitContainer1.TabIndex = 1;
            // 
            // CmdClose
            // 
            CmdClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            CmdClose.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 128);
            CmdClose.Location = new Point(872, 493);
            CmdClose.Name = "CmdClose";
            CmdClose.Size = new Size(100, 32);
            CmdClose.TabIndex = 2;
            CmdClose.Text = "閉じる (F10)";
            CmdClose.UseVisualStyleBackColor = true;
            CmdClose.Click += CmdClose_Click;
            // 
            // lbl_Title
            // 
            lbl_Title.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            lbl_Title.BackColor = Color.MidnightBlue;
            lbl_Title.Font = new Font("MS UI Gothic", 15.75F, FontStyle.Bold, GraphicsUnit.Point, 128);
            lbl_Title.ForeColor = SystemColors.Window;
            lbl_Title.Location = new Point(12, 9);
            lbl_Title.Name = "lbl_Title";
            lbl_Title.Size = new Size(960, 36);
            lbl_Title.TabIndex = 0;
            lbl_Title.Text = "バックアップ・リストア";
            lbl_Title.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // FormBackupRestore
            // 
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(984, 555);
            Controls.Add(lbl_Title);
            Controls.Add(CmdClose);
            Controls.Add(splitContainer1);
            Controls.Add(statusStrip1);
            Icon = (Icon)resources.GetObject("$this.Icon");
            KeyPreview = true;
            MinimumSize = new Size(597, 560);
            Name = "FormBackupRestore";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "バックアップ・リストア";
            Load += FormBackupRestore_Load;
            KeyDown += FormBackupRestore_KeyDown;
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            groupBox2.ResumeLayout(false);
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)splitContainer1).EndInit();
            splitContainer1.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }

    #endregion
}
