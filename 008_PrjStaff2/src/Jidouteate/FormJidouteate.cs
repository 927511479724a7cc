/*
 * Provides a Windows Forms screen for viewing and editing, year by year, the monthly allowance
 * amounts of each staff member's children. Load builds the year list on a worker thread, then
 * loads the staff and child tables, derives child order, relationship names and period totals, and
 * links children to staff through a DataRelation before binding the grid. Calc_DataTable fills
 * age, school grade and the twelve monthly amounts for the current staff member's children. The
 * fields Year, dataTable, dataTable_Syokuin and dataRelation are shared across these steps.
 * Booting_Flag keeps the F5/F10 shortcuts inactive until Load has finished.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using System.Threading.Tasks;
using PrjStaff2.DB;
namespace PrjStaff2.Jidouteate
{
    public partial class FormJidouteate : Form
    {
        /// <summary>
        /// Stays true from construction until the end of Load; while it is true, KeyDown ignores
        /// F5/F10 so no command runs against half-built tables.
        /// </summary>
        private bool Booting_Flag = true;

        /// <summary>
        /// Number of years offered on each side of the base year; with 1 the combo lists three
        /// years, Year-1 to Year+1.
        /// </summary>
        private readonly int BackYear = 1;//遡る年・・・・・・30年度に遡ると４月から登録しても内容が登録出来ない

        // 一時データ用
        private Dictionary<int, Panel> panels;
        private List<Label> lb_No;
        private List<Label> lb_Name;
        private List<Label> lb_Birthday;
        private List<Label> lb_Nenrei;

        private List<Label> lb_Zaigaku;
        private List<Label> lb_Zokugara;
        private List<TextBox> tb_1;
        private List<TextBox> tb_2;
        private List<TextBox> tb_3;
        private List<TextBox> tb_4;
        private List<TextBox> tb_5;
        private List<TextBox> tb_6;
        private List<TextBox> tb_7;
        private List<TextBox> tb_8;
        private List<TextBox> tb_9;
        private List<TextBox> tb_10;
        private List<TextBox> tb_11;
        private List<TextBox> tb_12;
        private List<Label> lb_Total_6;
        private List<Label> lb_Total_10;
        private List<Label> lb_Total_2;
        // Controls辞書
        private Dictionary<(int, string), Control> ControlsDic;
        // Controlsインデックス辞書
        private Dictionary<Control, int> ControlsIndexDic;
        // テーブル
        private DataTable dataTable_Syokuin;
        /// <summary>
        /// Child rows; DataTable_Ini replaces this reference with a sorted copy, so anything that
        /// must see the final table, such as the relation, has to be set up after that call.
        /// </summary>
        private DataTable dataTable;
        // リレーションテーブル
        private DataRelation dataRelation;
        // 子情報行辞書
        private Dictionary<int, DataRow> ChildRows;
        // 基準年
        private int Year;
        // 最終保存順番保持
        private int Current_Record;

        #region バインディング
        // 子テーブル
        // 個人バインディング
        private BindingSource bindingSource_Syokuin = new BindingSource();
        private BindingSource bindingSource = new BindingSource();
        private DataSet dataSet = new DataSet();
        #endregion
        #region コンポネーツ
        // エラープロバイダ
        private ErrorProvider errorProvider = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink };
        #endregion


        #region フォームイベント 
        /// <summary>
        /// Set_Controls must run before the loop, because the loop reads panels; every panel and
        /// the scroll bar start hidden.
        /// </summary>
        public FormJidouteate() 
        {
            Booting_Flag = true;
            InitializeComponent();
            Set_Controls();            
            foreach (var item in panels.Values)
            {
                item.MouseWheel += Common_Panel_MouseWheel;
                item.Visible = false;
            }
            vScrollBar1.Visible = false;
        }
        /// <summary>
        /// A negative Delta (wheel toward the user) moves one step down, otherwise one step up; the
        /// move is dropped if it would leave the scroll bar range, e.g. Value 5 with Maximum 5
        /// stays at 5.
        /// </summary>
        private void Common_Panel_MouseWheel(object sender, MouseEventArgs e)
        {
            var delta = (e.Delta < 0) ? +1 : -1;
            if (vScrollBar1.Maximum >= (vScrollBar1.Value + delta) &
                vScrollBar1.Minimum <= (vScrollBar1.Value + delta))
            {
                vScrollBar1.Value = vScrollBar1.Value + delta;
            }
        }
        /// <summary>
        /// F5 runs the enter command and F10 the close command, both called with null sender and
        /// arguments.
        /// </summary>
        private void FormJidouteate_KeyDown(object sender, KeyEventArgs e)
        {
            if (Booting_Flag == true) return;
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(null, null);
                    break;
                case Keys.F10:
                    Cmd_Close_Click(null, null);
                    break;
                default:
                    break;
            }
        }

        [System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.Demand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Only a plain or Shift+Enter is handled here; Ctrl or Alt combinations and other keys
            // go to the base handler.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == 0)
            {
                Control ctrl = this.ActiveControl;
                if (ctrl == null)
                {
                    // With nothing focused, Enter is consumed and does nothing.
                    return true;
                }
                
                // On the two command buttons, Enter runs their click directly; elsewhere it moves
                // focus like Tab, backwards when Shift is held, and returns true to mark the key
                // as handled.
                switch (ctrl.Name)
                {
                    case "Cmd_Enter":
                        Cmd_Enter_Click(ctrl, null);
                        return false;
                    case "Cmd_Close":
                        Cmd_Close_Click(ctrl, null);
                        return false;
                    default:
                        this.ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                        return true;
                }
            }
            else
                return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// Order matters: Cmb_Ini sets Year, which the data loading and the existence query rely
        /// on, and the relation is set only after DataTable_Ini has swapped in the sorted child
        /// table.
        /// </summary>
        private async void FormJidouteate_Load(object sender, EventArgs e)
        {
            //ウィンドウサイズ固定
            this.MaximumSize = this.Size;
            this.MinimumSize = this.Size;
            // シャドウ追加
            ClsFormCommon.Make_Shadows(this);
            await Task.Run(() => Cmb_Ini());
            //ダブルバッファー有効設定
            ClsFormCommon.EnableDoubleBuffering(ControlsDic.Values);
            await Task.Run(() => {
                // テーブル作成
                Make_Data();
                DataTable_Ini();
                // 子データ取得のリレーション設定
                Set_DataRelation();
            });
            
            // バインドする
            data_Binding();
            // 今年の登録がない場合は作成する
            if (ClsDB.SelectDB_Where(DBName.児童手当,$"Year = {Year}" , null).Rows.Count == 0)
            {
                DB_Update(false);
            }
            // Accepting here marks all loaded and generated rows as unchanged before the change
            // handlers are attached.
            dataTable_Syokuin.AcceptChanges();
            dataTable.AcceptChanges();
            this.dataGridViewEx1.DataSource = this.bindingSource_Syokuin;
            // Monoは隠した表を表示するときに列を作り直すので、列の設定の前に表示する
            dataGridViewEx1.Visible = true;
            dataTable.ColumnChanging += new DataColumnChangeEventHandler(DataTable_ColumnChanging);
            // Attached only after the initial build, so the rows created above do not disable the
            // year combo.
            dataTable.RowChanged += DataTable_RowChanged;
            dataTable_Syokuin.ColumnChanged += DataTable_Syokuin_ColumnChanged;

            // カレントチェンジ
            bindingSource_Syokuin.PositionChanged += bindingSource_Syokuin_PositionChanged;
            // DGV初期化、カレントの再修正
            Dgv_Ini();
            // Monoは列を隠しても伸縮する列の幅を計り直さないので、列の設定の後に計り直す
            dataGridViewEx1.PerformLayout();
            // Called by hand because PositionChanged fires only on a later move, and the first
            // staff member's children must be shown now.
            bindingSource_Syokuin_PositionChanged(this.bindingSource_Syokuin, null);
            bindingSource.ListChanged += BindingSource_ListChanged;
            PrjStaff2.Debug.Form_Status.Row_Status_Update(this,new BindingSource[] { bindingSource_Syokuin,bindingSource });
            // Called by hand so the payment-day labels show the current child row without waiting
            // for a list change.
            BindingSource_ListChanged(bindingSource, null);
            this.tbSYokuinSerch.Enabled = true;
            this.Cmb_Year.Enabled = true;
            this.Cmd_Print.Enabled = true;
            this.Cmd_Cancel.Enabled = true;
            this.Cmd_Enter.Enabled = true;
            this.Cmd_Close.Enabled = true;

            // Cleared last, after the commands are enabled, so the shortcuts become active only
            // when the screen is complete.
            Booting_Flag = false;
        }


        /// <summary>
        /// Shows the four payment dates of the current child row as Japanese-era kanji dates; the
        /// labels are cleared first, and a value that is null, empty or not a date leaves its label
        /// empty.
        /// </summary>
        private void BindingSource_ListChanged(object sender, ListChangedEventArgs e)
        {
            if (bindingSource?.Current == null ) return;
            var selectedRow = ((DataRowView)bindingSource.Current).Row;
            this.lb_ShiharaiDay6.Text = null;
            this.lb_ShiharaiDay10.Text = null;
            this.lb_ShiharaiDay2.Text = null;
            this.lb_RinjiDay.Text = null;
            // 支払日表示 , "yyyy年M月d日"
            if (DateTime.TryParse(selectedRow["ShiharaiDay6"].ToString(), out DateTime Result))
            {
                this.lb_ShiharaiDay6.Text = Result.ToWarekiDateString_Kanji();
            }
            else
            {
                this.lb_ShiharaiDay6.Text = null;
            }
            if (DateTime.TryParse(selectedRow["ShiharaiDay10"].ToString(), out Result))
            {
                this.lb_ShiharaiDay10.Text = Result.ToWarekiDateString_Kanji();
            }
            else
            {
                this.lb_ShiharaiDay10.Text = null;
            }
            if (DateTime.TryParse(selectedRow["ShiharaiDay2"].ToString(), out Result))
            {
                this.lb_ShiharaiDay2.Text = Result.ToWarekiDateString_Kanji();
            }
            else
            {
                this.lb_ShiharaiDay2.Text = null;
            }
            if (DateTime.TryParse(selectedRow["RinjiShiharaiDay"].ToString(), out Result))
            {
                this.lb_RinjiDay.Text = Result.ToWarekiDateString_Kanji();
            }
            else
            {
                this.lb_RinjiDay.Text = null;
            }
        }

        private void DataTable_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {
        }

        /// <summary>
        /// 特例加算にチェックを入れたら、手当てを修正する
        /// </summary>
        private void DataTable_Syokuin_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            if (e.Column.ColumnName == "TokureiCheck")
            {
                Calc_DataTable(((DataRowView)bindingSource_Syokuin?.Current)?.Row, true);
                vScrollBar1.Value = 0;
                Set_SubRows(ChildRows,0);
            }
        }
        /// <summary>
        /// Any change to a child row disables the year combo.
        /// </summary>
        private void DataTable_RowChanged(object sender, DataRowChangeEventArgs e)
        {
            this.Cmb_Year.Enabled = false;          
        }
        #endregion
        #region ファンクション
        /// <summary>
        /// コンボ作成
        /// </summary>
        private void Cmb_Ini()
        {
            // コンボボックス作成
            DataTable dt = new DataTable();
            // int, as Year is: Mono's SelectedValue finds the item only where Equals holds, which an Int64 never does with an int.
            dt.Columns.Add("Year", typeof(int));
            dt.Columns.Add("Display", typeof(string));

            Year = DateTime.Today.Year;
            if (DateTime.Today < new DateTime(DateTime.Today.Year,4,1))
            {
                Year--;
            }
            // Each entry shows the era year name of 31 December of that year followed by the
            // western year; the view sorts them newest first.
            for (int i = Year - BackYear; i <= Year + BackYear ; i++)
            {
                dt.Rows.Add(i, new DateTime(i, 12, 31).ToWarekinenString() + " ( " + i.ToString() + " )");
            }
            DataView dataView = new DataView(dt);
            dataView.Sort = "Year DESC";
            // Load calls this through Task.Run, so the combo must be set on the UI thread through
            // Invoke; the handler is detached while DataSource and SelectedValue are set so that
            // setup does not fire a year change.
            if (this.InvokeRequired)
            {
                this.Invoke(new Action(() =>
                {
                    this.Cmb_Year.ValueMember = "Year";
                    this.Cmb_Year.DisplayMember = "Display";
                    this.Cmb_Year.SelectedIndexChanged -= Cmb_Year_SelectedIndexChanged;
                    this.Cmb_Year.DataSource = dataView;
                    this.Cmb_Year.SelectedValue = Year;
                    this.Cmb_Year.SelectedIndexChanged += Cmb_Year_SelectedIndexChanged;
                }));

            }
            else
            {
                this.Cmb_Year.ValueMember = "Year";
                this.Cmb_Year.DisplayMember = "Display";
                this.Cmb_Year.SelectedIndexChanged -= Cmb_Year_SelectedIndexChanged;
                this.Cmb_Year.DataSource = dataView;
                this.Cmb_Year.SelectedValue = Year;
                this.Cmb_Year.SelectedIndexChanged += Cmb_Year_SelectedIndexChanged;
            }
        }

        /// <summary>
        /// テーブルを作る
        /// </summary>
        private void DataTable_Ini()
        {
            // Maps relationship ID to its name; ToDictionary throws if the source has a duplicate
            // ID.
            Dictionary<string, string> ZokugaraID = ClsDB.SelectDB(DBName.続柄).AsEnumerable().ToDictionary(x => x["ID"].ToString(), x => x["Zokugara"].ToString());
            string currentSYokuinID = null;
            // 人数カウント用
            int numberofchildren = 0;
            dataTable.Columns.Add("Zokugara", typeof(string));
            dataTable.Columns.Add("ZaigakuCD", typeof(int));
            dataTable.Columns.Add("Zaigaku", typeof(string));
            dataTable.Columns.Add("ChildCount", typeof(int));
            dataTable.Columns.Add("Nenrei", typeof(int));
            dataTable.Columns.Add("Total6", typeof(Int64));
            dataTable.Columns.Add("Total10", typeof(Int64));
            dataTable.Columns.Add("Total2", typeof(Int64));
            // The sorted copy keeps each staff member's children together, oldest first within a
            // year, which the counting loop below depends on.
            dataTable = new DataView(dataTable)
            {
                Sort = "Year, SyokuinID, Birthday, ZokugaraID"
            }.ToTable();
            // 支払期ごとの合計
            dataTable.Columns["Total6"].Expression = "IsNull(Teate2, 0)+IsNull(Teate3, 0)+IsNull(Teate4, 0)+IsNull(Teate5, 0)";
            dataTable.Columns["Total10"].Expression = "IsNull(Teate6, 0)+IsNull(Teate7, 0)+IsNull(Teate8, 0)+IsNull(Teate9, 0)";
            dataTable.Columns["Total2"].Expression = "IsNull(Teate10, 0)+IsNull(Teate11, 0)+IsNull(Teate12, 0)+IsNull(Teate1, 0)";


            DataView dv = new DataView(dataTable_Syokuin)
            {
                Sort = "Year"
            };

            // For each distinct year in the staff table, children of that year are numbered per
            // staff member in sort order; e.g. three children of one staff member get ChildCount
            // 1, 2, 3, eldest first. Children whose year is not in the staff table keep a null
            // ChildCount.
            foreach (DataRow yr in dv.ToTable(true, "Year").Rows)
            {
                // Resetting per year makes the first child of a year start at 1 even when the
                // previous year ended with the same staff member.
                currentSYokuinID = null;
                DataView dvinner = new DataView(dataTable)
                {
                    RowFilter = "Year = " + yr["Year"].ToString()
                };
                foreach (DataRowView row in dvinner)
                {
                    if ( currentSYokuinID == row["SyokuinID"].ToString())
                    {
                        numberofchildren++;
                    }
                    else
                    {
                        currentSYokuinID = row["SyokuinID"].ToString();
                        numberofchildren = 1;
                    }
                    // 対象へ子の人数を発令
                    row["ChildCount"] = numberofchildren;
                }
            }

            // 続柄の名称を取得
            foreach (DataRow dr in dataTable.Rows)
            {
                // A null or unknown relationship ID gives a null name.
                if (dr["ZokugaraID"] == DBNull.Value)
                {
                    dr["Zokugara"] = DBNull.Value;
                }
                else
                {
                    if (ZokugaraID.ContainsKey(dr["ZokugaraID"].ToString()))
                    {
                        dr["Zokugara"] = ZokugaraID[dr["ZokugaraID"].ToString()];
                    }
                    else
                    {
                        dr["Zokugara"] = DBNull.Value;
                    }
                }
            }

            // Normalises TokureiCheck to a bool: text that bool.TryParse accepts, in any case,
            // keeps its value, and anything else, including DBNull, becomes false. This runs
            // before the ColumnChanged handler is attached in Load, so it triggers no
            // recalculation.
            foreach (DataRow dr in dataTable_Syokuin.Rows)
            {
                if (bool.TryParse(dr["TokureiCheck"].ToString(), out bool result))
                {
                    dr["TokureiCheck"] = result;
                }
                else
                {
                    dr["TokureiCheck"] = false;
                }
            }
            // Accepted so the normalisation is not seen as a pending edit.
            dataTable_Syokuin.AcceptChanges();
        }
        #endregion
        /// <summary>
        /// 各学年の必要額計算・更新
        /// </summary>
        /// <param name="currentrow">職員行</param>
        /// <param name="Update_Flag">true・・・更新する。false・・・NULLの場合に更新する。</param>
        private void Calc_DataTable(DataRow currentrow, bool Update_Flag = false)
        {
            if (currentrow == null) return;//エラー
            // A null row returns without changes.
            var chdr = currentrow.GetChildRows(dataRelation);
            foreach (DataRow row in chdr)
            {
                int year = int.Parse(row["Year"].ToString());
                DateTime birthday = DateTime.Parse(row["Birthday"].ToString());
                // 年齢
                if (row["Nenrei"] == DBNull.Value)
                {
                    int? Nenrei = null;
                    Nenrei = ClsCommonJidou.Get_Nenrei(birthday, year);
                    if (Nenrei != null)
                    {
                        row["Nenrei"] = Nenrei;
                    }
                    else
                    {
                        row["Nenrei"] = DBNull.Value;
                    }
                }
                // 学年取得区分
                Zaigaku chk = ClsCommonJidou.Chk_Gakunen(birthday, year);
                if (row["Zaigaku"] == DBNull.Value)
                {
                    // ZaigakuCD stores the enum's numeric value and Zaigaku its name.
                    row["ZaigakuCD"] = (int)chk;
                    row["Zaigaku"] = chk.ToString();
                }
                // 手当テーブルを取得
                int[] Teate = ClsCommonJidou.Get_Year_Teate(chk, birthday, (int)row["ChildCount"], (bool)currentrow["TokureiCheck"]);
                for (int i = 1; i <= 12; i++)
                {
                    if (Update_Flag == true)
                    {
                        row["Teate" + i.ToString()] = Teate[i];
                    }
                    else
                    {
                        if (row["Teate" + i.ToString()] == DBNull.Value)
                        {
                            row["Teate" + i.ToString()] = Teate[i];
                        }
                    }
                }
            }
        }
    }
}
