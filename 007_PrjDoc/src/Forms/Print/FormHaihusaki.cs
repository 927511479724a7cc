/*
 * Shows documents that have a distribution destination (配布先) in a grid, lets the user narrow them
 * by year and destination, and prints the chosen rows as a report in a preview window. Load fills
 * both combo boxes, fetches the selected year's rows into DataTable and lays out the grid with
 * DgvIni. It then merges in the five preceding years, so a later year change only needs a new
 * BindingSource filter. Common_SelectedIndexChanged rebuilds that filter from the two combos, and
 * Cmd_Print_Click maps grid rows back to DataTable rows by (year, number, branch) to fill the
 * report table. The combos stay disabled until loading finishes, and closing the form cancels a
 * token that Load and DgvIni check between steps.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using jp.co.systembase.json;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;
using PrjDoc.Common;
using PrjDoc.DB;

namespace PrjDoc.Forms.Print
{
    public class FormHaihusaki : Form
    {
        /// <summary>
        /// Shared row store: Load fills it with the selected year and merges earlier years into the
        /// same instance, the grid shows it through BindingSource, and printing reads it again to
        /// find full rows.
        /// </summary>
        private DataTable DataTable = default!;
        /// <summary>
        /// Cancelled in FormClosing; Load and DgvIni poll its token so they stop working on a form
        /// that is going away.
        /// </summary>
        private CancellationTokenSource CancellationTokenSource = default;

        private System.ComponentModel.IContainer components = null;
        private Label lbl_Title;
        private Button Cmd_Print;
        private Button Cmd_Close;
        private DataGridView dataGridView1;
        private Label label1;
        private ComboBox CmbNendo;
        private Label label2;
        private ComboBox Cmb配布先;
        private RadioButton RbSelect;
        private RadioButton RbAll;
        /// <summary>
        /// Created at field init so Common_SelectedIndexChanged can set a filter even if a combo
        /// fires before any data is bound.
        /// </summary>
        private BindingSource BindingSource = new BindingSource();

        public FormHaihusaki() : base()
        {
            // MinimumSize is taken after the designer has set the size, so the form can grow but
            // never shrink below its designed layout.
            InitializeComponent();

            // 最小サイズを更新
            MinimumSize = Size;

            // ダブルバッファリングを有効化
            ClsFormCommon.EnableDoubleBuffering(dataGridView1);

            CancellationTokenSource = new CancellationTokenSource();
        }

        [System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.Demand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Plain Enter or Shift+Enter only; the mask drops modifier bits so Shift still
            // matches, while any Ctrl or Alt combination falls through to the base handler.
            if ((keyData & Keys.KeyCode) == Keys.Return && (keyData & (Keys.Control | Keys.Alt)) == 0x0)
            {
                var activeControl = ActiveControl;
                if (activeControl == null)
                {
                    // Enter with nothing focused is swallowed rather than passed on.
                    return true;
                }
                switch (activeControl.Name)
                {
                    case "Cmd_Close":
                        // ボタンコントロール上でのリターンキーは通常の動作
                        return false;
                    case "Cmd_Print":
                        // ボタンコントロール上でのリターンキーは通常の動作
                        return false;
                    // On any other control Enter acts like Tab, and Shift+Enter moves backwards.
                    default:
                        // タブ方向
                        ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                        // これ以上なにもしない
                        return true;
                }
            }
            return base.ProcessDialogKey(keyData);
        }

        private async void FormHaihusaki_Load(object sender, EventArgs e)
        {
            CancellationToken token = CancellationTokenSource.Token;

            // コンボを作成
            CmbNendo.ValueMember = "Value";
            CmbNendo.DisplayMember = "Display";
            CmbNendo.DataSource = await ClsCommon.GetNendoListAsync();
            // If the value does not parse, Nendo stays 0 and the filter "年度 = 0" shows no rows.
            int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out var Nendo);

            // 明細作成
            var whereNendo = $"年度 = { Nendo }";
            // The filter is set before the data source exists and takes effect once DataSource is
            // assigned further down.
            BindingSource.Filter = whereNendo;

            // 配布先コンボ
            var dtHaifu = await ClsDB.SelectDBAsync(DBName.配布先);
            // Adds a "指定なし" entry with a null ID; Common_SelectedIndexChanged treats a DBNull
            // SelectedValue as "no destination filter".
            var dr = dtHaifu.NewRow();
            dr["ID"] = DBNull.Value;
            dr["Name"] = "指定なし";
            dtHaifu.Rows.Add(dr);
            // ToTable returns a new, sorted copy, so the combo is bound to that copy and not to
            // the table just modified.
            dtHaifu = new DataView(dtHaifu) { Sort = "ID" }.ToTable();
            Cmb配布先.ValueMember = "ID";
            Cmb配布先.DisplayMember = "Name";
            // Binding selects a row and can run Common_SelectedIndexChanged before the grid has
            // data; the filter it leaves behind still applies once the grid is bound.
            Cmb配布先.DataSource = dtHaifu;

            // DBから指定年度のデータを取得して表示
            var dt = await ClsDB.SelectDB_WhereAsync(DBName.文書, whereNendo + " And Not 配布先 Is Null");
            DataTable = dt;
            BindingSource.DataSource = DataTable;
            BindingSource.Sort = "年度 DESC, 文書番号 DESC, 枝番 DESC";
            dataGridView1.DataSource = BindingSource;

            // DataGridView初期化
            DgvIni(token);

            // DataGridView用の年度リスト作成
            var NendoList = Enumerable.Range(Nendo - 5, 5);

            try
            {
                // 残りのデータを追加
                var dt1 = DataTable;
                // Merged rows go into the same table the grid is bound to, but the year filter
                // keeps them hidden until that year is chosen.
                dt = await ClsDB.SelectDB_WhereAsync(DBName.文書, $"年度 IN ({ string.Join(",", NendoList.ToList()) }) And Not 配布先 Is Null");
                // Years outside Nendo-5..Nendo are never loaded, so choosing one of them later
                // shows an empty grid, since the combo handler only filters and never queries.
                dt1.Merge(dt);
            }
#pragma warning disable CS0168
            catch (Exception ex)
#pragma warning restore CS0168
            {

            }

            // キャンセル処理
            if (token.IsCancellationRequested)
            {
                // Leaves the combos disabled when the form is closing.
                return;
            }

            // スレッドセーフ
            if (InvokeRequired)
            {
                try
                {
                    Invoke(
                        new Action(() =>
                        {
                            // コンボを有効にする
                            CmbNendo.Enabled = true;
                            Cmb配布先.Enabled = true;
                        }
                    ));
                }
#pragma warning disable CS0168
                catch (Exception ex)
#pragma warning restore CS0168
                {
                }
            }
            else
            {
                // コンボを有効にする
                CmbNendo.Enabled = true;
                Cmb配布先.Enabled = true;
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Must run once, while each column's HeaderText still equals its data column name: the
        /// lookups below key on HeaderText and then overwrite it with the display caption, so a
        /// second call would no longer match most entries.
        /// </summary>
        private void DgvIni(CancellationToken token)
        {
            // ヘッダ名
            var dicName = new Dictionary<string, (string 名称, bool 表示, int サイズ)>
            {
                { "rowid", ( "rowid", false, 0 ) },
                { "年度", ( "年度", false, 60 ) },
                { "発行番号", ( "発行番号", false, 120 ) },
                { "発行日付", ( "発行\n日付", false, 90 ) },
                { "受付日付", ( "受付日付", false, 90 ) },
                { "文書番号", ( "No", true, 50 ) },
                { "枝番", ( "枝番", true, 50 ) },
                { "発送日付", ( "発送日付", true, 120 ) },
                { "発信人", ( "発信人", true, 150 ) },
                { "受信人", ( "受信人", false, 150 ) },
                { "題名", ( "題　名", true, 294 ) },
                { "大分類", ( "大分類", false, 80 ) },
                { "中分類", ( "中分類", false, 80 ) },
                { "小分類", ( "小分類", false, 80 ) },
                { "保存期限", ( "保存", false, 50 ) },
                { "回答期限", ( "回答期限", false, 90 ) },
                { "出張日付1", ( "出張日", false, 120 ) },
                { "記号1", ( "区分", false, 30 ) },
                { "出張日付2", ( "出張日", false, 120 ) },
                { "記号2", ( "区分", false, 30 ) },
                { "出張日付3", ( "出張日", false, 120 ) },
                { "記号3", ( "区分", false, 30 ) },
                { "出張日付4", ( "出張日", false, 120 ) },
                { "開催地", ( "開催地", false, 200 ) },
                { "場所", ( "場　所", false, 200 ) },
                { "出会者1", ( "出会者", false, 100 ) },
                { "出会者2", ( "出会者", false, 100 ) },
                { "配布先", ( "配布先", true, 120 ) },
                { "その他", ( "その他", false, 200 ) },
                { "備考", ( "備　考", false, 200 ) },
                { "配布日付", ( "配布日付", false, 120 ) },
                { "発送方法", ( "発送方法", false, 80 ) },
                { "刊行物", ( "刊行物", false, 80 ) },
                { "flnm", ( " ", false, 30 ) },
                { "伺い内容", ( "伺い内容", false, 300 ) },
            };

            // ヘッダ数値位置
            var dicIndex = new Dictionary<string, int>
            {
                { "配布先", 0 },
                { "発送日付", 1 },
                { "文書番号", 2 },
                { "枝番", 3 },
                { "題名", 4 },
                { "発信人", 5 },
            };

            // DataGridViewを変数に代入
            DataGridView dgv = dataGridView1;

            // DataGridView全体
            dgv.Font = new System.Drawing.Font("MS UI Gothic", 11F);
            dgv.AlternatingRowsDefaultCellStyle.Font = dgv.Font;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;

            // DataGridViewColumnコレクションの取得
            DataGridViewColumnCollection columns = dgv.Columns;
            // すべてのDataGridViewColumnを反復処理
            foreach (DataGridViewColumn column in columns)
            {
                // キャンセル処理
                if (token.IsCancellationRequested)
                {
                    return;
                }

                // ヘッダのセル
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
                if (dicName.ContainsKey(column.HeaderText))
                {
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter;
                    // Columns whose names are not in dicName keep their default visibility and
                    // width.
                    column.Visible = dicName[column.HeaderText].表示;
                    if (column.Name == "題名")
                    {
                        // 題名 takes up whatever width the fixed-width visible columns leave.
                        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                    }
                    else
                    {
                        column.Width = Math.Max(dicName[column.HeaderText].サイズ, column.MinimumWidth);   // Mono refuses a width under MinimumWidth
                    }
                    column.HeaderText = dicName[column.HeaderText].名称;
                }

                // セルの値の型
                switch (column.ValueType.Name)
                {
                    case "Int32":
                    case "Int64":
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;
                    case "String":
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                    case "DateTime":
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    default:
                        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }
            }

            // Mono gives a Fill column its width only in a layout pass.
            dgv.PerformLayout();

            // DataGridViewGridの数値位置
            // values ( columns 配置順 ) : ( name 名称, num 配置順 )
            foreach (var item in dicIndex)
            {
                // キャンセル処理
                if (token.IsCancellationRequested)
                {
                    return;
                }

                if (dgv.Columns.Count > 0)
                {
                    // The indexer goes by column Name, which is not renamed, so it still works
                    // after the header captions were replaced; the order puts 配布先 first and 発信人
                    // last among the visible columns.
                    dgv.Columns[item.Key].DisplayIndex = item.Value;
                }
                else
                {
                    // No columns means nothing was bound, so there is nothing to reorder.
                    return;
                }
            }

        }

        /// <summary>
        /// Also reached through F4 in FormHaihusaki_KeyDown.
        /// </summary>
        private async void Cmd_Print_Click(object sender, EventArgs e)
        {
            // リストが0件はエラー
            if (BindingSource.Count == 0)
            {
                MessageBox.Show("印刷データがありません。", "情報",
                                MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            List<(int Nendo, int Bango, int Edaban)> PrintList = [];
            Dictionary<(int, int, int), DataRow> DataDic = [];

            // 印刷先の帳票クラスのInstanceを作成（帳票ファイルがある前提）
            var key = ReportName.配布先別文書一覧;
            // The report's own table; rows added below must use its column names (bango, title and
            // so on).
            var ReportTable = ClsReport.GetReportDataTable(key);
            var ReportFilePathName = ClsReport.GetReportFilePath(key);
            if (!System.IO.File.Exists(ReportFilePathName))
            {
                this.Cursor = Cursors.Arrow;
                System.Windows.Forms.MessageBox.Show("印刷に必要な帳票デザインファイルが見つかりません。", "エラー",
                                                     MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // 年度
            if (!int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out int 年度))
            {
                // An unparsable year quietly cancels the print.
                return;
            }

            // 処理対象の行データ
            HashSet<DataGridViewRow> SelectRows = [];
            // With RbAll the grid's rows are taken, which are only the rows passing the current
            // filter, not the whole DataTable.
            if (RbAll.Checked)
            {
                foreach (DataGridViewRow row in dataGridView1.Rows)
                {
                    SelectRows.Add(row);
                }
            }
            else
            {
                foreach (DataGridViewRow row in dataGridView1.SelectedRows)
                {
                    SelectRows.Add(row);
                }
            }

            // データを印刷リストに追加
            foreach (DataGridViewRow dataRow in SelectRows)
            {
                if (int.TryParse(dataRow.Cells["年度"].Value.ToString(), out var 年) && int.TryParse(dataRow.Cells["文書番号"].Value.ToString(), out var 文書番号))
                {
                    // A null or non-numeric 枝番 becomes 0 here, matching the key built from
                    // DataTable below.
                    int.TryParse(dataRow.Cells["枝番"].Value.ToString(), out var 枝番);

                    PrintList.Add((年, 文書番号, 枝番));
                }
            }

            // 印刷データ作成の処理
            await Task.Run(() =>
            {
                // Only rows of the combo's year are indexed; each grid row shown is filtered to
                // that same year, so its key is found here. A repeated key keeps the last row.
                foreach (DataRow dataRow in DataTable.Select($"年度 = {年度}"))
                {
                    if (int.TryParse(dataRow["年度"].ToString(), out var 年) && int.TryParse(dataRow["文書番号"].ToString(), out var 文書番号))
                    {
                        // A null or non-numeric 枝番 becomes 0. The grid loop above does the same,
                        // so both sides build the same key.
                        int.TryParse(dataRow["枝番"].ToString(), out var 枝番);

                        DataDic[(年, 文書番号, 枝番)] = dataRow;
                    }
                }

                foreach (var item in PrintList)
                {
                    // The print order follows PrintList here, but the report table is re-sorted
                    // before printing.
                    var dataRow = DataDic[item];
                    DataRow newRow = ReportTable.NewRow();

                    newRow["bango"] = dataRow["文書番号"];
                    newRow["title"] = dataRow["題名"];
                    newRow["haifuyymmdd"] = dataRow["配布日付"];
                    newRow["hsn"] = dataRow["発信人"];
                    newRow["jsn"] = dataRow["受信人"];
                    newRow["haifusaki"] = dataRow["配布先"];
                    newRow["edaban"] = dataRow["枝番"];

                    ReportTable.Rows.Add(newRow);
                }
            });

            // Can still be empty when RbSelect is on with no selected rows.
            if (ReportTable.Rows.Count == 0)
            {
                // 件数０件
                MessageBox.Show("印刷データがありません。", "情報",
                                MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                // ソート
                ReportTable = new DataView(ReportTable) { Sort = "haifuyymmdd, bango, edaban" }.ToTable();

                // 帳票を印刷
                var json = Json.Read(ReportFilePathName);
                var report = new Report(json);
                report.Fill(new ReportDataSource(ReportTable));
                var printer = new Printer(report.GetPages());
                var Fmprint = new FmPrintPreview(printer);

                // プレビュー画面のZOOMを調整して、全体を表示
                Fmprint.StartUpZoomFit = true;

                // 印刷プレビュー
                Fmprint.ShowDialog();
            }
        }

        private void Common_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Guards against a combo event arriving before the binding source exists.
            if (BindingSource == null) return;

            // コンボで絞込み
            int.TryParse(((CommonComboBoxItem)CmbNendo.SelectedItem).Value, out var Nendo);
            // Shared by both combos: every change rebuilds the whole filter from their current
            // values rather than adding to the old one.
            var where = $"年度 = { Nendo }";
            if (Cmb配布先?.SelectedItem != null && Cmb配布先.SelectedValue != DBNull.Value)
            {
                where += $" And 配布先 Like '%{ EscapeLikeValue(((DataRowView)Cmb配布先.SelectedItem).Row["Name"].ToString()) }%'";
            }
            BindingSource.Filter = where;
        }

        // フィルタ式のLike用に値をエスケープ
        private static string EscapeLikeValue(string value)
        {
            var sb = new System.Text.StringBuilder();
            foreach (var c in value)
            {
                switch (c)
                {
                    case '[':
                    case ']':
                    case '*':
                    case '%':
                        sb.Append('[').Append(c).Append(']');
                        break;
                    case '\'':
                        sb.Append("''");
                        break;
                    default:
                        sb.Append(c);
                        break;
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Reached only because KeyPreview is on, so F4 and F10 work whichever control has focus.
        /// </summary>
        private void FormHaihusaki_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                // F4
                case Keys.F4:
                    Cmd_Print_Click(sender, e);
                    break;
                // F10
                case Keys.F10:
                    Cmd_Close_Click(sender, e);
                    break;
            }
        }

        private void FormHaihusaki_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (CancellationTokenSource != null)
            {
                // Load and DgvIni see the cancellation only at their next check; an await already
                // running is not interrupted.
                CancellationTokenSource.Cancel();
            }
        }

        private void dataGridView1_SelectionChanged(object sender, EventArgs e)
        {
            // Picking exactly one row switches back to "すべて", so the next print covers every shown
            // row. Zero or several selected rows switch to "選択", and printing then uses only the
            // selection.
            if (dataGridView1.SelectedRows.Count == 1)
            {
                RbAll.Checked = true;
            }
            else
            {
                RbSelect.Checked = true;
            }

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The combos start disabled and are enabled only at the end of Load. CancelButton maps Esc
        /// to Cmd_Close, and both command buttons are left out of Tab order.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormHaihusaki));
            this.lbl_Title = new Label();
            this.Cmd_Print = new Button();
            this.Cmd_Close = new Button();
            this.dataGridView1 = new DataGridView();
            this.label1 = new Label();
            this.CmbNendo = new ComboBox();
            this.label2 = new Label();
            this.Cmb配布先 = new ComboBox();
            this.RbSelect = new RadioButton();
            this.RbAll = new RadioButton();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // lbl_Title
            // 
            this.lbl_Title.BackColor = System.Drawing.Color.MidnightBlue;
            this.lbl_Title.BorderStyle = BorderStyle.Fixed3D;
            this.lbl_Title.Dock = DockStyle.Top;
            this.lbl_Title.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_Title.ForeColor = System.Drawing.SystemColors.Window;
            this.lbl_Title.Location = new System.Drawing.Point(0, 0);
            this.lbl_Title.Name = "lbl_Title";
            this.lbl_Title.Size = new System.Drawing.Size(876, 36);
            this.lbl_Title.TabIndex = 0;
            this.lbl_Title.Text = "配布先別文書一覧";
            this.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmd_Print
            // 
            this.Cmd_Print.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.Cmd_Print.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Print.Location = new System.Drawing.Point(660, 530);
            this.Cmd_Print.Name = "Cmd_Print";
            this.Cmd_Print.Size = new System.Drawing.Size(99, 31);
            this.Cmd_Print.TabIndex = 8;
            this.Cmd_Print.TabStop = false;
            this.Cmd_Print.Text = "印刷 (F4)";
            this.Cmd_Print.UseVisualStyleBackColor = true;
            this.Cmd_Print.Click += new EventHandler(this.Cmd_Print_Click);
            // 
            // Cmd_Close
            // 
            this.Cmd_Close.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.Cmd_Close.DialogResult = DialogResult.Cancel;
            this.Cmd_Close.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmd_Close.Location = new System.Drawing.Point(765, 530);
            this.Cmd_Close.Name = "Cmd_Close";
            this.Cmd_Close.Size = new System.Drawing.Size(99, 31);
            this.Cmd_Close.TabIndex = 9;
            this.Cmd_Close.TabStop = false;
            this.Cmd_Close.Text = "閉じる (F10)";
            this.Cmd_Close.UseVisualStyleBackColor = true;
            this.Cmd_Close.Click += new EventHandler(this.Cmd_Close_Click);
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.AllowUserToResizeColumns = false;
            this.dataGridView1.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom)
            | AnchorStyles.Left)
            | AnchorStyles.Right)));
            this.dataGridView1.BackgroundColor = System.Drawing.Color.White;
            this.dataGridView1.BorderStyle = BorderStyle.None;
            this.dataGridView1.CausesValidation = false;
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = DataGridViewTriState.True;
            this.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.ColumnHeadersHeight = 30;
            this.dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dataGridView1.EnableHeadersVisualStyles = false;
            this.dataGridView1.Location = new System.Drawing.Point(12, 95);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowHeadersWidth = 40;
            this.dataGridView1.RowTemplate.Height = 35;
            this.dataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView1.Size = new System.Drawing.Size(852, 429);
            this.dataGridView1.StandardTab = true;
            this.dataGridView1.TabIndex = 5;
            this.dataGridView1.SelectionChanged += new EventHandler(this.dataGridView1_SelectionChanged);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.label1.BorderStyle = BorderStyle.FixedSingle;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(12, 55);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(64, 24);
            this.label1.TabIndex = 1;
            this.label1.Text = "年度：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // CmbNendo
            // 
            this.CmbNendo.BackColor = System.Drawing.SystemColors.Window;
            this.CmbNendo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.CmbNendo.Enabled = false;
            this.CmbNendo.FlatStyle = FlatStyle.Flat;
            this.CmbNendo.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmbNendo.FormattingEnabled = true;
            this.CmbNendo.Location = new System.Drawing.Point(82, 55);
            this.CmbNendo.Name = "CmbNendo";
            this.CmbNendo.Size = new System.Drawing.Size(180, 24);
            this.CmbNendo.TabIndex = 2;
            this.CmbNendo.TabStop = false;
            this.CmbNendo.SelectedIndexChanged += new EventHandler(this.Common_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.label2.BorderStyle = BorderStyle.FixedSingle;
            this.label2.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.Location = new System.Drawing.Point(278, 55);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(67, 24);
            this.label2.TabIndex = 3;
            this.label2.Text = "配布先：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmb配布先
            // 
            this.Cmb配布先.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb配布先.DropDownStyle = ComboBoxStyle.DropDownList;
            this.Cmb配布先.Enabled = false;
            this.Cmb配布先.FlatStyle = FlatStyle.Flat;
            this.Cmb配布先.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb配布先.FormattingEnabled = true;
            this.Cmb配布先.Location = new System.Drawing.Point(351, 55);
            this.Cmb配布先.Name = "Cmb配布先";
            this.Cmb配布先.Size = new System.Drawing.Size(221, 24);
            this.Cmb配布先.TabIndex = 4;
            this.Cmb配布先.TabStop = false;
            this.Cmb配布先.SelectedIndexChanged += new EventHandler(this.Common_SelectedIndexChanged);
            // 
            // RbSelect
            // 
            this.RbSelect.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.RbSelect.Appearance = Appearance.Button;
            this.RbSelect.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbSelect.Location = new System.Drawing.Point(555, 530);
            this.RbSelect.Name = "RbSelect";
            this.RbSelect.Size = new System.Drawing.Size(99, 31);
            this.RbSelect.TabIndex = 7;
            this.RbSelect.Text = "選択";
            this.RbSelect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.RbSelect.UseVisualStyleBackColor = true;
            // 
            // RbAll
            // 
            this.RbAll.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.RbAll.Appearance = Appearance.Button;
            this.RbAll.Checked = true;
            this.RbAll.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbAll.Location = new System.Drawing.Point(450, 530);
            this.RbAll.Name = "RbAll";
            this.RbAll.Size = new System.Drawing.Size(99, 31);
            this.RbAll.TabIndex = 6;
            this.RbAll.TabStop = true;
            this.RbAll.Text = "すべて";
            this.RbAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.RbAll.UseVisualStyleBackColor = true;
            // 
            // FormHaihusaki
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.Cmd_Close;
            this.ClientSize = new System.Drawing.Size(876, 573);
            this.Controls.Add(this.RbSelect);
            this.Controls.Add(this.RbAll);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.Cmb配布先);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.CmbNendo);
            this.Controls.Add(this.Cmd_Print);
            this.Controls.Add(this.Cmd_Close);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.lbl_Title);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormHaihusaki";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "配布先別文書一覧";
            this.FormClosing += new FormClosingEventHandler(this.FormHaihusaki_FormClosing);
            this.Load += new EventHandler(this.FormHaihusaki_Load);
            this.KeyDown += new KeyEventHandler(this.FormHaihusaki_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
