/*
 * Loads the document records of one fiscal year into a bound grid, filters them by keyword, number
 * range and extraction option, lets the user edit, paste, clear, delete and import rows, and
 * writes the staged changes back to SQLite in one transaction. FormSerch_Load fills the year list,
 * then DataTableIni loads the selected year and binds it, and DataTableIni2 merges the five
 * earlier years in the background; TextSerch awaits that task before searching. TextSerch splits
 * the search box into JyoukenList and, on a worker thread, collects matching 文書番号 values into
 * NoList under LockObject; SetRowfilter turns year, range, NoList and the radio option into the
 * BindingSource filter. DataDic groups loaded rows by year and is the pool each search scans, and
 * FormClosing reads a non-null Cts as work still in progress.
 */
using PrjDoc.Common;
using PrjDoc.Csv;
using PrjDoc.CSV;
using PrjDoc.DB;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Security.Permissions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace PrjDoc.Forms
{
    public partial class FormSerch : Form
    {
        /// <summary>
        /// 年度のコンボボックス項目ソース
        /// </summary>
        public List<CommonComboBoxItem> NendoList { get => _NendoList; set { if (_NendoList == value) { return; } _NendoList = value; } }
        /// <summary>
        /// The setter ignores reassignment of the same list instance; nothing else happens on
        /// change.
        /// </summary>
        public List<CommonComboBoxItem> ColumnList { get => _ColumnList; set { if (_ColumnList == value) { return; } _ColumnList = value; } }

        /// <summary>
        /// Japanese culture whose calendar the constructor swaps for JapaneseCalendar; it is
        /// static, so each new form reassigns it, and minDateTime and maxDateTime read their range
        /// from it.
        /// </summary>
        private static CultureInfo ci;
        /// <summary>
        /// Lookup tables built by GetTable when the class is first used, so the database must be
        /// reachable before the first FormSerch exists; 保存年 comes from the 保存期限 entry, which maps
        /// to the 保存年 table.
        /// </summary>
        private static DataTable 大分類 = GetTable(TableName.大分類);
        private static DataTable 中分類 = GetTable(TableName.中分類);
        private static DataTable 保存年 = GetTable(TableName.保存期限);
        /// <summary>
        /// Selected fiscal year, set from CmbNendo on load and on each change; DataTableIni,
        /// DataTableIni2 and CSV export all query by it.
        /// </summary>
        private int Nendo;
        private DataTable _DataTable;

        /// <summary>
        /// The loaded 文書 table: first the selected year, later merged with the five earlier years.
        /// Its change tracking is what 登録 saves and what the undo menus and FormClosing inspect.
        /// </summary>
        private DataTable DataTable
        {
            get { return _DataTable; }
            set
            {
                _DataTable = value;
            }
        }

        /// <summary>
        /// Key into SerchTitleList and SerchDataColumnList. A new value refreshes the search label
        /// and reruns the search; the same value does nothing. It must be a key of
        /// SerchDataColumnList (1 to 9), because the search worker indexes that dictionary
        /// directly.
        /// </summary>
        public int SerchID { get => _SerchID; set { if (_SerchID == value) { return; } _SerchID = value; SerchTitleUpdate(); Common_SelectedIndexChanged(null, new EventArgs()); } }

        /// <summary>
        /// Earliest and latest dates the Japanese calendar supports; com_ColumnChanging turns
        /// parsed dates outside this range into DBNull.
        /// </summary>
        private DateTime minDateTime => ci.DateTimeFormat.Calendar.MinSupportedDateTime;

        private DateTime maxDateTime => ci.DateTimeFormat.Calendar.MaxSupportedDateTime;

        /// <summary>
        /// Sits between DataTable and the grid: its Filter from SetRowfilter decides which rows are
        /// shown, and EndEdit commits grid edits into DataTable.
        /// </summary>
        private BindingSource BindingSource = new BindingSource();

        /// <summary>
        /// Phrase picker opened with F1 beside the current cell and hidden again by a click on the
        /// form.
        /// </summary>
        private Ctr.PhrasePicker Panel;
        /// <summary>
        /// Search helper shown under the search box while it has focus; its PropertyChanged event
        /// sets SerchID.
        /// </summary>
        private Ctr.SerchAssist PanelAssist;

        /// <summary>
        /// Background load of the five earlier years, started at the end of FormSerch_Load;
        /// TextSerch awaits it so DataDic is complete before any search.
        /// </summary>
        private Task? BackTask;
        /// <summary>
        /// 文書番号 values of rows matching the current words; being a set, branches sharing one number
        /// count once. Guarded by LockObject.
        /// </summary>
        private HashSet<int> NoList = new();

        /// <summary>
        /// 年度・番号・枝番・データテーブルの行データ
        /// </summary>
        public Dictionary<long, HashSet<DataRow>> DataDic = new();


        /// <summary>
        /// Column templates bound by DataPropertyName to the 文書 columns. A column object can belong
        /// to only one DataGridView, so DataTableIni adds clones, which lets every form instance
        /// reuse this static set.
        /// </summary>
        private static HashSet<DataGridViewColumn> DataGridVIewColumns = new()
        {
            new DataGridViewTextBoxColumn(){Name = "rowid",DataPropertyName= "rowid"},
            new DataGridViewTextBoxColumn(){Name = "年度",DataPropertyName= "年度"},
            new DataGridViewTextBoxColumn(){Name = "発行番号",DataPropertyName= "発行番号"},
            new DataGridViewTextBoxColumn(){Name = "発行日付",DataPropertyName= "発行日付"},
            new DataGridViewTextBoxColumn(){Name = "受付日付",DataPropertyName= "受付日付"},
            new DataGridViewTextBoxColumn(){Name = "文書番号",DataPropertyName= "文書番号"},
            new DataGridViewTextBoxColumn(){Name = "枝番",DataPropertyName= "枝番"},
            new DataGridViewTextBoxColumn(){Name = "発送日付",DataPropertyName= "発送日付"},
            new DataGridViewTextBoxColumn(){Name = "発信人",  DataPropertyName = "発信人"},
            new DataGridViewTextBoxColumn(){Name = "受信人",  DataPropertyName = "受信人"},
            new DataGridViewTextBoxColumn(){Name = "題名",    DataPropertyName = "題名"},
            new DataGridViewTextBoxColumn(){Name = "大分類",  DataPropertyName = "大分類"},
            new DataGridViewTextBoxColumn(){Name = "中分類",  DataPropertyName = "中分類"},
            new DataGridViewTextBoxColumn(){Name = "小分類",  DataPropertyName = "小分類"},
            new DataGridViewTextBoxColumn(){Name = "保存期限",   DataPropertyName = "保存期限"},
            new DataGridViewTextBoxColumn(){Name = "回答期限",   DataPropertyName = "回答期限"},
            new DataGridViewTextBoxColumn(){Name = "出張日付1",  DataPropertyName = "出張日付1"},
            new DataGridViewTextBoxColumn(){Name = "記号1",      DataPropertyName = "記号1"},
            new DataGridViewTextBoxColumn(){Name = "出張日付2",  DataPropertyName = "出張日付2"},
            new DataGridViewTextBoxColumn(){Name = "記号2",      DataPropertyName = "記号2"},
            new DataGridViewTextBoxColumn(){Name = "出張日付3",  DataPropertyName = "出張日付3"},
            new DataGridViewTextBoxColumn(){Name = "記号3",      DataPropertyName = "記号3"},
            new DataGridViewTextBoxColumn(){Name = "出張日付4",  DataPropertyName = "出張日付4"},
            new DataGridViewTextBoxColumn(){Name = "開催地",     DataPropertyName = "開催地"},
            new DataGridViewTextBoxColumn(){Name = "場所",       DataPropertyName = "場所"},
            new DataGridViewTextBoxColumn(){Name = "出会者1",    DataPropertyName = "出会者1"},
            new DataGridViewTextBoxColumn(){Name = "出会者2",    DataPropertyName = "出会者2"},
            new DataGridViewTextBoxColumn(){Name = "配布先",     DataPropertyName = "配布先"},
            new DataGridViewTextBoxColumn(){Name = "その他",    DataPropertyName = "その他"},
            new DataGridViewTextBoxColumn(){Name = "備考",       DataPropertyName = "備考"},
            new DataGridViewTextBoxColumn(){Name = "配布日付",    DataPropertyName = "配布日付"},
            new DataGridViewTextBoxColumn(){Name = "発送方法",   DataPropertyName = "発送方法"},
            new DataGridViewTextBoxColumn(){Name = "刊行物",     DataPropertyName = "刊行物"},
            new DataGridViewTextBoxColumn(){Name = "flnm",      DataPropertyName = "flnm"},
            new DataGridViewTextBoxColumn(){Name = "伺い内容",   DataPropertyName = "伺い内容"},
        };

        /// <summary> 検索対象項目、固定対象項目表示リスト </summary>
        private Dictionary<int, string> SerchTitleList = new()
        {
            { 1, "【 すべて 】"},
            { 2, "【 通　常 】"},
            { 3, "【 発行日付 】"},
            { 4, "【 日　付 】" },
            { 5, "【 番　号 】" },
            { 6, "【 場　所 】" },
            { 7, "【 配布先 】" },
            { 8, "【 人　物 】" },
            { 9, "【 内　容 】" },
        };

        /// <summary> 検索対象項目、検索対象項目リスト </summary>
        private Dictionary<int, HashSet<string>> SerchDataColumnList = new()
        {
            { 1, new() {"発行番号","文書番号","発信人","受信人","題名","大分類","中分類","小分類","開催地","場所","出会者1","出会者2","配布先","その他","備考","発送方法","刊行物","flnm","伺い内容","発行日付","受付日付","発送日付","回答期限","出張日付1","出張日付2","出張日付3","出張日付4","配布日付"} },
            { 2, new() {"文書番号","発行番号","題名","配布先"} },
            { 3, new() {"発行日付"} },
            { 4, new() {"発行日付","受付日付","発送日付","回答期限","出張日付1","出張日付2","出張日付3","出張日付4","配布日付"} },
            { 5, new() {"発行番号","文書番号"} },
            { 6, new() {"開催地","場所"} },
            { 7, new() {"配布先" } },
            { 8, new() {"発信人","受信人","出会者1","出会者2","配布先"} },
            { 9, new() {"題名","その他","備考"} },
        };

        /// <summary>
        /// Cancellation source shared by loading, searching and the column-layout menus; a new
        /// search cancels the previous one through it, and FormClosing cancels it instead of
        /// prompting while it is set.
        /// </summary>
        private CancellationTokenSource? Cts;

        /// <summary>
        /// Starts at 1, the 【 すべて 】 entry that searches every text and date column.
        /// </summary>
        private int _SerchID = 1;

        /// <summary> ロック用オブジェクト </summary>
        private object LockObject = new object();

        /// <summary>
        /// Search words split from the search box, duplicates dropped by the set. Rebuilt by
        /// TextSerch under LockObject and read by the worker, SetRowfilter and CellFormatting.
        /// </summary>
        private HashSet<string> JyoukenList = new();
        /// <summary>
        /// Last row filter built by SetRowfilter, assigned to BindingSource.Filter.
        /// </summary>
        private string FilterStr;

        private List<CommonComboBoxItem> _NendoList = new();

        private List<CommonComboBoxItem> _ColumnList = new();
        /// <summary>
        /// Style for cells containing a search word; DgvIni builds it pink, BtnFont_Click replaces
        /// it with CadetBlue and bold white text.
        /// </summary>
        private DataGridViewCellStyle HighlightCellStyle;

        /// <summary>
        /// Selects the lookup table in GetTable; 保存期限 maps to the 保存年 table.
        /// </summary>
        private enum TableName
        {
            大分類 = 0,
            中分類 = 1,
            小分類 = 2,
            保存期限 = 3,
        }

        /// <summary>
        /// Builds the designer controls, sets up the Japanese-calendar culture, fixes the minimum
        /// size to the designed size, shows the initial search label, and adds the two floating
        /// panels hidden on top of the form's controls.
        /// </summary>
        public FormSerch()
        {
            InitializeComponent();
            // The 表示 menu's フォント... item opens the font dialog (BtnFont_Click).
            表示VToolStripMenuItem.DropDownItems.Add("フォント...", null, BtnFont_Click);
            /// <summary>和暦用カルチャ</summary>
            ci = new CultureInfo("ja-JP");
            // Swapping in JapaneseCalendar changes the supported date range that minDateTime and
            // maxDateTime report.
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            // Taken after InitializeComponent, so the form cannot shrink below its designed
            // layout.
            MinimumSize = this.Size;
            SerchTitleUpdate();
            Panel = new Ctr.PhrasePicker()
            {
                BorderStyle = BorderStyle.FixedSingle
            };
            Controls.Add(Panel);
            Panel.Visible = false;
            // Directly under the search panel: with the designer layout panel1 sits at (552,79)
            // and is 51 high, so the helper appears at (552,130) with the same 546 width.
            Point point = new Point(panel1.Location.X, panel1.Location.Y + panel1.Height);
            PanelAssist = new Ctr.SerchAssist()
            {
                BorderStyle = BorderStyle.FixedSingle,
                Location = point,
                Width = panel1.Width,
            };
            Controls.Add(PanelAssist);
            PanelAssist.Visible = false;

            PanelAssist.PropertyChanged += PanelAssist_PropertyChanged;
        }

        /// <summary>
        /// Enterキーで次のコントロールへ移動する
        /// </summary>
        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter, with or without Shift but without Ctrl or Alt, moves focus like Tab;
            // Shift+Enter goes backwards because ProcessTabKey receives false.
            if ((keyData & Keys.KeyCode) == Keys.Return && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                Control control = this.ActiveControl;
                if (control == null)
                {
                    // With no focused control the key is reported handled and dropped.
                    return true;
                }

                // Controls with these names keep the normal Enter handling; every other control
                // gets Enter turned into a focus move.
                switch (control.Name)
                {
                    case "CmdReg":
                        return false;
                    case "Cmd_Close":
                        return false;
                    case "TxtTekiyou":
                        return false;
                    default:
                        this.ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                        return true;
                }
            }
            // Any other key, and Enter with Ctrl or Alt, takes the default dialog-key path.
            return base.ProcessDialogKey(keyData);
        }

        private void PanelAssist_PropertyChanged(object? sender, Ctr.SerchAssist.PropertyChangedEventArgs e)
        {
            Console.WriteLine("ID:{0}", e.Id.ToString());

            // Goes through the property setter, so a different Id refreshes the label and reruns
            // the search.
            SerchID = e.Id;
        }

        private async void FormSerch_Load(object? sender, EventArgs e)
        {

            // A fresh source for the load; FormClosing cancels it if the form is closed before
            // loading ends.
            Cts = new CancellationTokenSource();
            var token = Cts.Token;

            /// ダブルバッファを有効にする
            ClsFormCommon.EnableDoubleBuffering(dataGridView1);

            // Fiscal year list; the continuation runs on the UI thread because it touches
            // CmbNendo.
            Task task = ClsCommon.GetNendoListAsync().ContinueWith(t =>
            {
                CmbNendo.DataSource = t.Result;
                CmbNendo.ValueMember = "Value";
                CmbNendo.DisplayMember = "Display";
                // Preselects the current fiscal year, which starts in April: in February 2025 the
                // key is 2024, in May 2025 it is 2025.
                CmbNendo.SelectedItem = t.Result.FirstOrDefault(r => r.SortKeyNum == (DateTime.Now.Month < 4 ? DateTime.Now.Year - 1 : DateTime.Now.Year));
                // Attached only after the list is bound and a year selected, so filling the combo
                // does not start a search.
                CmbNendo.SelectedIndexChanged += new EventHandler(Common_SelectedIndexChanged);
                // Nendo must be set before DataTableIni, which queries by it.
                int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out Nendo);
            }, TaskScheduler.FromCurrentSynchronizationContext());
            try
            {
                await task;
            }
            catch
            {
                // If the year list fails, loading stops and the grid stays empty with the search
                // box disabled.
                return;
            }

            // Loads and binds the selected year, then writes any fault to the console, applies the
            // first filter and enables the search box, which the designer leaves disabled.
            task = DataTableIni(token).ContinueWith((t, state) =>
            {
                if (task.IsFaulted)
                {
                    Console.WriteLine(task.Exception.Message);
                }
                SetRowfilter();
                TxtSerch.Enabled = true;
            }, token, TaskScheduler.FromCurrentSynchronizationContext());
            try
            {
                await task;
            }
            catch
            {
                Console.WriteLine(task.Exception.Message);
                return;
            }

            // Not awaited: earlier years load in the background while the current year is already
            // usable.
            BackTask = DataTableIni2(token);

            // Attached once the table exists; from here on every column change, by edit, paste,
            // clear or import, passes through the date normalisation and the multi-cell copy.
            DataTable.ColumnChanged += com_ColumnChanged;
            DataTable.ColumnChanging += com_ColumnChanging;


            // Load is done; clearing Cts tells FormClosing that nothing is in progress.
            Cts.Dispose();
            Cts = null;
            dataGridView1.Select();
        }


        /// <summary>
        /// Normalises any proposed value that DateTime.TryParse accepts, whatever the column:
        /// inside the Japanese calendar's supported range it becomes the parsed DateTime, outside
        /// it becomes DBNull. Values that do not parse pass through unchanged.
        /// </summary>
        void com_ColumnChanging(object? sender, DataColumnChangeEventArgs e)
        {
            DateTime output;
            //日時型に変換できるか判定する
            if (DateTime.TryParse(e.ProposedValue?.ToString(), out output))
            {
                if (output >= minDateTime && output <= maxDateTime)
                {
                    e.ProposedValue = output;
                }
                else
                {
                    e.ProposedValue = DBNull.Value;
                }
            }
        }
        /// <summary>
        /// When several cells are selected, copies the new value of the changed cell into every
        /// other editable selected cell of the same column, so one edit fills the column selection.
        /// </summary>
        void com_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            // Detached while copying: each item.Value assignment changes the table again and would
            // re-enter this handler.
            DataTable.ColumnChanged -= com_ColumnChanged;

            // With a single selected cell there is nothing to copy.
            if (dataGridView1.SelectedCells.Count > 1)
            {
                foreach (DataGridViewCell item in dataGridView1.SelectedCells)
                {
                    if (!item.ReadOnly)
                    {
                        if (e.Column.ColumnName == dataGridView1.Columns[item.ColumnIndex].Name)
                        {
                            item.Value = e.ProposedValue;
                        }
                    }
                }
            }

            // Reattached so later edits copy again.
            DataTable.ColumnChanged += com_ColumnChanged;
        }

        /// <summary>
        /// Builds a lookup table with the source schema: a leading 指定なし row with null ID (for 中分類
        /// one per distinct ID, with null ID2), then every source row by ID with a display Name. A
        /// 大分類 row with ID 3 and Name X gets Name "3:X"; 中分類 uses ID2 in place of ID; 保存年 keeps the
        /// bare Name.
        /// </summary>
        private static DataTable GetTable(TableName tableName)
        {
            Dictionary<TableName, string> TableDic = new Dictionary<TableName, string>()
            {
                {TableName.大分類,"大分類"},
                {TableName.中分類,"中分類"},
                {TableName.小分類,"小分類"},
                {TableName.保存期限,"保存年"}
            };

            // LIMIT 0 returns the columns and no rows, giving an empty table with the right schema
            // to fill.
            DataTable dtR = ClsDB.ExecuteQuery($"SELECT * FROM {TableDic[tableName]} Limit 0;");
            DataRow row = dtR.NewRow();

            if (tableName == TableName.中分類)
            {
                // One 指定なし row per 中分類 group, so each parent ID gets its own empty choice.
                DataTable dtR2 = ClsDB.ExecuteQuery($"SELECT * FROM {TableDic[tableName] } GROUP BY ID ORDER BY ID");

                foreach (DataRow dc in dtR2.Rows)
                {
                    row = dtR.NewRow();
                    row["ID"] = dc["ID"];
                    row["ID2"] = DBNull.Value;
                    row["Name"] = "指定なし";
                    dtR.Rows.Add(row);
                }
            }
            else
            {
                row["ID"] = DBNull.Value;
                row["Name"] = "指定なし";
                dtR.Rows.Add(row);
            }

            DataTable dtR3 = ClsDB.ExecuteQuery($"SELECT * FROM {TableDic[tableName]} ORDER BY ID");

            foreach (DataRow dc in dtR3.Rows)
            {
                row = dtR.NewRow();
                row["ID"] = dc["ID"];
                if (tableName == TableName.中分類)
                {
                    row["ID2"] = dc["ID2"];
                    row["Name"] = dc["ID2"]?.ToString() + ":" + dc["Name"].ToString();
                }
                else
                if (tableName == TableName.保存期限)
                {
                    row["Name"] = dc["Name"].ToString();
                }
                else
                {
                    row["Name"] = dc["ID"]?.ToString() + ":" + dc["Name"].ToString();
                }
                dtR.Rows.Add(row);
            }

            return dtR;
        }
        private void SerchTitleUpdate()
        {
            if (SerchTitleList.ContainsKey(SerchID))
            {
                lblSerchText2.TextList = new List<Ctr.TextColor>
                {
                    new Ctr.TextColor(){ Text="検　索　", Color=Color.Black },
                    new Ctr.TextColor(){ Text=" 検索項目：", Color=Color.Blue },
                    new Ctr.TextColor(){ Text=SerchTitleList[SerchID], Color=Color.Blue },
                };
            }
            else
            {
                lblSerchText2.TextList = new List<Ctr.TextColor>
                {
                    new Ctr.TextColor(){ Text="検　索", Color=Color.Black },
                };
            }
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private async Task DataTableIni(CancellationToken token)
        {
            // Loads only the selected year's rows, ordered by 年度 then 文書番号 and 枝番 descending, so
            // the newest numbers come first in the grid.
            DataTable = await ClsDB.SelectDB_RowIDAsync(DBName.文書, $"年度 = {Nendo}", "年度, 文書番号 DESC, 枝番 DESC");

            foreach (DataRow row in DataTable.Rows)
            {
                if (token.IsCancellationRequested)
                {
                    // Cancellation leaves DataDic partly filled and the grid unbound.
                    return;
                }

                // Rows whose 年度 does not parse as a number stay out of DataDic and are therefore
                // never searched.
                if (long.TryParse(row["年度"].ToString(), out long year))
                {
                    if (DataDic.ContainsKey(year))
                    {
                        DataDic[year].Add(row);
                    }
                    else
                    {
                        DataDic[year] = new HashSet<DataRow>() { row };
                    }
                }
            }

            BindingSource.DataSource = DataTable;

            // Columns come only from DataGridVIewColumns; automatic generation would add one for
            // every table column.
            dataGridView1.AutoGenerateColumns = false;

            try
            {
                dataGridView1.Columns.Clear();
                foreach (DataGridViewColumn cn in DataGridVIewColumns)
                {
                    System.Console.WriteLine("{0}", cn.Name);
                    // Cloned because the static template columns are shared by all form instances
                    // and a column cannot join a second grid.
                    dataGridView1.Columns.Add((DataGridViewColumn)cn.Clone());
                }
            }
            catch (AggregateException)
            {
                throw;
            }

            // If called off the UI thread, grid binding is marshalled back with Invoke; otherwise
            // it runs directly with the same steps.
            if (InvokeRequired)
            {
                Invoke(new Action(() =>
                {
                    this.dataGridView1.SuspendLayout();
                    // Hidden while binding and applying the layout, then shown again, so the grid
                    // is not repainted for each column change.
                    dataGridView1.Visible = false;
                    dataGridView1.DataSource = BindingSource;
                    DgvIni(token);
                    dataGridView1.Visible = true;
                    this.dataGridView1.ResumeLayout();
                }));
            }
            else
            {
                this.dataGridView1.SuspendLayout();
                dataGridView1.Visible = false;
                dataGridView1.DataSource = BindingSource;
                DgvIni(token);
                dataGridView1.Visible = true;
                this.dataGridView1.ResumeLayout();
            }
        }

        /// <summary>
        /// <summary>SerchParts</summary>
        /// </summary>
        /// <returns></returns>
        private async Task DataTableIni2(CancellationToken token)
        {
            Stopwatch Sw = new Stopwatch();
            Sw.Start();
            // The five years before the selected one: for Nendo 2024 the range is 2019 to 2023.
            IEnumerable<int> WhereText = Enumerable.Range(Nendo - 5, 5);
            var DataTable2 = await ClsDB.SelectDB_RowIDAsync(DBName.文書, $"年度 IN ({string.Join(",", WhereText.ToList())})", "年度, 文書番号 DESC, 枝番 DESC");
            // Merged into the bound table, so the earlier years are present but stay hidden by the
            // 年度 clause of the row filter until chosen.
            DataTable.Merge(DataTable2);

            /// row追加処理
            foreach (DataRow row in DataTable.Rows)
            {
                if (token.IsCancellationRequested)
                {
                    return;
                }

                // Walks every row again, the selected year included; DataDic holds sets, so rows
                // already added by DataTableIni are not duplicated.
                if (long.TryParse(row["年度"].ToString(), out long year))
                {
                    if (DataDic.ContainsKey(year))
                    {
                        DataDic[year].Add(row);
                    }
                    else
                    {
                        DataDic[year] = new HashSet<DataRow>() { row };
                    }
                }
            }

            // The year combo is enabled only here, after the earlier years are in DataTable and
            // DataDic.
            CmbNendo.Enabled = true;

            // Elapsed time of this background load is written to the console in three formats.
            Sw.Stop();
            System.Console.WriteLine("■処理Aにかかった時間");
            TimeSpan ts = Sw.Elapsed;
            System.Console.WriteLine(string.Format("　{0}", ts));
            System.Console.WriteLine(string.Format("　{0}時間 {1}分 {2}秒 {3}ミリ秒", ts.Hours, ts.Minutes, ts.Seconds, ts.Milliseconds));
            System.Console.WriteLine(string.Format("　{0}ミリ秒", Sw.ElapsedMilliseconds));
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private async void Common_SelectedIndexChanged(object? sender, EventArgs e)
        {
            // Shared handler for the year combo, radio buttons, number boxes and search box: reads
            // the year, recolours the headers and reruns the search. If the selected value does
            // not parse, nothing happens.
            if (!int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out Nendo))
            {
                return;
            }

            try
            {
                // Headers stay dark blue for the year ToSeirekiNendo returns for today and turn
                // light steel blue for any other year.
                if (Nendo == DateTime.Today.ToSeirekiNendo())
                {
                    lbl_Title.BackColor = Color.MidnightBlue;
                    LblNendo.BackColor = Color.MidnightBlue;
                    LblCount.BackColor = Color.MidnightBlue;
                }
                else
                {
                    lbl_Title.BackColor = Color.LightSteelBlue;
                    LblNendo.BackColor = Color.LightSteelBlue;
                    LblCount.BackColor = Color.LightSteelBlue;
                }

                await TextSerch();

                // Search finished; its cancellation source is released.
                if (Cts != null)
                {
                    Cts.Dispose();
                    Cts = null;
                }
            }
            catch (Exception ex)
            {
                // Errors from the search are shown in a message box.
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private async Task TextSerch()
        {
            // Searches the selected year's rows for the words in the search box, stores matching
            // 文書番号 values in NoList, then lets SetRowfilter show them. This local Nendo shadows
            // the field.
            int Nendo;
            // Waits for the earlier years to finish loading, so DataDic is complete for whichever
            // year is chosen.
            await BackTask;

            if (!int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out Nendo))
            {
                return;
            }

            // Repaints the grid so highlights follow the new words.
            dataGridView1.Invalidate();

            if (Cts == null)
            {
                Cts = new CancellationTokenSource();
            }
            else
            {
                // A search already running is cancelled; its worker stops at its next token check.
                Cts.Cancel();
                Cts = new CancellationTokenSource();
            }
            var token = Cts.Token;

            ///全角スペースはとりあえず半角スペースに変換
            string serch = TxtSerch.Text.Replace(",", " ").Replace("　", " ").Replace("、", " ").Replace("，", " ");
            // Half- and full-width commas, the ideographic comma and full-width spaces have become
            // spaces, so "a、b" splits into a and b; blank pieces from repeated separators are
            // skipped.
            lock (LockObject)
            {
                JyoukenList.Clear();
                string[] WhereText = serch.Split(' ');

                for (int i = 0; i < WhereText.Length; i++)
                {
                    string item = WhereText[i];
                    //半角スペースなら次へ
                    if (string.IsNullOrWhiteSpace(item))
                    {
                        continue;
                    }
                    JyoukenList.Add(item);
                }
            }

            // No words, or no loaded rows for the year: NoList is cleared and the filter falls
            // back to year, range and option only.
            if (JyoukenList.Count == 0 || !DataDic.ContainsKey(Nendo))
            {
                if (Cts != null)
                {
                    Cts.Dispose();
                    Cts = null;
                }
                NoList.Clear();
                SetRowfilter();
                return;
            }
            // Range from the two number boxes. "20" and blank gives 20 to int.MaxValue; blank and
            // "5" gives 0 to 5, since the failed parse leaves Min at 0; "30" and "10" is swapped
            // to 10 to 30; both blank gives 0 to int.MaxValue.
            int Min = 0;
            int Max = int.MaxValue;

            // When TxtMin parses, the || skips TxtMax, which is why TxtMax is parsed again inside.
            if (int.TryParse(TxtMin.Text, out Min) || int.TryParse(TxtMax.Text, out Max))
            {
                if (!int.TryParse(TxtMax.Text, out Max))
                {
                    Max = int.MaxValue;
                }
                if (Min > Max)
                {
                    int t = Min;
                    Min = Max;
                    Max = t;
                }
            }
            else
            {
                Max = int.MaxValue;
            }

            // Scans on a worker thread; the lock keeps SetRowfilter from reading NoList while it
            // is rebuilt.
            await Task.Run(() =>
            {
                lock (LockObject)
                {
                    NoList.Clear();

                    if (!DataDic.ContainsKey(Nendo))
                    {
                        return;
                    }

                    // Only rows of the selected year are scanned.
                    foreach (DataRow row in DataDic[Nendo])
                    {
                        if (token.IsCancellationRequested)
                        {
                            return;
                        }
                        // AND starts true and ANDs each word's result; OR starts false and ORs
                        // them. For words a and b and a row containing only a, AND gives false and
                        // OR gives true.
                        bool result = RdAnd.Checked;
                        bool r = false;
                        foreach (string word in JyoukenList)
                        {
                            r = false;
                            // A word matches a row when any column in the current SerchID set is
                            // non-blank, the row's 文書番号 lies within Min..Max, and the column text
                            // contains the word as tested by ContainsIgnoreCaseWidth.
                            foreach (string item in this.SerchDataColumnList[SerchID])
                            {
                                if (token.IsCancellationRequested)
                                {
                                    return;
                                }

                                // Deleted rows are skipped; their current values cannot be read.
                                if (row.RowState != DataRowState.Deleted)
                                {
                                    if (row.RowState != DataRowState.Deleted)
                                    {
                                        if (!string.IsNullOrWhiteSpace(row[item].ToString()))
                                        {
                                            // A 文書番号 that does not parse counts as 0, so it passes
                                            // only when the range includes 0.
                                            int.TryParse(row["文書番号"].ToString(), out int No);
                                            if (No >= Min && No <= Max)
                                            if (row[item].ToString().ContainsIgnoreCaseWidth(word))
                                            {
                                                r = true;
                                                break;
                                            }
                                        }
                                    }
                                }
                            }
                            if (RdAnd.Checked)
                            {
                                result &= r;
                            }
                            else
                            {
                                result |= r;
                            }
                        }
                        if (result)
                        {
                            // The number, not the row, is recorded; SetRowfilter then shows every
                            // row of the year carrying that number.
                            NoList.Add(int.Parse(row["文書番号"].ToString()));
                        }
                    }
                }
                if (token.IsCancellationRequested)
                    return;
            }, token)
             .ContinueWith(task =>
             {
                 // Skips the filter when the shared source is already cancelled, as FormClosing
                 // does.
                 if (Cts != null && Cts.IsCancellationRequested)
                     return;
                 SetRowfilter();
             }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private void SetRowfilter()
        {
            // Builds the filter from year, number range, search matches and extraction option,
            // then updates the count. Year 2024, range 10 to 30, matches 12 and 15 and the 出張
            // option give "年度 = 2024 And (文書番号 >= 10 And 文書番号 <= 30) And 文書番号 IN(12,15) And (Not
            // 出張日付1 Is Null Or ...)".
            if (!int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out int Nendo))
            {
                return;
            }

            FilterStr = $"年度 = {Nendo}";

            //番号抽出フィルター設定
            if (int.TryParse(TxtMin.Text, out int minValue) || int.TryParse(TxtMax.Text, out int maxValue))
            {
                // Same parse pattern as TextSerch, but a reversed range such as 30 and 10 is not
                // swapped here; the range clause is simply left out.
                if (!int.TryParse(TxtMax.Text, out maxValue))
                {
                    maxValue = int.MaxValue;
                }
                if (minValue <= maxValue)
                {
                    FilterStr += $" And (文書番号 >= {minValue} And 文書番号 <= {maxValue})";
                }
            }

            lock (LockObject)
            {
                // Once words exist the IN clause is always added; with no matches DefaultIfEmpty
                // makes it IN(-1), which keeps valid syntax and shows only rows numbered -1.
                if (NoList.Count > 0 || JyoukenList.Count > 0)
                {
                    FilterStr += $" And 文書番号 IN({string.Join(",", this.NoList.DefaultIfEmpty(-1))})";
                }
            }

            // Only the first checked radio button in the group adds a clause; 指定なし adds none.
            foreach (Control ctr in GbFilter.Controls)
            {
                if (ctr is RadioButton rdo)
                {
                    if (rdo.Checked)
                    {
                        string name = rdo.Name;
                        switch (name)
                        {
                            case "RdNon":
                                {
                                    break;
                                }
                            case "Rd回答期限":
                                {
                                    // Keeps rows whose 回答期限 is today or later, compared against
                                    // the string ToSQLiteDateString gives for today.
                                    FilterStr += " And 回答期限 >= '" + DateTime.Today.ToSQLiteDateString() + "'";
                                    break;
                                }
                            case "Rd出張":
                                {
                                    // Keeps rows with at least one of the four 出張日付 filled.
                                    FilterStr += $" And (Not 出張日付1 Is Null Or Not 出張日付2 Is Null Or Not 出張日付3 Is Null Or Not 出張日付4 Is Null)";
                                    break;
                                }
                        }
                        break;
                    }
                }
            }

            BindingSource.Filter = FilterStr;
            /// filterの抽出件数から抽出した件数を表示する
            if (DataDic.ContainsKey(Nendo))
            {
                // Counts matched numbers, not rows, against all rows loaded for the year; with no
                // words NoList is empty, so it reads 0 / total.
                LblCount.Text = $"検索件数：{NoList.Count.ToString("N0")} / {DataDic[Nendo].Count.ToString("N0")} 件";
            }
            else
            {
                LblCount.Text = $"検索件数：{0} / {0} 件";
            }
        }

        /// <summary>
        /// Applies the column layout: font, wrapping, highlight style, read-only, visibility, width
        /// and alignment, then display order and freezing. The two 表示 menu toggles rerun it, which
        /// also resets the grid font and highlight to the values set here.
        /// </summary>
        private void DgvIni(CancellationToken token)
        {
            var columns = GetDgvColumnName();

            // Display positions 0 to 5 for the leading columns; the flag marks the column whose
            // freezing follows the 題名で固定する menu.
            Dictionary<string, (int, bool)> frozenName = new()
            {
                { "文書番号",( 0,false)},
                { "枝番",( 1,false)},
                { "受付日付",( 2,false)},
                { "配布先",  ( 3,false)},
                { "配布日付",( 4,false)},
                { "題名",    ( 5,true)},
            };

            DataGridView dgv = dataGridView1;
            dgv.Font = new Font("MS UI Gothic", 11, FontStyle.Regular);
            dgv.AlternatingRowsDefaultCellStyle.Font = dgv.Font;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            HighlightCellStyle = new DataGridViewCellStyle(dgv.DefaultCellStyle)
            {
                BackColor = Color.FromArgb(255, 228, 241),
                ForeColor = Color.Black,
                Font = new Font(dgv.Font.FontFamily, dgv.Font.Size, FontStyle.Regular)
            };

            foreach (DataGridViewColumn item in dgv.Columns)
            {
                if (token.IsCancellationRequested)
                {
                    return;
                }

                // Clicking a header cannot re-sort; rows stay in load order.
                item.SortMode = DataGridViewColumnSortMode.NotSortable;

                // Looked up by header text; a column missing from the map keeps its settings.
                // Tuple fields: Item2 visible, Item3 width, Item4 read-only.
                if (columns.ContainsKey(item.HeaderText))
                {
                    item.ReadOnly = columns[item.HeaderText].Item4;
                    item.HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter;
                    item.Visible = columns[item.HeaderText].Item2;
                    item.Width = Math.Max(columns[item.HeaderText].Item3, item.MinimumWidth);   // Mono refuses a width under MinimumWidth
                }

                // Alignment by data type: integers right, DateTime centred, text and anything else
                // left.
                switch (item.ValueType?.Name)
                {
                    case "Int32":
                    case "Int64":
                        item.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;
                    case "String":
                        item.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                    case "DateTime":
                        item.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    default:
                        item.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }
            }

            ///frozenNameは固定のDictionaryの値を元に列を固定にする。
            foreach (var frozen in frozenName)
            {
                if (token.IsCancellationRequested)
                {
                    return;
                }

                dgv.Columns[frozen.Key].DisplayIndex = frozen.Value.Item1;
                if (frozen.Value.Item2)
                {
                    // Freezing a column also freezes every column displayed before it, so with 題名
                    // at display index 5 the six leading columns stay fixed while scrolling.
                    dgv.Columns[frozen.Key].Frozen = 題名で固定するToolStripMenuItem.Checked;
                }
                else
                {
                    dgv.Columns[frozen.Key].Frozen = false;
                }
            }

            ///「題名」で固定表示以外の時は「枝番」列を固定する。
            if (!題名で固定するToolStripMenuItem.Checked)
            {
                // With the menu unchecked, 文書番号 and 枝番 at positions 0 and 1 stay fixed instead.
                dgv.Columns["枝番"].Frozen = true;
            }
        }

        /// <summary>
        /// DataGridViewのカラムのプロパティーを返す
        /// </summary>
        /// <returns></returns>
        private Dictionary<string, (string, bool, int, bool)> GetDgvColumnName()
        {
            // Column settings keyed by data column: header text, visible, width, read-only. The
            // default set shows the working columns, the すべての項目 set nearly all; rowid, 年度, 刊行物 and
            // flnm stay hidden in both, and only 文書番号 and 枝番 are read-only.
            if (!すべての項目を表示するToolStripMenuItem.Checked)
            {
                return new()
                {
                    { "rowid",           ("rowid",     false,  0,  false   )},
                    { "年度",           ("年度",     false,  0,  false   )},
                    { "発行番号",        ("発行番号",  false,  120,false   )},
                    { "発行日付",        ("発行\n日付", false, 90, false     )},
                    { "受付日付",        ("受付日付",  true,  120, false   )},
                    { "文書番号",        ("No",       true,  50,  true    )},
                    { "枝番",           ("枝番",     true,  50,  true    )},
                    { "発送日付",        ("発送日付",  false, 120, false   )},
                    { "発信人",         ("発信人",   false, 150, false    )},
                    { "受信人",         ("受信人",   false, 150, false    )},
                    { "題名",           ("題　名",   true, 280, false    )},
                    { "大分類",         ("大分類",   false, 80, false     )},
                    { "中分類",         ("中分類",   false, 80, false     )},
                    { "小分類",         ("小分類",   false, 80, false     )},
                    { "保存期限",      ("保存",     false, 50, false     )},
                    { "回答期限",       ("回答期限", false, 120, false    )},
                    { "出張日付1",      ("出張日",   false, 120, false    )},
                    { "記号1",          ("区分",     false,  30, false    )},
                    { "出張日付2",      ("出張日",   false, 120, false    )},
                    { "記号2",          ("区分",     false,  30, false    )},
                    { "出張日付3",      ("出張日",   false, 120, false    )},
                    { "記号3",          ("区分",     false,  30, false    )},
                    { "出張日付4",      ("出張日",   false, 120, false    )},
                    { "開催地",         ("開催地",   false, 200, false  )},
                    { "場所",           ("場　所",   false, 200, false  )},
                    { "出会者1",        ("出会者",   true, 100, false    )},
                    { "出会者2",        ("出会者",   true, 100, false    )},
                    { "配布先",         ("配布先",   true, 80, false    )},
                    { "その他",        ("その他",  false, 200, false  )},
                    { "備考",           ("備　考",   false, 200, false  )},
                    { "配布日付",        ("配布日付",  true,  120, false    )},
                    { "発送方法",       ("発送方法",   false, 80, false    )},
                    { "刊行物",         ("刊行物",   false, 80, false    )},
                    { "flnm",          (" ",        false, 30, false    )},
                    { "伺い内容",       ("伺い内容",   false, 300, false    )},
                };
            }
            else
            {
                return new()
                {
                    { "rowid",           ("rowid",     false,  0,  false   )},
                    { "年度",           ("年度",     false,  0,  false   )},
                    { "発行番号",        ("発行番号",  true,  120,false   )},
                    { "発行日付",        ("発行\n日付", true, 90, false     )},
                    { "受付日付",        ("受付日付",  true,  120, false   )},
                    { "文書番号",        ("No",       true,  50,  true    )},
                    { "枝番",           ("枝番",     true,  50,  true    )},
                    { "発送日付",        ("発送日付",  true,  120, false   )},
                    { "発信人",         ("発信人",   true, 150, false    )},
                    { "受信人",         ("受信人",   true, 150, false    )},
                    { "題名",           ("題　名",   true, 280, false    )},
                    { "大分類",         ("大分類",   true, 80, false     )},
                    { "中分類",         ("中分類",   true, 80, false     )},
                    { "小分類",         ("小分類",   true, 80, false     )},
                    { "保存期限",      ("保存",     true, 50, false     )},
                    { "回答期限",       ("回答期限", true, 120, false    )},
                    { "出張日付1",      ("出張日",   true, 120, false    )},
                    { "記号1",          ("区分",     true,  30, false    )},
                    { "出張日付2",      ("出張日",   true, 120, false    )},
                    { "記号2",          ("区分",     true,  30, false    )},
                    { "出張日付3",      ("出張日",   true, 120, false    )},
                    { "記号3",          ("区分",     true,  30, false    )},
                    { "出張日付4",      ("出張日",   true, 120, false    )},
                    { "開催地",         ("開催地",   true, 200, false  )},
                    { "場所",           ("場　所",   true, 200, false  )},
                    { "出会者1",        ("出会者",   true, 100, false    )},
                    { "出会者2",        ("出会者",   true, 100, false    )},
                    { "配布先",         ("配布先",   true, 80, false    )},
                    { "その他",        ("その他",  true, 200, false  )},
                    { "備考",           ("備　考",   true, 200, false  )},
                    { "配布日付",        ("配布日付",  true,  120, false    )},
                    { "発送方法",       ("発送方法",   true, 80, false    )},
                    { "刊行物",         ("刊行物",   false, 80, false    )},
                    { "flnm",          (" ",        false, 30, false    )},
                    { "伺い内容",       ("伺い内容",   true, 300, false    )},
                };
            }
        }

        private void dataGridView1_CellFormatting(object? sender, DataGridViewCellFormattingEventArgs e)
        {
            // Gives each cell its column's normal style, or the highlight style when highlighting
            // is on and the value contains any search word.
            var gridView = (DataGridView)sender;
            // Mono's column InheritedStyle holds only the column's own settings (no font or colours);
            // it is built here from the grid's defaults, as .NET does.
            var columnStyle = new DataGridViewCellStyle(gridView.DefaultCellStyle);
            columnStyle.ApplyStyle(gridView.Columns[e.ColumnIndex].DefaultCellStyle);
            columnStyle.Font = gridView.Font;
            if (!ハイライト表示を行うToolStripMenuItem.Checked)
            {
                e.CellStyle = columnStyle;
                return;
            }

            // No words, nothing to highlight.
            if (JyoukenList.Count == 0)
            {
                e.CellStyle = columnStyle;
                return;
            }

            bool f = false;

            foreach (var item in JyoukenList)
            {
                if (e.Value != null && e.Value.ToString().ContainsIgnoreCaseWidth(item))
                {
                    e.CellStyle = HighlightCellStyle;
                    // The shared highlight style takes this column's alignment, so numbers stay
                    // right-aligned and dates centred.
                    e.CellStyle.Alignment = gridView.Columns[e.ColumnIndex].InheritedStyle.Alignment;
                    f = true;
                    break;
                }
            }

            if (!f)
            {
                e.CellStyle = columnStyle;
            }
        }

        private void CmdClose_Click(object? sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Applies the chosen font to the grid and rebuilds the highlight style from it in
        /// CadetBlue with white bold text; Cancel leaves both unchanged.
        /// </summary>
        private void BtnFont_Click(object? sender, EventArgs e)
        {
            FontDialog fd = new FontDialog()
            {
                ShowColor = false,
                Font = dataGridView1.Font,
                AllowVerticalFonts = false
            };
            if (fd.ShowDialog() != DialogResult.Cancel)
            {
                DataGridView dgv = dataGridView1;
                dgv.Font = fd.Font;
                HighlightCellStyle = new DataGridViewCellStyle(dgv.DefaultCellStyle)
                {
                    BackColor = Color.CadetBlue,
                    ForeColor = Color.White,
                    Font = new Font(dgv.Font.FontFamily, dgv.Font.Size, FontStyle.Bold)
                };
            }
        }


        private void Common_Enter(object? sender, EventArgs e)
        {

            // Selects the whole text on entering a box so typing replaces it; entering the search
            // box also shows the search helper, which TxtSerch_Leave hides.
            if (sender is not TextBox item)
            {
                return;
            }

            item.SelectAll();

            if (item.Equals(TxtSerch))
            {
                PanelAssist.BringToFront();
                PanelAssist.Visible = true;
            }
        }

        /// <summary>
        /// Handler for the search box's clear button: drops the matches, reapplies the filter and
        /// returns focus to the box.
        /// </summary>
        private void BtnClear_Click(object? sender, EventArgs e)
        {
            NoList.Clear();
            SetRowfilter();
            TxtSerch.Select();
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private void FormSerch_FormClosing(object? sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            // While a load or search holds Cts, closing only cancels it and goes ahead without the
            // unsaved-changes prompt.
            if (this.Cts != null)
            {
                this.Cts.Cancel();
                return;
            }

            // Validate commits a pending cell edit so GetChanges sees it.
            this.Validate();

            if (DataTable?.GetChanges() != null)
            {
                if (System.Windows.Forms.MessageBox.Show("データの変更がありますが、登録されていません。\n\n終了しますか？", "確認", System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) == System.Windows.Forms.DialogResult.Cancel)
                {
                    e.Cancel = true;
                    return;
                }
                else
                {
                    // OK discards the edits in memory; nothing is written to the database.
                    DataTable.RejectChanges();
                }
            }

            // Every column is unfrozen before the form closes.
            foreach (DataGridViewColumn dgvc in dataGridView1.Columns)
            {
                dataGridView1.Columns[dgvc.Index].Frozen = false;
            };
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private void FormSerch_KeyDown(object? sender, KeyEventArgs e)
        {
            // KeyPreview is on, so F5 (register) and F10 (close) work whichever control has focus.
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(sender, e);
                    break;
                case Keys.F10:
                    CmdClose_Click(sender, e);
                    break;
            }
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private void Cmd_Delete_Click(object? sender, EventArgs e)
        {
            // Needs whole-row selection; a cell-only selection leaves SelectedRows empty.
            if (dataGridView1.SelectedRows.Count == 0)
            {
                return;
            }
            if (System.Windows.Forms.MessageBox.Show("データを削除します。", "質問", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.No)
            {
                return;
            }
            foreach (DataGridViewRow? item in dataGridView1.SelectedRows)
            {
                // Removing a bound row deletes its DataRow, marking an existing row Deleted; the
                // database row goes only when 登録 saves.
                dataGridView1.Rows.Remove(item);
            }
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private void Cmd_Cancel_Click(object? sender, EventArgs e)
        {

        }

        /// <summary>
        /// SerchParts
        /// </summary>

        private async void Cmd_Enter_Click(object? sender, EventArgs e)
        {
            // Commits pending edits, then saves only the changed rows. Nothing changed, or rows
            // with errors, stop it with a message; a failed or throwing save leaves the in-memory
            // changes pending.
            this.Validate();
            dataGridView1.EndEditRow();
            if (DataTable.GetChanges() == null)
            {
                System.Windows.Forms.MessageBox.Show("更新されたデータがありません。", "情報", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                return;
            }
            if (DataTable.HasErrors)
            {
                System.Windows.Forms.MessageBox.Show("エラーデータを修正してください。", "情報", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                return;
            }

            /// 更新処理
            try
            {
                if (!await DB_ProcAsync(DBName.文書, DataTable.GetChanges()))
                {
                    System.Windows.Forms.MessageBox.Show("登録に失敗しました。", "エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    return;
                }
            }
            catch (Exception x)
            {
                System.Windows.Forms.MessageBox.Show(x.Message, "エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                return;
            }
            // Accepting marks every row unchanged and drops deleted ones, so the next save does
            // not send them again.
            DataTable.AcceptChanges();
            System.Windows.Forms.MessageBox.Show("登録しました。", "情報", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="dataTable"></param>
        /// <returns></returns>
        public static async Task<bool> DB_ProcAsync(DBName dBName, DataTable dataTable)
        {
            // Writes a change set to SQLite on one connection in one transaction: deletes, then
            // updates, then inserts. It commits only if all three succeed, otherwise rolls back,
            // and returns that outcome. A null table, as GetChanges gives with no changes, returns
            // false without touching the database.
            if (dataTable == null)
            {
                return false;
            }

            using var cn = new System.Data.SQLite.SQLiteConnection(ClsDB.GetConnectionString());
            cn.Open();

            bool result_delete = false, result_insert = false, result_update = false;

            using (var tran = cn.BeginTransaction())
            {
                // Every statement takes its table name from the change table's TableName.
                result_delete = await DB_DeleteAsync(dBName, cn, dataTable);
                result_insert = await DB_UpdateAsync(dBName, cn, dataTable);
                result_update = await DB_InsertAsync(dBName, cn, dataTable);

                if (result_delete && result_insert && result_update)
                {
                    tran.Commit();
                }
                else
                {
                    tran.Rollback();
                }
            }

            cn.Close();
            return (result_delete && result_insert && result_update);
        }

        /// <summary>
        /// One DELETE per deleted row, keyed on the table's first column. A view filtered to
        /// Deleted rows exposes their original values, so item[0] still yields the key. The first
        /// SQLite error ends the loop with false.
        /// </summary>
        private static async Task<bool> DB_DeleteAsync(DBName dBName, System.Data.SQLite.SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var ID = dataTable.Columns[0].ColumnName;
            DataView dvS = new(dataTable)
            {
                RowStateFilter = DataViewRowState.Deleted
            };
            return await Task.Run(() =>
            {
                foreach (DataRowView item in dvS)
                {
                    using var cmd = new System.Data.SQLite.SQLiteCommand(cn)
                    {
                        CommandText = "DELETE FROM " + dataTable.TableName + " WHERE " + ID + " = @id"
                    };
                    cmd.Parameters.AddWithValue("@id", item[0]);
                    try
                    {
                        Console.WriteLine(cmd.CommandText.ToString());
                        Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                    }
                    catch (System.Data.SQLite.SQLiteException x)
                    {
                        Console.WriteLine(x.ToString());
                        return false;
                    }
                }
                return true;
            });
        }

        /// <summary>
        /// One INSERT per added row. The value list comes from ClsDB.Get_Values with no column
        /// list, so it must cover the table's columns in their stored order. The first SQLite error
        /// returns false.
        /// </summary>
        private static async Task<bool> DB_InsertAsync(DBName dBName, System.Data.SQLite.SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            var DB_Fields = await ClsDB.Get_DB_FieldsAsync(dBName, false);

            DataView dvS = new(dataTable)
            {
                RowStateFilter = DataViewRowState.Added
            };

            return await Task.Run(() =>
            {
                foreach (DataRowView item in dvS)
                {
                    using var cmd = new System.Data.SQLite.SQLiteCommand(cn)
                    {
                        CommandText = "INSERT INTO " + dataTable.TableName + " VALUES (" + ClsDB.Get_Values(item.Row, false, DB_Fields) + ");"
                    };
                    try
                    {
                        Console.WriteLine(cmd.CommandText);
                        cmd.ExecuteNonQuery();
                    }
                    catch (System.Data.SQLite.SQLiteException x)
                    {
                        Console.WriteLine(x.ToString());
                        return false;
                    }
                }
                return true;
            });
        }

        /// <summary>
        /// One UPDATE per modified row: the SET list from ClsDB.Get_Values and a WHERE on the first
        /// column's current value. The first SQLite error returns false.
        /// </summary>
        private static async Task<bool> DB_UpdateAsync(DBName dBName, System.Data.SQLite.SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var DB_Fields = await ClsDB.Get_DB_FieldsAsync(dBName, false);

            var ID = dataTable.Columns[0].ColumnName;
            DataView dvS = new(dataTable)
            {
                RowStateFilter = DataViewRowState.ModifiedCurrent
            };

            return await Task.Run(() =>
            {
                foreach (DataRowView item in dvS)
                {
                    using var cmd = new System.Data.SQLite.SQLiteCommand(cn)
                    {
                        CommandText = "UPDATE " + dataTable.TableName + " SET " + ClsDB.Get_Values(item.Row, true, DB_Fields) + " WHERE " + ID + " = @id"
                    };
                    cmd.Parameters.AddWithValue("@id", item[0]);
                    try
                    {
                        Console.WriteLine(cmd.CommandText);
                        cmd.ExecuteNonQuery();
                    }
                    catch (System.Data.SQLite.SQLiteException x)
                    {
                        Console.WriteLine(x.ToString());
                        return false;
                    }
                }
                return true;
            });
        }

        /// <summary>
        /// SerchParts
        /// </summary>
        private async void dataGridView1_KeyDown(object? sender, KeyEventArgs e)
        {
            // Ctrl+V pastes into the selection, Delete clears it, F1 opens the phrase picker for
            // the current column; Handled is set for paste and clear so the grid's own handling
            // does not also run.
            if (e.Control)
            {
                if (e.KeyCode == Keys.V)
                {
                    Paste();
                    e.Handled = true;
                }
            }
            else
            {
                switch (e.KeyCode)
                {
                    case Keys.Delete:
                        {
                            Delete();
                            e.Handled = true;
                            break;
                        }
                    case Keys.F1:
                        {
                            await PanelOpen();
                            break;
                        }
                }
            }
        }

        #region "Ctrl+V ペースト, Delキー 削除"

        /// <summary>
        /// 定型文表示
        /// </summary>
        /// <returns></returns>
        private async Task PanelOpen()
        {
            // Opens the phrase picker for columns with phrases: 配布先 uses code 0 and the 配布先 table;
            // 題名 1, その他 2 and both 出会者 columns 3 read the matching 定型文 rows sorted by ID2. Any
            // other column returns without showing anything.
            var TekiyouType = dataGridView1.Columns[dataGridView1.CurrentCell.ColumnIndex].Name;

            var ColumnIndex = dataGridView1.CurrentCell.ColumnIndex;
            var RowIndex = dataGridView1.CurrentCell.RowIndex;

            int i;

            switch (TekiyouType)
            {
                case "配布先":
                    i = 0;
                    Panel.Title = "配布先";
                    break;
                case "題名":
                    i = 1;
                    Panel.Title = "題名";
                    break;
                case "その他":
                    i = 2;
                    Panel.Title = "摘要";
                    break;
                case "出会者1":
                    i = 3;
                    Panel.Title = "出会者１";
                    break;
                case "出会者2":
                    i = 3;
                    Panel.Title = "出会者２";
                    break;
                default:
                    return;
            }

            Panel.Sender = dataGridView1;
            Panel.ConnectionString = ClsDB.GetConnectionString();
            Panel.定型区分CD = i;
            // 400 wide and as tall as the grid, placed level with the grid's top edge.
            Panel.Size = new Size(400, dataGridView1.Height);

            if (i == 0)
            {
                Panel.DataTable = new DataView(await ClsDB.SelectDB_WhereAsync(DBName.配布先, null, "ID")).ToTable();
            }
            else
            {
                Panel.DataTable = new DataView(await ClsDB.SelectDB_WhereAsync(DBName.定型文, $"ID = {i}", "ID2")).ToTable();
            }

            var rect = dataGridView1.GetCellDisplayRectangle(ColumnIndex, RowIndex, false);
            var dgvp = dataGridView1.Location;

            ///画面サイズ超えの場合は表示位置はセルの左側に。
            if (dgvp.X + rect.Location.X + rect.Width + Panel.Width < this.ClientSize.Width)
            {
                // Placed right of the cell when it fits inside the client width, otherwise to its
                // left. With the grid at x 12, a cell at x 500 that is 280 wide and the 400-wide
                // panel, 12+500+280+400 = 1192 is under 1284, so the panel starts at x 792.
                Panel.Location = new Point(dgvp.X + rect.Location.X + rect.Width, dgvp.Y);
            }
            else
            {
                Panel.Location = new Point(dgvp.X + rect.Location.X - Panel.Width, dgvp.Y);
            }

            Panel.BringToFront();
            Panel.Visible = true;
        }

        /// <summary>
        /// Pastes the first field of the clipboard text, split on tab, CR and LF, into every
        /// editable selected cell in the current cell's column; tab-separated abc and def pastes
        /// abc. A blank first field clears the cells to DBNull. EndEdit then commits the values to
        /// DataTable.
        /// </summary>
        private void Paste()
        {
            if (dataGridView1.SelectedCells.Count > 0)
            {
                var clip = Clipboard.GetText().Split('\t', '\r', '\n');

                foreach (DataGridViewCell dgvC in dataGridView1.SelectedCells)
                {
                    if (dataGridView1.CurrentCell.ColumnIndex == dgvC.ColumnIndex)
                        if (!dgvC.ReadOnly)
                        {
                            if (string.IsNullOrWhiteSpace(clip[0]))
                            {
                                if (dgvC.Value != DBNull.Value)
                                {
                                    dgvC.Value = DBNull.Value;
                                }
                            }
                            else
                            {
                                dgvC.Value = clip[0];
                            }
                        }
                }
                BindingSource.EndEdit();
            }



        }
        /// <summary>
        /// Sets every editable selected cell, in any column, to DBNull and commits through the
        /// BindingSource; read-only columns such as 文書番号 and 枝番 are left alone.
        /// </summary>
        private void Delete()
        {
            if (dataGridView1.SelectedCells.Count > 0)
            {
                foreach (DataGridViewCell dgvC in dataGridView1.SelectedCells)
                {
                    if (!dgvC.ReadOnly)
                    {
                        dgvC.Value = DBNull.Value;
                    }
                }

                BindingSource.EndEdit();
            }
        }

        #endregion

        /// <summary>
        /// DataGridView DataError メッセージ出力用
        /// </summary>
        private void dataGridView1_DataError(object? sender, DataGridViewDataErrorEventArgs e)
        {
            // Shows the conversion or validation error in a message box instead of the grid's
            // default error dialog.
            MessageBox.Show(e.Exception.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            e.Cancel = true;
        }

        private void FormSerch_Click(object? sender, EventArgs e)
        {
            // A click on the form's own surface closes the phrase picker.
            Panel.Visible = false;
            Console.WriteLine("ActiveControl:{0}", this.ActiveControl.Name);
        }

        /// <summary>
        /// Rewrites code columns for export, in place on the given table: 保存期限 becomes its name,
        /// and the class columns become code:name, so 大分類 1 becomes "1:" plus its name. Codes with
        /// no lookup entry become DBNull; where a lookup table repeats an ID, the first name read
        /// is kept.
        /// </summary>
        private DataTable GetCSVDataTable(DataTable dataTable)
        {
            var Hozon = new Dictionary<string, string>();
            var Daibunrui = new Dictionary<string, string>();
            var Tyuubunrui = new Dictionary<(string, string), string>();
            var Syoubunrui = new Dictionary<(string, string, string), string>();

            foreach (DataRow cn in ClsDB.SelectDB(DBName.保存年, null, null).Rows)
            {
                if (!Hozon.ContainsKey(cn["ID"].ToString()))
                {
                    Hozon[cn["ID"].ToString()] = cn["Name"].ToString();
                }
            }
            foreach (DataRow cn in ClsDB.SelectDB(DBName.大分類, null, null).Rows)
            {
                if (!Daibunrui.ContainsKey(cn["ID"].ToString()))
                {
                    Daibunrui[cn["ID"].ToString()] = cn["Name"].ToString();
                }
            }
            foreach (DataRow cn in ClsDB.SelectDB(DBName.中分類, null, null).Rows)
            {
                if (!Tyuubunrui.ContainsKey((cn["ID"].ToString(), cn["ID2"].ToString())))
                {
                    Tyuubunrui[(cn["ID"].ToString(), cn["ID2"].ToString())] = cn["Name"].ToString();
                }
            }
            foreach (DataRow cn in ClsDB.SelectDB(DBName.小分類, null, null).Rows)
            {
                if (!Syoubunrui.ContainsKey((cn["ID"].ToString(), cn["ID2"].ToString(), cn["ID3"].ToString())))
                {
                    Syoubunrui[(cn["ID"].ToString(), cn["ID2"].ToString(), cn["ID3"].ToString())] = cn["Name"].ToString();
                }
            }

            foreach (DataRow cn in dataTable.Rows)
            {
                if (Hozon.ContainsKey(cn["保存期限"].ToString()))
                {
                    cn["保存期限"] = Hozon[cn["保存期限"].ToString()] = Hozon[cn["保存期限"].ToString()];
                }
                else
                {
                    cn["保存期限"] = DBNull.Value;
                }
                // 小分類 and 中分類 are resolved before 大分類 because their lookup keys use the raw 大分類
                // code, which the last step replaces.
                if (Syoubunrui.ContainsKey((cn["大分類"].ToString(), cn["中分類"].ToString(), cn["小分類"].ToString())))
                {
                    cn["小分類"] = cn["小分類"].ToString() + ":" + Syoubunrui[(cn["大分類"].ToString(), cn["中分類"].ToString(), cn["小分類"].ToString())];
                }
                else
                {
                    cn["小分類"] = DBNull.Value;
                }
                if (Tyuubunrui.ContainsKey((cn["大分類"].ToString(), cn["中分類"].ToString())))
                {
                    cn["中分類"] = cn["中分類"].ToString() + ":" + Tyuubunrui[(cn["大分類"].ToString(), cn["中分類"].ToString())];
                }
                else
                {
                    cn["中分類"] = DBNull.Value;
                }
                if (Daibunrui.ContainsKey(cn["大分類"].ToString()))
                {
                    cn["大分類"] = cn["大分類"].ToString() + ":" + Daibunrui[cn["大分類"].ToString()];
                }
                else
                {
                    cn["大分類"] = DBNull.Value;
                }
            }

            return dataTable;

        }

        private void 閉じるQToolStripMenuItem_Click(object? sender, EventArgs e)
        {
            this.Close();
        }

        private void すべての編集を元に戻すToolStripMenuItem_Click(object? sender, EventArgs e)
        {
            // Commits any open edit, returns if nothing changed, then after confirmation rejects
            // every change: edited values are restored, added rows removed and deleted rows
            // brought back.
            if (BindingSource == null)
            {
                return;
            }

            BindingSource.EndEdit();
            if (DataTable.GetChanges() == null)
            {
                return;
            }

            if (MessageBox.Show("すべての変更を元に戻します。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.No)
            {
                return;
            }

            // Detached so restored values are not copied across the selected cells.
            DataTable.ColumnChanged -= com_ColumnChanged;
            DataTable.RejectChanges();
            DataTable.ColumnChanged += com_ColumnChanged;
        }

        private async void cSVファイル作成ToolStripMenuItem_Click(object? sender, EventArgs e)
        {
            // Exports the whole selected year, ignoring the search filter, newest numbers first.
            // ToTable copies the rows, so the code-to-name rewrite does not alter the bound table.
            DataView view = new DataView(((DataTable)BindingSource.DataSource))
            {
                RowFilter = $"年度 = {Nendo}",
                Sort = "文書番号 DESC, 枝番 DESC",
            };

            await ClsCSV.Csv_FileSave(DBName.文書, GetCSVDataTable(view.ToTable()), Nendo.ToString());
        }

        private void すべての項目を表示するToolStripMenuItem_CheckedChanged(object? sender, EventArgs e)
        {
            // A throwaway token: DgvIni needs one to check, and this run is never cancelled.
            Cts = new CancellationTokenSource();
            DgvIni(Cts.Token);
            Cts.Dispose();
            Cts = null;
        }

        private void ハイライト表示を行うToolStripMenuItem_CheckedChanged(object? sender, EventArgs e)
        {
            // A repaint is enough; CellFormatting reads the menu state for each cell.
            dataGridView1.Invalidate();
        }

        private void 題名で固定するToolStripMenuItem_CheckedChanged(object? sender, EventArgs e)
        {
            Cts = new CancellationTokenSource();
            DgvIni(Cts.Token);
            Cts.Dispose();
            Cts = null;
        }

        /// <summary>
        /// Ctrl+Z rejects the changes of the current row only. A deleted row has no default version
        /// and is left alone; an added row is removed.
        /// </summary>
        private void 元に戻すUToolStripMenuItem_Click(object? sender, EventArgs e)
        {
            if (BindingSource == null)
            {
                return;
            }

            if (BindingSource.Current == null)
            {
                return;
            }

            BindingSource.EndEdit();
            DataRow row = ((DataRowView)BindingSource.Current).Row;

            if (row.HasVersion(DataRowVersion.Default))
            {
                row.RejectChanges();
            }
        }

        private async void cSVファイル取込ToolStripMenuItem_Click(object? sender, EventArgs e)
        {
            var dt = new DataTable();

            // The import dialog gets the 文書 schema and Japanese field names; GetTable supplies the
            // read rows, or null to do nothing. One row lacking 年度 or 文書番号 rejects the whole
            // import.
            csv_read dlg = new(await ClsDB.SelectDB_SchemaAsync(DBName.文書, false), ClsDB.Field_JpName(DBName.文書));
            dlg.ShowDialog();
            dt = dlg.GetTable();

            dlg.Dispose();
            if (dt != null)
            {
                if (dt.AsEnumerable().Any(r => string.IsNullOrWhiteSpace(r["年度"].ToString())))
                {
                    MessageBox.Show("年度が指定されていないデータは、取り込みません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                if (dt.AsEnumerable().Any(r => string.IsNullOrWhiteSpace(r["文書番号"].ToString())))
                {
                    MessageBox.Show("文書番号が指定されていないデータは、取り込みません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                CsvToTable(dt);
            }
        }

        /// <summary>
        /// Merges imported rows into DataTable by 年度, 文書番号 and 枝番, a blank 枝番 matching a null one:
        /// a match is overwritten, otherwise a new row is added, copying only columns present in
        /// both. Changes are only staged until 登録; the message reports added (key 0) and updated
        /// (key 1) counts.
        /// </summary>
        private void CsvToTable(DataTable dt)
        {
            Dictionary<int, int> result = new();

            bool isAdd;
            DataRow? row;
            string selectWhereText;

            foreach (DataRow item in dt.Rows)
            {
                isAdd = false;
                row = null;
                selectWhereText = null;

                if (string.IsNullOrWhiteSpace(item["枝番"].ToString()))
                {
                    selectWhereText = $"年度 = {item["年度"].ToString()} AND 文書番号 = {item["文書番号"].ToString()} AND 枝番 Is Null";
                }
                else
                {
                    selectWhereText = $"年度 = {item["年度"].ToString()} AND 文書番号 = {item["文書番号"].ToString()} AND 枝番 = {item["枝番"].ToString()}";
                }

                if (DataTable.Select(selectWhereText).Length == 0)
                {
                    isAdd = true;
                    row = DataTable.NewRow();
                }
                else
                {
                    isAdd = false;
                    // Of several matching rows only the first is updated.
                    row = DataTable.Select(selectWhereText)[0];
                }

                foreach (DataColumn cn in DataTable.Columns)
                {
                    if (dt.Columns.Contains(cn.ColumnName))
                    {
                        row[cn.ColumnName] = item[cn.ColumnName];
                    }
                }

                if (isAdd)
                {
                    DataTable.Rows.Add(row);
                    if (result.ContainsKey(0))
                    {
                        result[0] += 1;
                    }
                    else
                    {
                        result[0] = 1;
                    }
                }
                else
                {
                    if (result.ContainsKey(1))
                    {
                        result[1] += 1;
                    }
                    else
                    {
                        result[1] = 1;
                    }
                }
            }

            MessageBox.Show($"追加：{(result.ContainsKey(0) ? $"{result[0]}" : "0")} 件\n\r更新：{(result.ContainsKey(1) ? $"{result[1]}" : "0")} 件\n\rのデータが登録されました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void TxtSerch_Leave(object sender, EventArgs e)
        {
            if (PanelAssist.Visible)
            {
                PanelAssist.Visible = false;
            }
        }

        /// <summary>
        /// Draws a 2-pixel line along the top of a row whose 受付日付 differs from the row above: red
        /// for a different month, dark blue for another day in the same month, none for the same
        /// day. Row 0 has no row above and is skipped.
        /// </summary>
        private void dataGridView1_RowPostPaint(object? sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (e.RowIndex <= 0)
            {
                return;
            }
            DataGridView gridView = (DataGridView)sender;

            /// 色のルールに該当しない場合は処理を抜ける
            if (GetColor(sender, e) == Color.Empty)
            {
                return;
            }

            int width = (gridView.RowHeadersVisible) ? gridView.RowHeadersWidth : 0;
            int y = e.RowBounds.Top;
            // The line ends at the right edge of the visible columns, shifted by the horizontal
            // scroll.
            int x2 = width + gridView.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - gridView.HorizontalScrollingOffset;
            e.Graphics.DrawLine(new Pen(GetColor(sender, e), 2), width, y, x2, y);
        }
        /// <summary>
        /// A 受付日付 that does not parse becomes DateTime.MinValue, so two blank dates compare equal
        /// and draw no line, while a blank beside a real date draws red.
        /// </summary>
        private Color GetColor(object? sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (dataGridView1.Rows[e.RowIndex].DataBoundItem is not DataRowView dataRowView)
            {
                return Color.Empty;
            }
            var dtRow = dataRowView.Row;
            var dtRow2 = ((DataRowView)dataGridView1.Rows[e.RowIndex - 1].DataBoundItem).Row;
            DateTime.TryParse(dtRow["受付日付"].ToString(), out DateTime date);
            DateTime.TryParse(dtRow2["受付日付"].ToString(), out DateTime date2);
            Console.WriteLine("row: {0} row2: {1}", date.ToString(), date2.ToString());

            // Compares formatted strings: month first, then the full date.
            if (date.ToString("yyyy/MM") == date2.ToString("yyyy/MM"))
            {
                if (date.ToString("yyyy/MM/dd") == date2.ToString("yyyy/MM/dd"))
                {
                    return Color.Empty;
                }
                else
                {
                    return Color.DarkBlue;
                }
            }
            else
            {
                return Color.Red;
            }
        }
    }
}
