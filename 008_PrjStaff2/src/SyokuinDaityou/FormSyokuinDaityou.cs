/*
 * Edits the staff ledger: the whole table is loaded into one DataTable and shown read-only in a
 * grid. The selected row is edited through text boxes, combo boxes and check boxes that all bind
 * to one shared BindingSource. Registering commits the edit and sets back rows whose values did
 * not really change. It then checks staff numbers, copies display names from the master tables
 * into the name columns, hands the table to the database routine and reloads. Closing repeats the
 * same change test and asks before edits are discarded.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Windows.Forms;
using PrjStaff2.CSV;
using PrjStaff2.Ctl;
using PrjStaff2.DataMaster;
using PrjStaff2.DB;

namespace PrjStaff2.SyokuinDaityou
{
    /// <summary>
    /// 職員台帳の登録
    /// </summary>
    public class FormSyokuinDaityou : Form
    {
        /// <summary>
        /// Working copy of the ledger, replaced on every reload; its row states alone decide
        /// whether anything is left to register or to warn about on close.
        /// </summary>
        private DataTable dataTable;
        /// <summary>
        /// Shared currency for the grid and every bound editor, so selecting a grid row moves all
        /// editors to it; it survives reloads because only its DataSource is swapped.
        /// </summary>
        private BindingSource bindingSource = new BindingSource();

        /// <summary>
        /// コンボボックスの項目と、名称を写す職員台帳の列
        /// </summary>
        private readonly Dictionary<string, (DBName dBName, string nameColumn)> masters = new Dictionary<string, (DBName, string)>
        {
            { "SyokuID", (DBName.職_備考, "SyokuMei") },
            { "KyoukaID", (DBName.教科, "Kyouka") },
            { "GakkaID", (DBName.学科, "Gakka") },
            { "KoumuID", (DBName.校務分掌, "Koumu") },
            { "KateiID", (DBName.課程, "Katei") },
            { "SchoolTypeID", (DBName.学校種別, "SchoolType") },
        };

        public FormSyokuinDaityou()
        {
            InitializeComponent();
        }

        private void FormSyokuinDaityou_Load(object sender, EventArgs e)
        {
            // The designed size becomes the lower limit, so the anchored grid and buttons cannot
            // be squeezed below the layout.
            MinimumSize = Size;
            ClsFormCommon.Make_Shadows(this);
            // DataLoad must run first, because the bindings set up next name columns of the table
            // it puts into bindingSource.
            DataLoad();
            Binding_Ini();
        }

        /// <summary>
        /// 職員台帳を読む（rowid付き。登録はClsKinmuseirisyaDB.DB_Procがrowidで行う）
        /// </summary>
        private void DataLoad()
        {
            // 並べ替えは読込み時だけ（入力中の行が動かないように）
            dataTable = new DataView(ClsDB.SelectDB_RowID(DBName.職員台帳)) { Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC" }.ToTable();
            // ToTable yields rows in Added state; accepting them marks the loaded rows Unchanged,
            // so GetChanges reports only later edits.
            dataTable.AcceptChanges();
            // Rows made by NewRow get real flag values, so the two bound check boxes start from
            // true and false instead of DBNull.
            dataTable.TableNewRow += (s, e) => { e.Row["KinmuCheck"] = true; e.Row["TokureiCheck"] = false; };
            bindingSource.DataSource = dataTable;
            dataGridViewEx1.DataSource = bindingSource;
            foreach (DataGridViewColumn col in dataGridViewEx1.Columns)
            {
                // Only number, title and name are shown; every other column is edited through the
                // controls beside the grid.
                col.Visible = col.Name == "SyokuinID" || col.Name == "SyokuMei" || col.Name == "SyokuinName";
                // Header-click sorting is off; a sort would reorder the view under the editors
                // while a row is being typed in.
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            dataGridViewEx1.Columns["SyokuinID"].HeaderText = "職員番号";
            dataGridViewEx1.Columns["SyokuMei"].HeaderText = "職　名";
            dataGridViewEx1.Columns["SyokuinName"].HeaderText = "職員名";
            dataGridViewEx1.Columns["SyokuinName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        private void Binding_Ini()
        {
            foreach (TextBox tb in new[] { tb_SyokuinID, tb_SyokuinName, tb_SyokuinKana, tb_Gakunen, tb_Class, tb_Menkyo, tb_MenkyoYear, tb_PostNo, tb_Address, tb_Tel, tb_Bikou })
            {
                // The column is the control name minus its three-character prefix, so tb_Tel binds
                // Tel; a DBNull cell shows as an empty box.
                tb.DataBindings.Add(new Binding("Text", bindingSource, tb.Name.Substring(3), true, DataSourceUpdateMode.OnPropertyChanged, DBNull.Value, "") { NullValue = "" });
                // Monoは表示した空の文字をそのまま書き戻す（DBNullが""になり、登録の後に閉じると未登録と問う）
                tb.DataBindings[0].Parse += (s, e) => { if (e.Value as string == "") e.Value = DBNull.Value; };
            }
            foreach (TextBox tb in new[] { tb_Birthday, tb_Saiyouday, tb_Genkouday })
            {
                // Monoはコンストラクターの書式設定の指定を捨て（書きかけの日付で例外）、空の文字をDateTime.MinValueにする
                Binding binding = new Binding("Text", bindingSource, tb.Name.Substring(3), true, DataSourceUpdateMode.OnPropertyChanged, DBNull.Value, "yyyy/MM/dd") { NullValue = "", FormattingEnabled = true };
                // An emptied date box stores DBNull instead of being parsed as a date.
                binding.Parse += (s, e) => { if (e.Value as string == "") e.Value = DBNull.Value; };
                tb.DataBindings.Add(binding);
            }
            foreach (var m in masters)
            {
                // Combo boxes are found as cmb_ plus the key, so each masters key needs a control
                // with exactly that name.
                ComboBox cmb = (ComboBox)Controls["cmb_" + m.Key];
                DataTable dt = ClsDB.SelectDB(m.Value.dBName, "ID");
                DataRow blank = dt.NewRow();
                blank["ID"] = DBNull.Value;
                // A blank first entry with a null ID lets a row without a master value show
                // nothing and lets the user clear the choice.
                dt.Rows.InsertAt(blank, 0);
                cmb.DataSource = dt;
                cmb.ValueMember = "ID";
                // Column 1 is displayed, so each master table must hold its name there;
                // Check_And_Set_Names reads the same index.
                cmb.DisplayMember = dt.Columns[1].ColumnName;
                cmb.DataBindings.Add(new Binding("SelectedValue", bindingSource, m.Key, true, DataSourceUpdateMode.OnPropertyChanged, DBNull.Value));
            }
            // The empty first item stands for no era and matches DBNull in the bound column.
            cmb_MenkyoGengou.Items.Add("");
            cmb_MenkyoGengou.Items.AddRange(ClsCommon.Get_GengoList().ToArray());
            cmb_MenkyoGengou.DataBindings.Add(new Binding("SelectedItem", bindingSource, "MenkyoGengou", true, DataSourceUpdateMode.OnPropertyChanged, DBNull.Value));
            // A DBNull flag shows as unchecked.
            chk_KinmuCheck.DataBindings.Add(new Binding("Checked", bindingSource, "KinmuCheck", true, DataSourceUpdateMode.OnPropertyChanged, false) { NullValue = false });
            chk_TokureiCheck.DataBindings.Add(new Binding("Checked", bindingSource, "TokureiCheck", true, DataSourceUpdateMode.OnPropertyChanged, false) { NullValue = false });
        }

        /// <summary>
        /// 名称列をマスタから写し、職員番号の入力と重複を確かめる
        /// </summary>
        public bool Check_And_Set_Names()
        {
            // All live rows are checked, not only changed ones, because a new row can duplicate an
            // untouched one.
            foreach (DataRow row in dataTable.Rows)
            {
                if (row.RowState == DataRowState.Deleted) continue;
                // DBNull becomes "", and trimming makes "12" and "12 " equal, while a spaces-only
                // number counts as empty.
                string id = row["SyokuinID"].ToString().Trim();
                if (id == "")
                {
                    MessageBox.Show("職員番号を入力してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    // Checking stops at the first problem; names in rows already passed may have
                    // been updated by then.
                    return false;
                }
                // The count includes the row itself, so more than one means a duplicate; this
                // rescans the table for each row.
                if (dataTable.AsEnumerable().Count(r => r.RowState != DataRowState.Deleted && r["SyokuinID"].ToString().Trim() == id) > 1)
                {
                    MessageBox.Show($"職員番号 {id} が重複しています。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return false;
                }
                // Unchanged rows keep their stored names; only added or modified rows get their
                // names refreshed.
                if (row.RowState == DataRowState.Unchanged) continue;
                foreach (var m in masters)
                {
                    // The ID is looked up in the combo's own table, compared as text so a numeric
                    // ID and its string form match; the blank entry is skipped.
                    DataRow master = ((DataTable)((ComboBox)Controls["cmb_" + m.Key]).DataSource).AsEnumerable()
                        .FirstOrDefault(r => r["ID"] != DBNull.Value && r["ID"].ToString() == row[m.Key].ToString());
                    // An ID that is null or matches no master gives DBNull; KyoukaID 3 with master
                    // row (3, name) copies that name into Kyouka.
                    object name = master == null ? DBNull.Value : master[1];
                    // Writing only on a difference leaves columns that already hold the right name
                    // untouched.
                    if (row[m.Value.nameColumn].ToString() != name.ToString()) row[m.Value.nameColumn] = name;
                }
            }
            return true;
        }

        /// <summary>
        /// 画面の表示で書き戻されただけの行（値が元のまま）は変更にしない
        /// </summary>
        public static void Accept_Unchanged(DataTable dataTable)
        {
            // Only rows in Modified state are examined; added and deleted rows are left as they
            // are.
            foreach (DataRow row in dataTable.Select("", "", DataViewRowState.ModifiedCurrent))
            {
                // Equals compares the boxed values by value, so a cell set back from 7 to 5 over
                // an original 5 counts as unchanged, and DBNull equals DBNull.
                if (dataTable.Columns.Cast<DataColumn>().All(c => Equals(row[c, DataRowVersion.Original], row[c, DataRowVersion.Current])))
                {
                    // The row becomes Unchanged, so GetChanges no longer reports it and
                    // Check_And_Set_Names skips its names.
                    row.AcceptChanges();
                }
            }
        }

        private void Cmd_New_Click(object sender, EventArgs e)
        {
            // Commits the current edit first so moving to the new row keeps it.
            bindingSource.EndEdit();
            DataRow row = dataTable.NewRow();
            // The row is added at once in Added state, with the flag defaults from the TableNewRow
            // handler, and lands at the end of the unsorted table.
            dataTable.Rows.Add(row);
            // Moves every bound control to the new last row.
            bindingSource.Position = bindingSource.Count - 1;
            tb_SyokuinID.Focus();
        }

        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            // Pending control edits must reach the table before the change test.
            bindingSource.EndEdit();
            Accept_Unchanged(dataTable);
            // GetChanges returns null when no row is added, modified or deleted.
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (!Check_And_Set_Names()) return;
            // On failure the table keeps its row states, so the edits stay for another attempt.
            if (ClsKinmuseirisyaDB.DB_Proc(DBName.職員台帳, dataTable))
            {
                // The number is read before the reload replaces the table, so it can be found
                // again afterwards.
                string id = tb_SyokuinID.Text;
                DataLoad();
                // The reload sorts again, so the registered row is found by number rather than by
                // its old position.
                bindingSource.Position = bindingSource.Find("SyokuinID", id);
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 郵便番号から住所を選ぶ
        /// </summary>
        private void Cmd_Post_Click(object sender, EventArgs e)
        {
            if (bindingSource.Current == null) return;
            using (FormPostInfo f = new FormPostInfo())
            {
                if (f.ShowDialog() != DialogResult.OK || f.SelectedRow == null) return;
                tb_PostNo.Text = f.SelectedRow["PostNo"].ToString();
                // Prefecture, city and town parts are joined with no separator.
                tb_Address.Text = f.SelectedRow["Todouhuken"].ToString() + f.SelectedRow["Sityouson"].ToString() + f.SelectedRow["Tyoumei"].ToString();
                // WriteValue pushes both values into the current row at once.
                tb_PostNo.DataBindings[0].WriteValue();
                tb_Address.DataBindings[0].WriteValue();
            }
        }

        private void Cmd_CSV_Click(object sender, EventArgs e)
        {
            ClsCSV.Csv_FileSave(DBName.職員台帳CSV, dataTable);
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormSyokuinDaityou_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Same commit and change test as registering, so closing right after a successful
            // registration asks nothing.
            bindingSource.EndEdit();
            Accept_Unchanged(dataTable);
            // The null check covers a close before Load has filled the table; the second button,
            // No, is the default.
            if (dataTable != null && dataTable.GetChanges() != null &&
                MessageBox.Show("登録されていないデータがあります。閉じますか。", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                e.Cancel = true;
            }
        }

        private void FormSyokuinDaityou_KeyDown(object sender, KeyEventArgs e)
        {
            // Works form-wide because KeyPreview is set on the form.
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

        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Enter without Ctrl or Alt moves focus like Tab, and Shift+Enter like Shift+Tab;
            // returning true marks the key as handled.
            if ((keyData & Keys.KeyCode) == Keys.Enter && (keyData & (Keys.Control | Keys.Alt)) == Keys.None)
            {
                ProcessTabKey(!((keyData & Keys.Shift) == Keys.Shift));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private DataGridViewEx dataGridViewEx1;
        private Label lbl_SyokuinID;
        private TextBox tb_SyokuinID;
        private Label lbl_SyokuID;
        private ComboBox cmb_SyokuID;
        private Label lbl_SyokuinName;
        private TextBox tb_SyokuinName;
        private Label lbl_SyokuinKana;
        private TextBox tb_SyokuinKana;
        private Label lbl_Birthday;
        private TextBox tb_Birthday;
        private Label lbl_Saiyouday;
        private TextBox tb_Saiyouday;
        private Label lbl_Genkouday;
        private TextBox tb_Genkouday;
        private Label lbl_KyoukaID;
        private ComboBox cmb_KyoukaID;
        private Label lbl_GakkaID;
        private ComboBox cmb_GakkaID;
        private Label lbl_KoumuID;
        private ComboBox cmb_KoumuID;
        private Label lbl_KateiID;
        private ComboBox cmb_KateiID;
        private Label lbl_SchoolTypeID;
        private ComboBox cmb_SchoolTypeID;
        private Label lbl_Gakunen;
        private TextBox tb_Gakunen;
        private Label lbl_Class;
        private TextBox tb_Class;
        private Label lbl_Menkyo;
        private TextBox tb_Menkyo;
        private Label lbl_MenkyoGengou;
        private ComboBox cmb_MenkyoGengou;
        private Label lbl_MenkyoYear;
        private TextBox tb_MenkyoYear;
        private Label lbl_PostNo;
        private TextBox tb_PostNo;
        private Label lbl_Address;
        private TextBox tb_Address;
        private Label lbl_Tel;
        private TextBox tb_Tel;
        private Label lbl_Bikou;
        private TextBox tb_Bikou;
        private Label lbl_KinmuCheck;
        private CheckBox chk_KinmuCheck;
        private Label lbl_TokureiCheck;
        private CheckBox chk_TokureiCheck;
        private Button Cmd_Post;
        private Button Cmd_New;
        private Button Cmd_Enter;
        private Button Cmd_CSV;
        private Button Cmd_Close;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Control names must match the column names that Binding_Ini and the masters lookup derive
        /// from them.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "職員台帳", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(1180, 36), TextAlign = ContentAlignment.MiddleCenter };
            dataGridViewEx1 = new DataGridViewEx() { Name = "dataGridViewEx1", Location = new Point(12, 60), Size = new Size(390, 500), TabIndex = 1, AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true, MultiSelect = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect, Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left };
            lbl_SyokuinID = new Label() { Name = "lbl_SyokuinID", Text = "職員番号", Location = new Point(420, 60), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_SyokuinID = new TextBox() { Name = "tb_SyokuinID", Location = new Point(555, 60), Size = new Size(230, 28), TabIndex = 2 };
            lbl_SyokuID = new Label() { Name = "lbl_SyokuID", Text = "職　名", Location = new Point(810, 60), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_SyokuID = new ComboBox() { Name = "cmb_SyokuID", Location = new Point(945, 60), Size = new Size(230, 28), TabIndex = 3, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_SyokuinName = new Label() { Name = "lbl_SyokuinName", Text = "職員名", Location = new Point(420, 98), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_SyokuinName = new TextBox() { Name = "tb_SyokuinName", Location = new Point(555, 98), Size = new Size(230, 28), TabIndex = 4 };
            lbl_SyokuinKana = new Label() { Name = "lbl_SyokuinKana", Text = "職員かな", Location = new Point(810, 98), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_SyokuinKana = new TextBox() { Name = "tb_SyokuinKana", Location = new Point(945, 98), Size = new Size(230, 28), TabIndex = 5 };
            lbl_Birthday = new Label() { Name = "lbl_Birthday", Text = "誕生日", Location = new Point(420, 136), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Birthday = new TextBox() { Name = "tb_Birthday", Location = new Point(555, 136), Size = new Size(230, 28), TabIndex = 6 };
            lbl_Saiyouday = new Label() { Name = "lbl_Saiyouday", Text = "採用日", Location = new Point(810, 136), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Saiyouday = new TextBox() { Name = "tb_Saiyouday", Location = new Point(945, 136), Size = new Size(230, 28), TabIndex = 7 };
            lbl_Genkouday = new Label() { Name = "lbl_Genkouday", Text = "現校日", Location = new Point(420, 174), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Genkouday = new TextBox() { Name = "tb_Genkouday", Location = new Point(555, 174), Size = new Size(230, 28), TabIndex = 8 };
            lbl_KyoukaID = new Label() { Name = "lbl_KyoukaID", Text = "教　科", Location = new Point(810, 174), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_KyoukaID = new ComboBox() { Name = "cmb_KyoukaID", Location = new Point(945, 174), Size = new Size(230, 28), TabIndex = 9, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_GakkaID = new Label() { Name = "lbl_GakkaID", Text = "学　科", Location = new Point(420, 212), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_GakkaID = new ComboBox() { Name = "cmb_GakkaID", Location = new Point(555, 212), Size = new Size(230, 28), TabIndex = 10, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_KoumuID = new Label() { Name = "lbl_KoumuID", Text = "校務分掌", Location = new Point(810, 212), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_KoumuID = new ComboBox() { Name = "cmb_KoumuID", Location = new Point(945, 212), Size = new Size(230, 28), TabIndex = 11, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_KateiID = new Label() { Name = "lbl_KateiID", Text = "課　程", Location = new Point(420, 250), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_KateiID = new ComboBox() { Name = "cmb_KateiID", Location = new Point(555, 250), Size = new Size(230, 28), TabIndex = 12, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_SchoolTypeID = new Label() { Name = "lbl_SchoolTypeID", Text = "学校種別", Location = new Point(810, 250), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_SchoolTypeID = new ComboBox() { Name = "cmb_SchoolTypeID", Location = new Point(945, 250), Size = new Size(230, 28), TabIndex = 13, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_Gakunen = new Label() { Name = "lbl_Gakunen", Text = "学　年", Location = new Point(420, 288), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Gakunen = new TextBox() { Name = "tb_Gakunen", Location = new Point(555, 288), Size = new Size(230, 28), TabIndex = 14 };
            lbl_Class = new Label() { Name = "lbl_Class", Text = "クラス", Location = new Point(810, 288), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Class = new TextBox() { Name = "tb_Class", Location = new Point(945, 288), Size = new Size(230, 28), TabIndex = 15 };
            lbl_Menkyo = new Label() { Name = "lbl_Menkyo", Text = "免　許", Location = new Point(420, 326), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Menkyo = new TextBox() { Name = "tb_Menkyo", Location = new Point(555, 326), Size = new Size(230, 28), TabIndex = 16 };
            lbl_MenkyoGengou = new Label() { Name = "lbl_MenkyoGengou", Text = "免許有効期限元号", Location = new Point(810, 326), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            cmb_MenkyoGengou = new ComboBox() { Name = "cmb_MenkyoGengou", Location = new Point(945, 326), Size = new Size(230, 28), TabIndex = 17, DropDownStyle = ComboBoxStyle.DropDownList };
            lbl_MenkyoYear = new Label() { Name = "lbl_MenkyoYear", Text = "免許有効期限年", Location = new Point(420, 364), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_MenkyoYear = new TextBox() { Name = "tb_MenkyoYear", Location = new Point(555, 364), Size = new Size(230, 28), TabIndex = 18 };
            lbl_PostNo = new Label() { Name = "lbl_PostNo", Text = "郵便番号", Location = new Point(810, 364), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_PostNo = new TextBox() { Name = "tb_PostNo", Location = new Point(945, 364), Size = new Size(230, 28), TabIndex = 19 };
            lbl_Address = new Label() { Name = "lbl_Address", Text = "住　所", Location = new Point(420, 402), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Address = new TextBox() { Name = "tb_Address", Location = new Point(555, 402), Size = new Size(240, 28), TabIndex = 20 };
            lbl_Tel = new Label() { Name = "lbl_Tel", Text = "電話番号", Location = new Point(810, 402), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Tel = new TextBox() { Name = "tb_Tel", Location = new Point(945, 402), Size = new Size(230, 28), TabIndex = 21 };
            lbl_Bikou = new Label() { Name = "lbl_Bikou", Text = "備　考", Location = new Point(420, 440), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            tb_Bikou = new TextBox() { Name = "tb_Bikou", Location = new Point(555, 440), Size = new Size(240, 28), TabIndex = 22 };
            lbl_KinmuCheck = new Label() { Name = "lbl_KinmuCheck", Text = "勤務状況入力", Location = new Point(810, 440), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            chk_KinmuCheck = new CheckBox() { Name = "chk_KinmuCheck", Location = new Point(945, 440), Size = new Size(30, 28), TabIndex = 23 };
            lbl_TokureiCheck = new Label() { Name = "lbl_TokureiCheck", Text = "特例給付", Location = new Point(420, 478), Size = new Size(130, 28), TextAlign = ContentAlignment.MiddleRight };
            chk_TokureiCheck = new CheckBox() { Name = "chk_TokureiCheck", Location = new Point(555, 478), Size = new Size(30, 28), TabIndex = 24 };
            Cmd_Post = new Button() { Name = "Cmd_Post", Text = "検索", Location = new Point(1180, 364), Size = new Size(60, 28), TabIndex = 40, UseVisualStyleBackColor = true };
            Cmd_New = new Button() { Name = "Cmd_New", Text = "新規", Location = new Point(480, 580), Size = new Size(150, 36), TabIndex = 41, UseVisualStyleBackColor = true, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(640, 580), Size = new Size(150, 36), TabIndex = 42, UseVisualStyleBackColor = true, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Cmd_CSV = new Button() { Name = "Cmd_CSV", Text = "CSV出力", Location = new Point(800, 580), Size = new Size(150, 36), TabIndex = 43, UseVisualStyleBackColor = true, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(1090, 580), Size = new Size(150, 36), TabIndex = 44, UseVisualStyleBackColor = true, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            ((ISupportInitialize)dataGridViewEx1).BeginInit();
            Cmd_Post.Click += new EventHandler(Cmd_Post_Click);
            Cmd_New.Click += new EventHandler(Cmd_New_Click);
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_CSV.Click += new EventHandler(Cmd_CSV_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_CSV, Cmd_Enter, Cmd_New, Cmd_Post, lbl_SyokuinID, tb_SyokuinID, lbl_SyokuID, cmb_SyokuID, lbl_SyokuinName, tb_SyokuinName, lbl_SyokuinKana, tb_SyokuinKana, lbl_Birthday, tb_Birthday, lbl_Saiyouday, tb_Saiyouday, lbl_Genkouday, tb_Genkouday, lbl_KyoukaID, cmb_KyoukaID, lbl_GakkaID, cmb_GakkaID, lbl_KoumuID, cmb_KoumuID, lbl_KateiID, cmb_KateiID, lbl_SchoolTypeID, cmb_SchoolTypeID, lbl_Gakunen, tb_Gakunen, lbl_Class, tb_Class, lbl_Menkyo, tb_Menkyo, lbl_MenkyoGengou, cmb_MenkyoGengou, lbl_MenkyoYear, tb_MenkyoYear, lbl_PostNo, tb_PostNo, lbl_Address, tb_Address, lbl_Tel, tb_Tel, lbl_Bikou, tb_Bikou, lbl_KinmuCheck, chk_KinmuCheck, lbl_TokureiCheck, chk_TokureiCheck, dataGridViewEx1, lbl_Title });
            ((ISupportInitialize)dataGridViewEx1).EndInit();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(1252, 628);
            Font = new Font("MS UI Gothic", 11.25F);
            KeyPreview = true;
            Name = "FormSyokuinDaityou";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "職員台帳";
            Load += new EventHandler(FormSyokuinDaityou_Load);
            FormClosing += new FormClosingEventHandler(FormSyokuinDaityou_FormClosing);
            KeyDown += new KeyEventHandler(FormSyokuinDaityou_KeyDown);
            ResumeLayout(false);
        }
        #endregion
    }
}
