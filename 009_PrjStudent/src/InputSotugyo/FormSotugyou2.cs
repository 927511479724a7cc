/*
 * Loads graduation-register rows into a DataTable and lets the user edit them through one
 * BindingSource. The BindingSource feeds two views: a card view, made of a read-only grid plus
 * bound input fields, and a list view, which is an editable grid; button1 switches between them.
 * FormSotugyou2_Load must run Combobox_Ini, then Display_Ini, then data_Binding, and only then
 * subscribe the table and BindingSource events, because Display_Ini replaces dataTable. Dates are
 * typed as era, year, month and day. ClsCommon.Get_Seireki converts them, and the derived
 * Gregorian and fiscal-year columns are written into the current row. A row without a Gregorian
 * graduation date gets a RowError, and any RowError blocks saving. DB_Update sends only GetChanges
 * to ClsSotugyou2DB.DB_Proc and accepts the changes after that call succeeds.
 */
using Microsoft.VisualBasic;
using PrjStudent.Ctl;
using PrjStudent.DB;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace PrjStudent.InputSotugyo
{
    /// <summary>
    /// 卒業台帳編集画面。
    /// </summary>
    public partial class FormSotugyou2 : Form
    {
        /// <summary>
        /// Single currency source shared by both grids and every bound control, so moving in one
        /// view moves the others; its Current row is what the card fields show.
        /// </summary>
        private BindingSource bindingSource = new BindingSource();
        /// <summary>
        /// Replaced by Display_Ini, so the table events subscribed in FormSotugyou2_Load are
        /// attached to whatever table exists at that moment.
        /// </summary>
        private DataTable dataTable = new DataTable();
        /// <summary>
        /// View over dataTable that is the BindingSource's data source; Filter and Cmd_New_Click
        /// change its RowFilter to narrow or restore the visible rows.
        /// </summary>
        private DataView dataView = new DataView();
        /// <summary>
        /// Holds only 卒業台帳 or 卒業台帳ネットワーク once the constructor has run, which is why later switches
        /// on it have just those two cases.
        /// </summary>
        private DBName dBName;
        /// <summary>
        /// Supplies readings for names, which tbName_TextChanged and DataTable_ColumnChanged turn
        /// into hiragana for NameKana.
        /// </summary>
        private ClsIme objIme = new ClsIme();
        /// <summary>
        /// True while the card panel is shown; Select_Panel flips it first and then shows the panel
        /// matching the new value.
        /// </summary>
        private bool Panel_Flag = true;

        #region プロパティー

        // フィルター用のSQLの文字列
        public string str_SQL { get; set; }

        #endregion プロパティー

        #region コンストラクター

        /// <summary>
        /// Form2 のインスタンスを取得します。
        /// </summary>
        /// <param name="dBName">DB名</param>
        public FormSotugyou2(DBName dBName)
        {
            // Creates the controls and wires the designer event handlers before dBName is set.
            InitializeComponent();

            // Any other DBName value falls back to 卒業台帳, so an unexpected caller argument still
            // opens the local register.
            switch (dBName)
            {
                case DBName.卒業台帳:
                case DBName.卒業台帳ネットワーク:
                    this.dBName = dBName;
                    break;

                default:
                    this.dBName = DBName.卒業台帳;
                    break;
            }
        }

        #endregion コンストラクター

        /// <summary>
        /// [Enter]を[Tab]に変換
        /// </summary>
        /// <param name="keyData">キーデータ</param>
        /// <returns>変換実行フラグ</returns>
        [System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.Demand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Return with no Ctrl or Alt is turned into a Tab move. Shift+Return moves backward
            // because ProcessTabKey receives false when Shift is held.
            if ((keyData & Keys.KeyCode) == Keys.Return &&
                ((keyData & (Keys.Control | Keys.Alt)) == 0))
            {
                // Returning true marks the key as consumed, so the focused control never receives
                // the Return itself.
                ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                return true;
            }
            else
            {
                // All other keys, including Ctrl+Return and Alt+Return, get default dialog-key
                // handling.
                return base.ProcessDialogKey(keyData);
            }
        }

        /// <summary>
        /// Enter ボタンをクリック
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            // Validate runs the focused control's Validating handler first, so text typed but not
            // yet committed reaches the row before the error check.
            this.Validate();

            //DataTable の エラー情報をチェックする
            if (dataTable.HasErrors)
            {
                //エラーを修正するまで実行不可

                _ = MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // HasErrors is true while any row carries a RowError, as set by
                // DataTable_RowChanged or DataTable_ColumnChanged; nothing is sent until every
                // such row is corrected.
                return;
            }
            else
            {
                //データベースを更新します
                DB_Update();
            }
        }

        /// <summary>
        /// データベースを更新
        /// </summary>
        private void DB_Update()
        {
            // GetChanges returns null when no row is added, modified or deleted, so an unchanged
            // table never reaches the database call.
            if (dataTable.GetChanges() is null)
            {
                // Informs the user that there is nothing to save and leaves the table as it is.
                _ = MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            else
            {
                // DBを更新する。
                bool bl = ClsSotugyou2DB.DB_Proc(dBName, dataTable.GetChanges());

                // AcceptChanges runs only on success. After a failure the changes stay pending, so
                // the user can retry, and Cmd_Close_Click sees them as still unsaved.
                if (bl)
                {
                    //エラー情報を一新する
                    dataTable.AcceptChanges();

                    // After AcceptChanges every row is Unchanged, so a later GetChanges returns
                    // null until the next edit.
                    _ = MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                else
                {
                    // The table keeps its pending rows, and the form stays editable.
                    _ = MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// 卒業台帳 データ表示
        /// </summary>
        private void Display_Ini()
        {
            //SQLの文字列が設定されているかどうかを確認する。
            if (str_SQL is null)
            {
                // With no str_SQL, the whole register is loaded; both branches sort by certificate
                // number, then student code, then Seq.
                dataTable = ClsDB.SelectDB(dBName, "SyosyoNo ASC, SeitoCode ASC, Seq ASC");
            }
            else
            {
                // A caller-set str_SQL is passed through as the extra selection argument, with the
                // same sort order.
                dataTable = ClsDB.SelectDB(dBName, str_SQL, "SyosyoNo ASC, SeitoCode ASC, Seq ASC");
            }

            //エラー情報を一新する
            dataTable.AcceptChanges();

            // Builds a fresh view over the new table, so no earlier RowFilter carries over.
            dataView = new DataView(dataTable);

            // Both grids and, later, the bound fields share this BindingSource, so position and
            // edits stay in step across the two panels.
            bindingSource.DataSource = dataView;
            dataGridViewEx1.DataSource = bindingSource;

            // Turned off before assigning DataSource, so the list grid shows only the columns that
            // dgv_Column_Edit2 builds, not one per table column.
            dataGridViewEx2.AutoGenerateColumns = false;
            dataGridViewEx2.DataSource = bindingSource;

            dgv_Column_Edit();

            // Adds columns each time it runs; in this code Display_Ini is called only from Load,
            // so the list grid's columns are added once.
            dgv_Column_Edit2();
        }

        /// <summary>
        /// DataGridView1 列プロパティー
        /// </summary>
        private void dgv_Column_Edit()
        {
            // 全体のプロパティを設定する
            dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            // Columns are picked by position in the loaded table, not by name. Indexes 0, 6, 7 and
            // 11 stay visible, index 25 is set up but hidden, and every other column is hidden at
            // width 50. A change in the column order of the query changes what appears.
            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            // 個別のプロパティを設定する
            foreach (DataGridViewColumn c in dataGridViewEx1.Columns)
            {
                switch (c.Index)
                {
                    case 0:
                        c.HeaderText = "生徒コード";
                        c.Width = 70;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;

                    case 6:
                        c.HeaderText = "証書番号";
                        c.Width = 60;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;

                    case 7:
                        c.HeaderText = "学　科";
                        c.Width = 110;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;

                    case 11:
                        c.HeaderText = "氏　名";
                        c.Width = 100;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;

                    case 25:
                        c.HeaderText = "誕生日";
                        c.Width = 100;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        c.Visible = false;
                        break;

                    default:
                        c.Width = 50;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        c.Visible = false;
                        break;
                }

                //列の並び替え禁止にする
                c.SortMode = DataGridViewColumnSortMode.NotSortable;
            }

            // 表示順序の保持する列の設定使用可 2023.03.29
            dataGridViewEx1.Columns[0].DisplayIndex = 0;
            // Moves the four visible columns to the first display slots in the order student code,
            // certificate number, department, name, whatever their table positions are.
            dataGridViewEx1.Columns[6].DisplayIndex = 1;
            dataGridViewEx1.Columns[7].DisplayIndex = 2;
            dataGridViewEx1.Columns[11].DisplayIndex = 3;
        }

        /// <summary>
        /// DataGridView2 列プロパティー
        /// </summary>
        private void dgv_Column_Edit2()
        {
            // 全体のプロパティを設定する
            dataGridViewEx2.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            // The list grid's columns are built one by one here and tied to table columns through
            // DataPropertyName. Their add order fixes the indexes that dataGridViewEx2_CellEnter
            // switches on.
            dataGridViewEx2.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

            // Reused for each plain text column below; every column object is new, so nothing is
            // shared between columns.
            DataGridViewTextBoxColumn clmn;

            // SotugyoWareki
            clmn = new DataGridViewTextBoxColumn();
            // Column 0 holds the era text. dataGridViewEx2_CellParsing upper-cases it, and k maps
            // a letter in it to an era name when the date is recomputed.
            clmn.Name = "SotugyoWareki";
            clmn.DataPropertyName = "SotugyoWareki";
            clmn.HeaderText = "卒業和暦";
            clmn.Width = 50;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // SotugyoYMD
            DataGridViewMaskedTextBoxColumn mtxclmn;
            mtxclmn = new DataGridViewMaskedTextBoxColumn();
            mtxclmn.Name = "SotugyoYMD";
            // Column 1 holds the era-relative date. DataTable_ColumnChanged appends it to the era
            // name from k to rebuild the Gregorian date.
            mtxclmn.DataPropertyName = "SotugyoYMD";
            mtxclmn.HeaderText = "卒業日";
            mtxclmn.Width = 80;
            mtxclmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            mtxclmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            // The mask asks for three two-digit groups separated by slashes, for example 05/03/01.
            mtxclmn.Mask = "00/00/00";
            //列の並び替え禁止にする
            mtxclmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(mtxclmn);

            // SyosyoNo
            clmn = new DataGridViewTextBoxColumn();
            // Column 2 is the certificate number, which is also the first sort key used by
            // Display_Ini.
            clmn.Name = "SyosyoNo";
            clmn.DataPropertyName = "SyosyoNo";
            clmn.HeaderText = "証書番号";
            clmn.Width = 50;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Gakka
            //'--コンボボックス列
            DataGridViewComboBoxColumn dgvCmb;
            dgvCmb = new DataGridViewComboBoxColumn();
            // With DisplayStyle Nothing, the cell shows plain text and the drop-down appears only
            // while editing.
            dgvCmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            // Department names come from the 学科 table ordered by Code. A combo cell whose value is
            // not in its Items fails to format, which is why Dgv_cmb_Add later adds any stored
            // names that are missing.
            DataTable gakka_tbl = ClsDB.SelectDB(DBName.学科, "Code");
            // The blank item lets rows with an empty or null department be shown without raising
            // DataError.
            dgvCmb.Items.Add("");
            foreach (DataRow gakka_tbl_row in gakka_tbl.Rows)
            {
                dgvCmb.Items.Add(gakka_tbl_row["Name"].ToString());
            }
            dgvCmb.Name = "Gakka";
            dgvCmb.DataPropertyName = "Gakka";
            dgvCmb.HeaderText = "学科";
            dgvCmb.Width = 150;
            dgvCmb.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            dgvCmb.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            dgvCmb.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(dgvCmb);

            // Name
            clmn = new DataGridViewTextBoxColumn();
            // Column 4; a new value here triggers the Name case in DataTable_ColumnChanged, which
            // overwrites NameKana.
            clmn.Name = "Name";
            clmn.DataPropertyName = "Name";
            clmn.HeaderText = "名前";
            clmn.Width = 120;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // NameKana
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "NameKana";
            clmn.DataPropertyName = "NameKana";
            clmn.HeaderText = "ふりがな";
            clmn.Width = 120;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Sex
            //'--コンボボックス列
            dgvCmb = new DataGridViewComboBoxColumn();
            dgvCmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            // Blank, 男 and 女 cover the usual values; Dgv_cmb_Add adds any other stored value
            // before the list is shown.
            dgvCmb.Items.Add("");
            dgvCmb.Items.Add("男");
            dgvCmb.Items.Add("女");
            dgvCmb.Name = "Sex";
            dgvCmb.DataPropertyName = "Sex";
            dgvCmb.HeaderText = "性別";
            dgvCmb.Width = 50;
            dgvCmb.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCmb.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            dgvCmb.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(dgvCmb);

            // BirthdayWareki
            clmn = new DataGridViewTextBoxColumn();
            // Column 7 holds the birthday's era text, which CellParsing also upper-cases.
            clmn.Name = "BirthdayWareki";
            clmn.DataPropertyName = "BirthdayWareki";
            clmn.HeaderText = "誕生日和暦";
            clmn.Width = 50;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Birthday
            mtxclmn = new DataGridViewMaskedTextBoxColumn();
            mtxclmn.Name = "Birthday";
            mtxclmn.DataPropertyName = "Birthday";
            mtxclmn.HeaderText = "誕生日";
            mtxclmn.Width = 80;
            mtxclmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            mtxclmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            // Same two-digit year/month/day mask as the graduation date, so both dates are entered
            // the same way.
            mtxclmn.Mask = "00/00/00";
            //列の並び替え禁止にする
            mtxclmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(mtxclmn);

            // PostNo
            mtxclmn = new DataGridViewMaskedTextBoxColumn();
            mtxclmn.Name = "PostNo";
            mtxclmn.DataPropertyName = "PostNo";
            mtxclmn.HeaderText = "郵便番号";
            mtxclmn.Width = 100;
            mtxclmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            mtxclmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            // Postal-code mask of three digits, a hyphen and four digits.
            mtxclmn.Mask = "000-0000";
            //列の並び替え禁止にする
            mtxclmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(mtxclmn);

            // RenrakuSaki
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "RenrakuSaki";
            clmn.DataPropertyName = "RenrakuSaki";
            clmn.HeaderText = "連絡先";
            clmn.Width = 200;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Tel
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "Tel";
            clmn.DataPropertyName = "Tel";
            clmn.HeaderText = "TEL";
            clmn.Width = 130;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // SyusyokuSingakuSaki
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "SyusyokuSingakuSaki";
            clmn.DataPropertyName = "SyusyokuSingakuSaki";
            clmn.HeaderText = "就職進学先";
            clmn.Width = 200;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // OldName
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "OldName";
            clmn.DataPropertyName = "OldName";
            clmn.HeaderText = "旧姓";
            clmn.Width = 100;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Sotugyoko
            clmn = new DataGridViewTextBoxColumn();
            clmn.Name = "Sotugyoko";
            clmn.DataPropertyName = "Sotugyoko";
            clmn.HeaderText = "卒業校";
            clmn.Width = 200;
            clmn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            clmn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            clmn.SortMode = DataGridViewColumnSortMode.NotSortable;
            dataGridViewEx2.Columns.Add(clmn);

            // Katei
            //'--コンボボックス列
            dgvCmb = new DataGridViewComboBoxColumn();
            // Katei has only the three fixed course items, with no blank item.
            dgvCmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            dgvCmb.Items.Add("全日制");
            dgvCmb.Items.Add("通信制");
            dgvCmb.Items.Add("定時制");
            dgvCmb.Name = "Katei";
            dgvCmb.DataPropertyName = "Katei";
            dgvCmb.HeaderText = "課程";
            dgvCmb.Width = 120;
            dgvCmb.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCmb.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //列の並び替え禁止にする
            dgvCmb.SortMode = DataGridViewColumnSortMode.NotSortable;
            // Uses the same condition as FormSotugyou2_Load's visibility switch. The course column
            // exists only when no graduation DB path is set or the network register is open, so in
            // the local case the grid ends at column 14.
            if (Ini.StaticDB.DBSotugyouPathName is null)
            {
                dataGridViewEx2.Columns.Add(dgvCmb);
            }
            else if(dBName == DBName.卒業台帳ネットワーク)
            {
                dataGridViewEx2.Columns.Add(dgvCmb);
            }
            else
            {

            }
        }

        /// <summary>
        /// データバインディング定義
        /// </summary>
        private void data_Binding()
        {
            // Binds each card field's Text to the named column of the current row. The era, year,
            // month and day boxes are left unbound; BindingSource_PositionChanged fills them, and
            // Set_Date_Sotugyou and Set_Birthday write them back.
            tbSyosyoNo.DataBindings.Add("Text", bindingSource, "SyosyoNo");
            tbName.DataBindings.Add("Text", bindingSource, "Name");
            tbNameKana.DataBindings.Add("Text", bindingSource, "NameKana");
            CmbSex.DataBindings.Add("Text", bindingSource, "Sex");
            // Bound through Text rather than SelectedValue, so the row stores the department name
            // shown, even though Combobox_Ini sets Code as ValueMember.
            CmbGakka.DataBindings.Add("Text", bindingSource, "Gakka");
            tbPostNo.DataBindings.Add("Text", bindingSource, "PostNo");
            tbRenrakuSaki.DataBindings.Add("Text", bindingSource, "RenrakuSaki");
            tbTel.DataBindings.Add("Text", bindingSource, "Tel");
            tbSyusyokuSingakuSaki.DataBindings.Add("Text", bindingSource, "SyusyokuSingakuSaki");
            tbOldName.DataBindings.Add("Text", bindingSource, "OldName");
            tbSotugyoko.DataBindings.Add("Text", bindingSource, "Sotugyoko");
            // The course combo is DropDownList, so the bound Text can only be one of its three
            // items or empty.
            Cmb_Katei.DataBindings.Add("Text", bindingSource, "Katei");

        }

        /// <summary>
        /// Formが表示される直前に発生
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void FormSotugyou2_Load(object sender, EventArgs e)
        {
            // フォームのタイトルを取得
            switch (dBName)
            {
                // Window caption and heading both tell the user which register is open.
                case DBName.卒業台帳:
                    Text = "卒業台帳編集";
                    label_Title.Text = "卒業台帳編集";
                    break;

                case DBName.卒業台帳ネットワーク:
                    Text = "卒業台帳編集　（ネットワークDB）";
                    label_Title.Text = "卒業台帳編集　（ネットワークDB）";
                    break;
            }

            //データベースのパス、データベースの種類を取得
            if (Ini.StaticDB.DBSotugyouPathName is null)
            {
                // The new-record button and the course field are shown when no graduation DB path
                // is configured or the network register is open; for the local register with a
                // path set they are hidden.
                Cmd_New.Visible = true;
                lbl_Katei.Visible = true;
                Cmb_Katei.Visible = true;
            }
            else if(dBName == DBName.卒業台帳ネットワーク)
            {
                Cmd_New.Visible = true;
                lbl_Katei.Visible = true;
                Cmb_Katei.Visible = true;
            }
            else
            {
                Cmd_New.Visible = false;
                lbl_Katei.Visible = false;
                Cmb_Katei.Visible = false;
            }

            //影作成
            ClsFormCommon.Make_Shadows(this);

            // 学科のコンボボックス
            Combobox_Ini();

            // Combobox_Ini runs first so CmbGakka has items before binding. Display_Ini replaces
            // dataTable, so the table events below must be attached after it, and the initial load
            // raises none of them.
            Display_Ini();

            data_Binding();

            // PositionChanged refills the unbound date boxes whenever the current row moves.
            bindingSource.PositionChanged += BindingSource_PositionChanged;
            // CurrentItemChanged refreshes the hidden row-state list whenever the current item or
            // its values change.
            bindingSource.CurrentItemChanged += BindingSource_CurrentItemChanged;
            // TableNewRow fires for rows created through AddNew, which gives a new row its default
            // course.
            dataTable.TableNewRow += DataTable_TableNewRow;
            // ColumnChanged recomputes derived date columns and the name reading whenever a row
            // value is set, whether from the grid, the bound fields or code.
            dataTable.ColumnChanged += DataTable_ColumnChanged;
            // RowChanged runs the graduation-date error check each time a row edit is committed.
            dataTable.RowChanged += DataTable_RowChanged;

            // Keeps the n/total counter in step with navigation.
            bindingSource.CurrentChanged += BindingSource_CurrentChanged;

            // Shows the count once, because CurrentChanged has not fired yet at this point.
            DisplayCnt();

            switch (dBName)
            {
                case DBName.卒業台帳:
                    // An empty local register disables the whole input panel and adds no row
                    // automatically.
                    if(bindingSource.Current is null)
                    {
                        tableLayoutPanel1.Enabled = false;
                    }
                    break;

                case DBName.卒業台帳ネットワーク:
                    if (bindingSource.Current is null)
                    {
                        // An empty network register gets a blank row at once; the New handler does
                        // not use its arguments, so null is passed.
                        Cmd_New_Click(Cmd_New, null);
                    }
                    break;
            }


            // PositionChanged does not fire for the initial position, so it is called directly to
            // fill the date boxes for the first row.
            if (!(bindingSource.Current is null))
            {
                BindingSource_PositionChanged(bindingSource, null);
            }
            // フォーカスの設定
            dataGridViewEx1.Select();

            //DataGridViewEx1表示
            Card_Panel.Visible = true;
            //DataGridViewEx2非表示
            List_Panel.Visible = false;
        }

        /// <summary>
        /// 件数表示
        /// </summary>
        private void DisplayCnt()
        {
            // Builds the "position/count" text shown in lblCnt.
            string s = string.Empty;

            //データベースの件数チェック
            if (bindingSource.Current is null || bindingSource.Count == 0)
            {
                // Handled separately because "#,###" formats zero as an empty string, which would
                // leave the label blank.
                s = "0/0";

                lblCnt.Text = s;
            }
            else
            {
                // Position is zero-based, hence the +1. For example, Position 9 and Count 1234
                // give "10/1,234".
                s = (1 + bindingSource.Position).ToString("#,###") + "/" + bindingSource.Count.ToString("#,###");
                lblCnt.Text = s;
            }
        }

        /// <summary>
        /// Refreshes the counter after navigation, deletion or a filter change moves the current
        /// row.
        /// </summary>
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            DisplayCnt();
        }

        /// <summary>
        /// Rows that have been deleted or detached are skipped, because reading the current values
        /// of a deleted row throws.
        /// </summary>
        private void DataTable_RowChanged(object sender, DataRowChangeEventArgs e)
        {
            if (e.Row.RowState == DataRowState.Deleted || e.Row.RowState == DataRowState.Detached)
            {
                return;
            }
            else
            {
                // A row is rejected only when it has no Gregorian graduation date. ClearErrors
                // otherwise removes the row error and every column error, including errors set
                // elsewhere.
                if (e.Row["SotugyoYMDSeireki"] == DBNull.Value)
                {
                    e.Row.RowError = "卒業日付が不正です。";
                }
                else
                {
                    e.Row.ClearErrors();
                }
            }
        }

        /// <summary>
        /// リストメニュー表示
        /// </summary>
        private void Select_Panel()
        {
            // The flag is flipped before it is tested, so true here means the card panel is about
            // to be shown.
            Panel_Flag = !Panel_Flag;

            if (Panel_Flag)
            {
                // New records are allowed only in the card view; the list branch below disables
                // the button.
                Cmd_New.Enabled = true;
                // フォーカスの設定
                dataGridViewEx1.Select();

                //DataGridViewEx1表示
                Card_Panel.Visible = true;
                //DataGridViewEx2非表示
                List_Panel.Visible = false;
            }
            else
            {
                // Fills the list grid's combo items before that grid becomes visible, so stored
                // values outside the fixed items do not raise DataError.
                Dgv_cmb_Add();

                // 新規登録を停止
                Cmd_New.Enabled = false;
                // フォーカスの設定
                dataGridViewEx2.Select();

                //DataGridViewEx1非表示
                Card_Panel.Visible = false;
                //DataGridViewEx2表示
                List_Panel.Visible = true;
            }
        }

        /// <summary>
        /// dataGridViewEx2　コンボボックスアイテム追加
        /// </summary>
        private void Dgv_cmb_Add()
        {
            //学科のListBox追加
            DataView dv;
            // ToTable with distinct true yields each stored department once. A null value becomes
            // "" through ToString, which matches the blank item added in dgv_Column_Edit2.
            dv = new DataView(dataTable);
            DataTable gtbl = dv.ToTable(true, "Gakka");
            DataGridViewComboBoxColumn dgvc = (DataGridViewComboBoxColumn)dataGridViewEx2.Columns["Gakka"];
            foreach (DataRow g in gtbl.Rows)
            {
                // Only missing values are added, so the items only grow across repeated switches
                // and never repeat.
                if (!dgvc.Items.Contains(g["Gakka"].ToString()))
                {
                    _ = dgvc.Items.Add(g["Gakka"].ToString());
                }
            }

            //性別のListBox追加
            dv = new DataView(dataTable);
            // Same for sex; for example, a stored value other than 男 or 女 gets its own item.
            gtbl = dv.ToTable(true, "Sex");
            dgvc = (DataGridViewComboBoxColumn)dataGridViewEx2.Columns["Sex"];
            foreach (DataRow g in gtbl.Rows)
            {
                if (!dgvc.Items.Contains(g["Sex"].ToString()))
                {
                    _ = dgvc.Items.Add(g["Sex"].ToString());
                }
            }
        }

        /// <summary>
        /// Runs after any column value is set. Writing other columns inside this handler raises it
        /// again, but those names have no case here, so it does not recurse.
        /// </summary>
        private void DataTable_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            switch (e.Column.ColumnName)
            {
                case "SotugyoWareki":
                case "SotugyoYMD":
                    string wareki;
                    // k turns a one-letter era in SotugyoWareki into an era name, and the stored
                    // date is appended. For example, "r" with "05/03/01" gives "令和05/03/01", which
                    // goes to Get_Seireki.
                    wareki = k(e.Row["SotugyoWareki"].ToString()) + e.Row["SotugyoYMD"].ToString();

                    // 和暦の文字列を西暦にして返します(元号は3文字以上で入力してください)
                    object d = ClsCommon.Get_Seireki(wareki);
                    // A date that cannot be converted clears all four derived columns and marks
                    // the row, which blocks saving in Cmd_Enter_Click.
                    if (d is null)
                    {
                        // 卒業年度（和暦）
                        e.Row["SotugyoNendoWa"] = DBNull.Value;
                        // 卒業年度（西暦）
                        e.Row["SotugyoNendo"] = DBNull.Value;
                        // 卒業日付（西暦）
                        e.Row["SotugyoYMDSeireki"] = DBNull.Value;
                        // 卒業年度（日付型）
                        e.Row["SotugyoNendoSeireki"] = DBNull.Value;
                        // エラー情報を付与する
                        e.Row.RowError = "卒業日付が不正です。";
                    }
                    else
                    {
                        // 卒業年度（和暦）
                        e.Row["SotugyoNendoWa"] = ((DateTime)d).ToNendoGengoString();
                        // 卒業年度（西暦）
                        e.Row["SotugyoNendo"] = ((DateTime)d).ToNendoString();
                        // 卒業日付（西暦）
                        e.Row["SotugyoYMDSeireki"] = ((DateTime)d).ToShortDateString();
                        // 卒業年度（日付型）
                        e.Row["SotugyoNendoSeireki"] = ((DateTime)d).ToSeirekiNendoString();
                        // エラー情報を削除する
                        e.Row.ClearErrors();
                    }
                    // A valid date fills the fiscal-year and Gregorian columns and clears the
                    // row's errors.
                    break;

                case "BirthdayWareki":
                case "Birthday":
                    string wareki2;
                    // The birthday is rebuilt the same way from its own era and date columns.
                    wareki2 = k(e.Row["BirthdayWareki"].ToString()) + e.Row["Birthday"].ToString();

                    // 和暦の文字列を西暦にして返します(元号は3文字以上で入力してください)
                    object d2 = ClsCommon.Get_Seireki(wareki2);

                    //2023.03.29 変更
                    if (d2 is null)
                    {
                        // An unconvertible birthday only empties the Gregorian birthday and sets
                        // no row error, so saving is not blocked.
                        e.Row["BirthdaySeireki"] = DBNull.Value;
                    }
                    else
                    {
                        e.Row["BirthdaySeireki"] = ((DateTime)d2).ToShortDateString();
                    }
                    break;

                case "Name":
                    // Clearing the name also clears the reading. Otherwise the reading is derived
                    // again from the IME and replaces any kana entered earlier.
                    if (e.Row["Name"].ToString().Length == 0)
                    {
                        e.Row["NameKana"] = DBNull.Value;
                    }
                    else
                    {
                        // フリガナを取得する
                        e.Row["NameKana"] = Strings.StrConv(objIme.GetYomigana(e.Row["Name"].ToString()), VbStrConv.Hiragana, 0).Trim();
                    }

                    break;
            }
        }

        private void DataTable_TableNewRow(object sender, DataTableNewRowEventArgs e)
        {
            // Clears the course combo's selection when a row is created; the row's own value comes
            // from the line below.
            Cmb_Katei.SelectedIndex = -1;

            // Every new row starts with the current course. IsNew and
            // dataGridViewEx1_RowValidating ignore Katei for that reason, so such a row still
            // counts as blank.
            e.Row["Katei"] = ClsGlobalVar._course;
        }

        //2023.03.30
        private void BindingSource_CurrentItemChanged(object sender ,EventArgs  e)
        {
            // Rebuilds the hidden listBox1 with one numbered entry per table row, such as "3 :
            // Modified". Deleted rows are included because dataTable.Rows still holds them.
            int i = 1;

            listBox1.Items.Clear();
            listBox1.BeginUpdate();
            foreach (DataRow row in dataTable.Rows)
            {
                _ = listBox1.Items.Add(i++ + " : " + row.RowState.ToString());
            }
            listBox1.EndUpdate();
        }

        /// <summary>
        /// 学科コンボボックス
        /// </summary>
        private void Combobox_Ini()
        {
            //CmbGakka
            DataTable dt = ClsDB.SelectDB(DBName.学科, "Code");
            // Department items come from the 学科 table; the bound Text, not the Code value, is what
            // reaches the row.
            CmbGakka.DataSource = dt;
            CmbGakka.ValueMember = "Code";
            CmbGakka.DisplayMember = "Name";
        }

        /// <summary>
        /// BindingSource軸値変更
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void BindingSource_PositionChanged(object sender, EventArgs e)
        {
            // Bound fields follow the current row by themselves, but the era, year, month and day
            // boxes are unbound, so they are filled here from the stored Gregorian dates.
            DateTime d;
            DataRowView r = (DataRowView)bindingSource?.Current;
            if (r is null)
                return;

            // A DBNull value turns into "" and fails TryParse, which sends control to the branch
            // that clears the boxes.
            if (DateTime.TryParse(r["SotugyoYMDSeireki"].ToString(), out d))
            {
                Cmb_Genkou.Text = d.ToWarekiGengouString(true);
                tb_Year.Text = d.ToWarekiNenString();
                tb_Month.Text = d.Month.ToString();
                tb_Day.Text = d.Day.ToString();
            }
            else
            {
                // Empties the boxes so that a row without a date does not keep the previous row's
                // values.
                Cmb_Genkou.SelectedIndex = -1;
                tb_Year.Text = null;
                tb_Month.Text = null;
                tb_Day.Text = null;
            }

            // The birthday boxes are filled or cleared by the same rule.
            if (DateTime.TryParse(r["BirthdaySeireki"].ToString(), out d))
            {
                cmbBirthdayGengou.Text = d.ToWarekiGengouString(true);
                tbBirthdayY.Text = d.ToWarekiNenString();
                tbBirthdayM.Text = d.Month.ToString();
                tbBirthdayD.Text = d.Day.ToString();
            }
            else
            {
                cmbBirthdayGengou.SelectedIndex = -1;
                tbBirthdayY.Text = null;
                tbBirthdayM.Text = null;
                tbBirthdayD.Text = null;
            }
        }

        /// <summary>
        /// 最初のデータを表示
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_First_Click(object sender, EventArgs e)
        {
            // A blank row left by New is discarded before moving, so navigating away does not
            // leave empty rows in the table.
            if (IsNew())
            {
                bindingSource.CancelEdit();
            }

            //先頭の行へ移動する。
            bindingSource.MoveFirst();
        }

        /// <summary>
        /// 前のデータを表示
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Previous_Click(object sender, EventArgs e)
        {
            if (IsNew())
            {
                bindingSource.CancelEdit();
            }

            //前の行へ移動する。
            bindingSource.MovePrevious();
        }

        /// <summary>
        /// 次のデータを表示
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Next_Click(object sender, EventArgs e)
        {
            if (IsNew())
            {
                bindingSource.CancelEdit();
            }

            //次の行へ移動する。
            bindingSource.MoveNext();
        }

        /// <summary>
        /// 最後のデータを表示
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Last_Click(object sender, EventArgs e)
        {
            if (IsNew())
            {
                bindingSource.CancelEdit();
            }

            //最後の行へ移動する。
            bindingSource.MoveLast();
        }

        #region 共通

        /// <summary>
        /// テキストボックスのキー押下始動
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Common_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Allows digits and backspace only. Any other key sets Handled and is dropped; for
            // example, 'a' never reaches the box.
            bool chk = false;

            string str = "0123456789\b";

            if (!str.Contains(e.KeyChar))
            {
                chk = true;
            }
            e.Handled = chk;
        }

        /// <summary>
        /// テキストボックスのキー押下始動(半角-)
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Common2_KeyPress(object sender, KeyPressEventArgs e)
        {
            bool chk = false;

            // Same as Common_KeyPress, plus the hyphen needed for postal codes and phone numbers.
            string str = "0123456789-\b";

            if (!str.Contains(e.KeyChar))
            {
                chk = true;
            }
            e.Handled = chk;
        }

        /// <summary>
        /// 入力中の背景色
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Common_TextBox_Enter(object sender, EventArgs e)
        {
            // Selects the existing text and tints the control while it has focus; read-only text
            // boxes keep their colour.
            if (sender is TextBox)
            {
                TextBox txt = (TextBox)sender;

                // 既存文字選択
                txt.SelectAll();

                //リードオンリー時は背景色を変更しない
                if (!txt.ReadOnly)
                {
                    txt.BackColor = Color.Honeydew;
                }
            }
            else if (sender is ComboBox)
            {
                ComboBox cmb = (ComboBox)sender;

                // 既存文字選択
                cmb.SelectAll();

                cmb.BackColor = Color.Honeydew;

                // Textプロパティーと SelectedValue プロパティーが同じ場合、Text プロパティー が 空白     
                if (string.IsNullOrWhiteSpace(cmb.Text) & cmb.SelectedValue is null)
                {
                    if (!cmb.DroppedDown)
                    {
                        cmb.DroppedDown = true;
                    }
                }
            }
        }

        /// <summary>
        /// 入力中の背景色
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Common_TextBox_Leave(object sender, EventArgs e)
        {
            // Undoes the entry tint, again leaving read-only text boxes alone.
            if (sender is TextBox)
            {
                TextBox txt = (TextBox)sender;

                //リードオンリー時は背景色を変更しない
                if (!txt.ReadOnly)
                {
                    txt.BackColor = Color.White;
                }
            }
            else if (sender is ComboBox)
            {
                ComboBox cmb = (ComboBox)sender;
                cmb.BackColor = Color.White;
            }
        }

        /// <summary>
        /// Runs on every keystroke, so the reading box tracks the name as it is typed; the same
        /// rule is applied to the row by the Name case of DataTable_ColumnChanged.
        /// </summary>
        private void tbName_TextChanged(object sender, EventArgs e)
        {
            if (tbName.Text.Length == 0)
            {
                tbNameKana.Text = "";
            }
            else
            {
                tbNameKana.Text = Strings.StrConv(objIme.GetYomigana(tbName.Text), VbStrConv.Hiragana, 0).Trim();
            }
        }

        /// <summary>
        /// KanaName漢字チェック、ひらがなに変換
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void tbNameKana_Validated(object sender, EventArgs e)
        {
            // Runs after validation succeeds and turns katakana into hiragana; for example, "ヤマダ"
            // becomes "やまだ".
            tbNameKana.Text = Strings.StrConv(tbNameKana.Text, VbStrConv.Hiragana, 0).Trim();
        }

        /// <summary>
        /// フォーカスを失ったとき(共通)
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Common_Validating(object sender, CancelEventArgs e)
        {
            // For text boxes, only edited ones are trimmed and committed. Clearing Modified stops
            // the next focus loss from doing it again.
            if (sender is TextBox)
            {
                TextBox txt = (TextBox)sender;

                if (txt.Modified)
                {
                    txt.Text = txt.Text.Trim();

                    txt.Modified = false;

                    // EndEdit commits the current row edit, which raises RowChanged and its
                    // graduation-date check.
                    bindingSource.EndEdit();
                }
            }
            else if (sender is ComboBox)
            {
                // Combos have no Modified flag, so they are trimmed and committed on every focus
                // loss.
                ComboBox cmb = (ComboBox)sender;

                cmb.Text = cmb.Text.Trim();

                bindingSource.EndEdit();
            }
        }

        /// <summary>
        /// フォーカスを失ったとき(共通)
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void SotugyouDate_Validating(object sender, CancelEventArgs e)
        {
            // Graduation-date parts are committed together through Set_Date_Sotugyou instead of
            // through data binding, because those boxes are unbound.
            if (sender is TextBox)
            {
                TextBox txt = (TextBox)sender;

                if (txt.Modified)
                {
                    txt.Text = txt.Text.Trim();

                    // The row is updated before Modified is cleared, so a box whose value was
                    // taken into the row is not reprocessed.
                    Set_Date_Sotugyou();

                    txt.Modified = false;
                }
            }
            else if (sender is ComboBox)
            {
                ComboBox cmb = (ComboBox)sender;

                cmb.Text = cmb.Text.Trim();

                // Changing the era combo rebuilds the date on every focus loss.
                Set_Date_Sotugyou();
            }
        }

        /// <summary>
        /// 卒業日付設定(元号,年月日変更時)
        /// </summary>
        private void Set_Date_Sotugyou()
        {
            //和暦入力文字列を作成
            string wareki = Cmb_Genkou.Text + tb_Year.Text + "年" + tb_Month.Text + "月" + tb_Day.Text + "日";

            //和暦の文字列を西暦にして返します(元号は3文字以上で入力してください)
            DateTime d;
            // Builds text such as "令和5年3月1日" from the four boxes. A missing part gives text such
            // as "令和5年月1日", which Get_Seireki may reject.
            object date = ClsCommon.Get_Seireki(wareki);
            DataRowView r = (DataRowView)bindingSource.Current;
            if ((r is null) || (date is null))
            {
                // With no row, or a date that cannot be converted, the row is left untouched, so
                // its previous graduation date stays.
                return;
            }

            // 日付取得
            d = (DateTime)date;

            //卒業日付（和暦）

            if (r["SotugyoWareki"].ToString() != d.ToGengoString())
            {
                // Each column is written only when its text differs, so unchanged parts neither
                // raise ColumnChanged nor touch the row. Writing SotugyoWareki and SotugyoYMD also
                // sets off the recomputation in DataTable_ColumnChanged.
                r["SotugyoWareki"] = d.ToGengoString();
            }

            //卒業日付（元号無し）
            if (r["SotugyoYMD"].ToString() != d.ToWarekiString())
            {
                r["SotugyoYMD"] = d.ToWarekiString();
            }

            //卒業年度（和暦）
            if (r["SotugyoNendoWa"].ToString() != d.ToNendoGengoString())
            {
                r["SotugyoNendoWa"] = d.ToNendoGengoString();
            }

            //卒業年度（年度和暦）
            if (r["SotugyoNendo"].ToString() != d.ToNendoString())
            {
                r["SotugyoNendo"] = d.ToNendoString();
            }

            //卒業日付（西暦）
            if (r["SotugyoYMDSeireki"].ToString() != d.ToShortDateString())
            {
                r["SotugyoYMDSeireki"] = d.ToShortDateString();
            }

            //卒業年度（年度日付型）
            if (r["SotugyoNendoSeireki"].ToString() != d.ToSeirekiNendoString())
            {
                r["SotugyoNendoSeireki"] = d.ToSeirekiNendoString();
            }
            // Commits the edit, so RowChanged checks the new Gregorian date and clears or keeps
            // the row error.
            bindingSource.EndEdit();
        }

        /// <summary>
        /// フォーカスを失ったとき(共通)
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Birthday_Validating(object sender, CancelEventArgs e)
        {
            // Birthday parts follow the same flow as graduation-date parts, through Set_Birthday.
            if (sender is TextBox)
            {
                TextBox txt = (TextBox)sender;

                if (txt.Modified)
                {
                    txt.Text = txt.Text.Trim();

                    Set_Birthday();

                    txt.Modified = false;
                }
            }
            else if (sender is ComboBox)
            {
                ComboBox cmb = (ComboBox)sender;

                cmb.Text = cmb.Text.Trim();

                Set_Birthday();
            }
        }

        /// <summary>
        /// 誕生日付設定(元号,年月日変更時)
        /// </summary>
        private void Set_Birthday()
        {
            //和暦入力文字列を作成
            string wareki = cmbBirthdayGengou.Text + tbBirthdayY.Text + "年" + tbBirthdayM.Text + "月" + tbBirthdayD.Text + "日";

            //和暦の文字列を西暦にして返します(元号は3文字以上で入力してください)
            DateTime d;
            object date = ClsCommon.Get_Seireki(wareki);
            DataRowView r = (DataRowView)bindingSource.Current;
            // Returns without doing anything when there is no current row.
            if (r is null)
            {
                return;
            }

            //日付がNULLの場合
            if (date is null)
            {
                //誕生日付（和暦）
                if (!(r["BirthdayWareki"] == DBNull.Value))
                {
                    r["BirthdayWareki"] = DBNull.Value;
                }

                //誕生日付（元号無し）
                if (!(r["Birthday"] == DBNull.Value))
                {
                    r["Birthday"] = DBNull.Value;
                }

                //誕生日付（西暦）
                if (!(r["BirthdaySeireki"] == DBNull.Value))
                {
                    r["BirthdaySeireki"] = DBNull.Value;
                }
            }
            else
            {
                // 日付取得
                d = (DateTime)date;

                //誕生日付（和暦）
                if (r["BirthdayWareki"].ToString() != d.ToGengoString())
                {
                    // As in Set_Date_Sotugyou, only differing values are written.
                    r["BirthdayWareki"] = d.ToGengoString();
                }

                //誕生日付（元号無し）
                if (r["Birthday"].ToString() != d.ToWarekiString())
                {
                    r["Birthday"] = d.ToWarekiString();
                }

                //誕生日付（西暦）
                if (r["BirthdaySeireki"].ToString() != d.ToShortDateString())
                {
                    r["BirthdaySeireki"] = d.ToShortDateString();
                }
            }
            // Commits the birthday change to the current row.
            bindingSource.EndEdit();
        }
        #endregion 共通

        /// <summary>
        /// 閉じる ボタンをクリック
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            // With nothing pending, the form closes at once.
            if (dataTable.GetChanges() is null)
            {
                Close();
            }
            else
            {
                //エラーチェック
                if (dataTable.HasErrors)
                {
                    // Rows with errors cannot be saved, so the only choices are to discard and
                    // close, or to stay; No is the default button.
                    DialogResult result;
                    result = MessageBox.Show("データの変更がありますが、データエラーのため登録できません。" + "\n\n" + "データを破棄して終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    switch (result)
                    {
                        case DialogResult.Yes:
                            Close();
                            break;

                        case DialogResult.No:
                            break;
                    }
                }
                else
                {
                    // Offers save-and-close, close without saving, or stay; Cancel is the default
                    // button.
                    DialogResult result;
                    result = MessageBox.Show("データの変更がありますが、登録されていません。" + "\n\n" + "登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
                    switch (result)
                    {
                        case DialogResult.Yes:
                            DB_Update();
                            // Closes only when DB_Update left nothing pending, meaning the save
                            // succeeded and AcceptChanges ran; after a failure the form stays
                            // open.
                            if (dataTable.GetChanges() is null)
                            {
                                Close();
                            }
                            break;

                        case DialogResult.No:
                            Close();
                            break;

                        case DialogResult.Cancel:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// 新規 ボタンをクリック
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_New_Click(object sender, EventArgs e)
        {
            // Clearing the search box raises TextChanged, which runs Filter. The RowFilter is also
            // cleared directly so the new row cannot be hidden by a name filter.
            textBox1.Text = null;
            dataView.RowFilter = null;

            //現在のデータが新規入力用でない場合
            if (!(IsNew()))
            {
                //検証時処理を一時止める
                dataGridViewEx1.RowValidating -= dataGridViewEx1_RowValidating;

                // 入力テーブルにデータテーブルを追加する。Monoは追加した行へ位置を移さないので移す
                bindingSource.Position = bindingSource.IndexOf(bindingSource.AddNew());

                // Focus goes to the graduation era combo. Since it is blank, Common_TextBox_Enter
                // opens its list.
                Cmb_Genkou.Select();
                Cmb_Katei.SelectedIndex = -1;

                //処理を復活させる
                dataGridViewEx1.RowValidating += dataGridViewEx1_RowValidating;
            }

            // Rebuilds the hidden row-state list the same way as BindingSource_CurrentItemChanged.
            int i = 1;

            listBox1.Items.Clear();
            listBox1.BeginUpdate();
            foreach (DataRow row in dataTable.Rows)
            {
                _ = listBox1.Items.Add(i++ + " : " + row.RowState.ToString());
            }
            listBox1.EndUpdate();
        }

        /// <summary>
        /// 削除 ボタンをクリック
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            // With no current row, the method returns before asking for confirmation.
            if (bindingSource.Current is null)
            {
                return;
            }

            // No is the default button, so pressing Enter on the prompt keeps the row.
            if (MessageBox.Show("削除します。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                return;
            }

            // For a loaded row this marks it Deleted, so GetChanges includes it and the next save
            // removes it from the database; an unsaved new row is simply dropped.
            bindingSource.RemoveCurrent();
        }

        /// <summary>
        /// 入力データ確認
        /// </summary>
        /// <returns></returns>
        private bool IsNew()
        {
            // Returns true only when every column except Katei is DBNull. Katei is skipped because
            // DataTable_TableNewRow fills it. A column holding "" counts as filled.
            if (bindingSource.Current is null)
            {
                return false;
            }

            // Indexes the DataRowView by column position across the whole table.
            DataRowView view = (DataRowView)bindingSource.Current;

            for (int i = 0; i <= view.Row.Table.Columns.Count - 1; i++)
            {
                if (view.Row.Table.Columns[i].ColumnName == "Katei")
                {

                }
                else
                {
                    //入力パネルに入力されたデータが全て空であるなら
                    if (!(view[i] is DBNull))
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// 検証するとき
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void dataGridViewEx1_RowValidating(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Shared by both grids. It checks the grid's CurrentRow rather than e.RowIndex.
            DataGridView view = (DataGridView)sender;

            DataGridViewRow row = view.CurrentRow;
            if (row is null)
            {
                return;
            }

            foreach (DataGridViewCell c in row.Cells)
            {
                //未入力なら、行内の入力されたデータを取得する
                if (view.Columns[c.ColumnIndex].Name == "Katei")
                {

                }
                else
                {
                    //入力パネルに入力されたデータが全て空であるなら
                    if (!(c.Value is DBNull))
                    {
                        // Any non-null cell other than Katei means real data, so the row is kept.
                        return;
                    }
                }
            }
            //    '編集中をキャンセル
            bindingSource.CancelEdit();
        }

        private void Common_TextChanged(object sender, EventArgs e)
        {
            // Filters the rows on every change to the search text.
            Filter();
        }

        /// <summary>
        /// データ絞込
        /// </summary>
        private void Filter()
        {
            //フィルタを指定
            string strSqlWhere = null;

            //フィルタ指定式が入力されているかチェック    
            if (!(string.IsNullOrWhiteSpace(textBox1.Text)))
            {
                // Builds a DataView filter on Name. For example, "山" gives "Name Like '%山%'".
                // Blank or whitespace text leaves the filter null, which shows all rows.
                strSqlWhere = "Name Like '%" + EscapeLikeValue(textBox1.Text) + "%'";
            }

            //フィルタを指定
            dataView.RowFilter = strSqlWhere;
        }

        /// <summary>
        /// フィルター式の LIKE 用に文字列をエスケープ
        /// </summary>
        /// <param name="value">入力文字列</param>
        /// <returns>エスケープ後の文字列</returns>
        private static string EscapeLikeValue(string value)
        {
            // Prepares text for a DataView LIKE filter. "[", "]", "*" and "%" are wrapped in
            // brackets so they match literally, and a single quote is doubled; for example, "50%"
            // becomes "50[%]".
            StringBuilder sb = new StringBuilder();
            foreach (char ch in value)
            {
                switch (ch)
                {
                    case '[':
                    case ']':
                    case '*':
                    case '%':
                        sb.Append('[').Append(ch).Append(']');
                        break;

                    case '\'':
                        sb.Append("''");
                        break;

                    default:
                        sb.Append(ch);
                        break;
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// リターンキー入力
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void dataGridViewEx1_KeyDown(object sender, KeyEventArgs e)
        {
            // Moves focus from the card grid to the next tab stop, forward and wrapping. Given the
            // tab order, that is the graduation era combo inside the input panel.
            if (((e.KeyData & Keys.Return) == Keys.Return))
            {
                //次のコントロールにフォーカスを移す。
                _ = this.SelectNextControl(dataGridViewEx1, true, true, true, true);
            }
        }

        /// <summary>
        /// フィルターの和暦を大文字に変換
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void dataGridViewEx2_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            // Only the two era columns are changed; for example, "r" is stored as "R". k accepts
            // either case.
            DataGridView view = (DataGridView)sender;

            // 編集しているセルの取得
            string str = view.Columns[e.ColumnIndex].Name;

            switch (str)
            {
                case "SotugyoWareki":
                case "BirthdayWareki":
                    if (e.DesiredType == typeof(string))
                    {
                        //文字列を大文字に変換して表示
                        e.Value = e.Value.ToString().ToUpper();
                        // ParsingApplied tells the grid the value is final, so no default
                        // conversion follows.
                        e.ParsingApplied = true;
                    }
                    break;
            }
        }

        /// <summary>
        /// 表示パネルの切替
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void button1_Click(object sender, EventArgs e)
        {
            // 編集中の行の変更をキャンセル
            bindingSource.CancelEdit();

            // Drops any uncommitted edit, including a blank new row, before switching panels.
            Select_Panel();
        }

        /// <summary>
        /// カレントセル
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">イベント</param>
        private void dataGridViewEx2_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            DataGridView dgv = (DataGridView)sender;

            // Indexes follow the add order in dgv_Column_Edit2. Date, code, combo, postal and
            // phone columns turn the IME off; name, reading, address, destination, former name and
            // school columns use hiragana. Column 15, the course, is not listed and keeps the
            // previous mode.
            switch (e.ColumnIndex)
            {
                case 0:
                case 1:
                case 2:
                case 3:
                case 6:
                case 7:
                case 8:
                case 9:
                case 11:
                    dgv.ImeMode = ImeMode.Disable;
                    break;

                case 4:
                case 5:
                case 10:
                case 12:
                case 13:
                case 14:
                    dgv.ImeMode = ImeMode.Hiragana;
                    break;
            }
        }

        private void FormSotugyou2_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is on, so the form sees these keys before the focused control. F5 saves
            // and F10 closes; both handlers ignore their arguments.
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(null, null);
                    break;

                case Keys.F10:
                    Cmd_Close_Click(null, null);
                    break;
            }
        }

        private void dataGridViewEx2_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            if (!(e.Exception is null))
            {
                // Reports the zero-based column and row of the failing cell together with the
                // exception message.
                _ = MessageBox.Show(this, string.Format("({0}, {1}) のセルでエラーが発生しました。" + "\n\n" + "説明: {2}", e.ColumnIndex, e.RowIndex, e.Exception.Message), "エラーが発生しました", MessageBoxButtons.OK,
                    MessageBoxIcon.Error);

                e.Cancel = false;
            }
        }

        /// <summary>
        /// Maps a one-letter era, either case, to its full name; for example, "H" gives "平成". Any
        /// other input, including a full era name or an empty string, gives "??".
        /// </summary>
        internal static string k(string str)
        {
            switch (str)
            {
                case "M":
                case "m":
                    {
                        return "明治";
                    }

                case "T":
                case "t":
                    {
                        return "大正";
                    }

                case "S":
                case "s":
                    {
                        return "昭和";
                    }

                case "H":
                case "h":
                    {
                        return "平成";
                    }

                case "R":
                case "r":
                    {
                        return "令和";
                    }

                default:
                    {
                        return "??";
                    }
            }
        }
    }
}
