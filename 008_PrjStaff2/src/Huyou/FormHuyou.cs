/*
 * Builds the editing screen for dependents: a read-only employee list on the left and an editable
 * grid of that employee's dependents on the right. Relation_Ini loads both tables into one DataSet
 * and links them by SyokuinID, so the child BindingSource always shows only the current employee's
 * rows. Edits in the dependents table pass through ColumnChanging, which normalises the value, and
 * then ColumnChanged, which derives the birthday and age and sets the error marks. Register,
 * close, cancel, print and both CSV actions read that shared DataSet. Register and close save only
 * when no row carries an error. Load has to run Relation_Ini before the bindings and the column
 * setup, because both need the bound columns to exist.
 */
using PrjStaff2.Csv;
using PrjStaff2.Ctl;
using PrjStaff2.CSV;
using PrjStaff2.DB;
using PrjStaff2.Debug;
using PrjStaff2.Huyoudaityou;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Text;
using System.Windows.Forms;

namespace PrjStaff2.Huyou
{
    public partial class FormHuyou : Form
    {
        /// <summary>
        /// Both BindingSources and both tables are shared by every handler below. The two DataTable
        /// instances created here are replaced in Relation_Ini before any binding is made.
        /// </summary>
        private ClsIme objIme = new ClsIme();
        private BindingSource bindingSource = new BindingSource();
        private BindingSource Child_bindingSource = new BindingSource();
        private DataTable dataTable = new DataTable("Syokuin");
        private DataTable dataTable_Huyou = new DataTable("Huyou");
        private DataSet dataSet = new DataSet();
        private DataRelation dataRelation = null;

        public FormHuyou()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Turns Enter into field-to-field navigation. Enter on its own moves forward, Shift+Enter
        /// moves back, and Enter held with Ctrl or Alt falls through to the normal dialog-key
        /// handling.
        /// </summary>
        [UIPermissionAttribute(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (((keyData & Keys.KeyCode) == Keys.Return) && ((keyData & (Keys.Control | Keys.Alt)) == 0))
            {
                this.ProcessTabKey(((keyData & Keys.Shift) != Keys.Shift));
                return true;
            }

            return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// Gives the buttons their keys. KeyPreview is on, so the form sees F5 and F10 before the
        /// focused control does. A null EventArgs is safe here because neither click handler reads
        /// it.
        /// </summary>
        private void FormHuyouDaityou_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.F5:
                    Cmd_Enter_Click(Cmd_Enter, null);
                    break;
                case Keys.F10:
                    Cmd_Close_Click(Cmd_Close, null);
                    break;
                default:
                    break;
            }

        }

        /// <summary>
        /// Loads the employee list and the dependents sorted by employee, birthday and
        /// relationship, then wires binding and events. The order of these steps matters, and the
        /// comments below say why.
        /// </summary>
        private void Relation_Ini()
        {
            ClsDB.Master_Slave_Delete(DBName.扶養台帳);

            dataTable = ClsDB.SelectDB(DBName.職員台帳_簡易, null);
            dataTable_Huyou = ClsDB.SelectDB(DBName.扶養台帳, "SyokuinID ASC, Birthday ASC, ZokugaraID ASC");

            // Adds the split era, year, month and day columns and the age column, then fills them
            // from Birthday. This happens before AcceptChanges, so the derived values are not
            // reported as edits.
            YMD(dataTable_Huyou);
            // Replaces a null TokureiCheck with false so the checkbox's Checked binding always
            // gets a boolean. Like the derived columns, this is accepted at once and is not
            // treated as a change.
            Tokurei_Check_Update(dataTable);

            // Without this, GetChanges would report every row as modified because of the columns
            // filled in just above. The close and cancel prompts would then fire on an untouched
            // screen.
            dataTable.AcceptChanges();
            dataTable_Huyou.AcceptChanges();

            // The DataMember strings below, the Tables["Huyou"] lookups and the print form all
            // rely on these names.
            dataTable.TableName = "Syokuin";
            dataTable_Huyou.TableName = "Huyou";

            dataSet.Tables.Add(dataTable);
            dataSet.Tables.Add(dataTable_Huyou);

            // Parent key Syokuin.SyokuinID, child key Huyou.SyokuinID. Binding the child source to
            // the relation name, not to a table, is what limits the right-hand grid to the current
            // employee.
            dataRelation = new DataRelation("SyokuinANDHuyou", dataTable.Columns["SyokuinID"], dataTable_Huyou.Columns["SyokuinID"]);

            dataSet.Relations.Add(dataRelation);

            bindingSource.DataSource = dataSet;
            bindingSource.DataMember = "Syokuin";

            Child_bindingSource.DataSource = bindingSource;
            Child_bindingSource.DataMember = "SyokuinANDHuyou";

            dataGridViewEx1.DataSource = bindingSource;
            // Monoは職員を替えるとき、扶養者の入力中の行を確定せず、扶養者の位置を前の職員のまま表に渡す（IndexOutOfRangeException）ので、
            // 替わる前に行を確定し、表より先に位置を新しい一覧の中へ戻す
            bindingSource.CurrentChanged += (s, e) => Child_bindingSource.EndEdit();
            // Example: the previous employee's dependent list sat at position 2 and the new
            // employee has only 1 dependent. Then Position 2 ≥ Count 1, so the refresh puts the
            // position back inside the new list.
            Child_bindingSource.CurrencyManager.ListChanged += (s, e) => { if (Child_bindingSource.Position >= Child_bindingSource.Count) Child_bindingSource.CurrencyManager.Refresh(); };
            customHeaderDataGridView1.DataSource = Child_bindingSource;

            // SyokuID, SortID and SyokuinID must exist in the simplified employee table, or
            // setting Sort throws.
            bindingSource.Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC";

            // The table handlers are attached only after the initial load and AcceptChanges, so
            // filling the derived columns never ran validation or counted as an edit.
            dataTable_Huyou.TableNewRow += DataTable_Huyou_TableNewRow;
            dataTable_Huyou.ColumnChanging += DataTable_Huyou_ColumnChanging;
            dataTable_Huyou.ColumnChanged += DataTable_Huyou_ColumnChanged;
            Child_bindingSource.CurrentChanged += Child_bindingSource_CurrentChanged;
        }

        /// <summary>
        /// Runs for every NewRow on the dependents table, including rows created during CSV import.
        /// That import then overwrites SyokuinID with the value read from the file.
        /// </summary>
        private void DataTable_Huyou_TableNewRow(object sender, DataTableNewRowEventArgs e)
        {
            // When an employee is selected, the new dependent belongs to whoever is current in
            // the employee list.
            if (bindingSource.Current != null)
            {
                e.Row["SyokuinID"] = ((DataRowView)bindingSource.Current).Row["SyokuinID"];
            }
            // The ID is computed from the rows already in the table. A row that has been created
            // but not yet added is not counted, so two pending new rows would receive the same
            // value.
            e.Row["HuyouID"] = Max_HuyouID();
        }

        /// <summary>
        /// Returns one more than the largest HuyouID in the table. Example: IDs 3, 7 and 5 give 8.
        /// With no rows, MAX yields DBNull, its text is empty, TryParse fails, and 1 is returned.
        /// </summary>
        private long Max_HuyouID()
        {
            if (long.TryParse(this.dataSet.Tables["Huyou"].Compute("MAX(HuyouID)", "").ToString(), out long ind))
            {
                return ind + 1;
            }
            else
            {
                return 1;
            }
        }

        /// <summary>
        /// Enables Delete only when the current dependent is part of the table. A detached row,
        /// meaning a new grid row not yet committed, disables it.
        /// </summary>
        private void Child_bindingSource_CurrentChanged(object sender, EventArgs e)
        {
            BindingSource bs = (BindingSource)sender;

            if (bs.Current == null)
            {
                return;
            }
            else
            {
                if ((bs.Current == null) || ((DataRowView)bs.Current).Row.RowState == DataRowState.Detached)
                {
                    Cmd_Delete.Enabled = false;
                    return;
                }
                Cmd_Delete.Enabled = true;
            }
        }

        /// <summary>
        /// Keeps Birthday and Nenrei in step with the four birthday parts and refreshes the error
        /// marks after any column change except SyokuinID. SyokuinID is skipped because the
        /// relation and TableNewRow write it, not the user.
        /// </summary>
        private void DataTable_Huyou_ColumnChanged(object sender, DataColumnChangeEventArgs e)
        {
            DateTime tempYMD;

            // Uses a ja-JP culture with the Japanese calendar, so the "gg" era and "yy" era year
            // in the pattern are read as a Japanese-era date.
            System.Globalization.CultureInfo wareki = new System.Globalization.CultureInfo("ja-JP", true);
            wareki.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

            if (e.Column.ColumnName == "SyokuinID")
            {
                return;
            }

            // The handler unsubscribes itself while it writes Birthday and Nenrei.
            // Without this, those writes would raise ColumnChanged again and run this handler
            // recursively. It subscribes again at the end.
            dataTable_Huyou.ColumnChanged -= DataTable_Huyou_ColumnChanged;

            switch (e.Column.ColumnName)
            {
                case "BirthdayGengou":
                case "BirthdayYear":
                case "BirthdayMonth":
                case "BirthdayDay":
                    // If the year, month or day is missing, the birthday and age are cleared. A
                    // missing era is not checked here, but then the parse below fails and clears
                    // them too.
                    if ((e.Row["BirthdayYear"] == DBNull.Value) || (e.Row["BirthdayMonth"] == DBNull.Value) || (e.Row["BirthdayDay"] == DBNull.Value))
                    {
                        e.Row["Birthday"] = DBNull.Value;
                        e.Row["Nenrei"] = DBNull.Value;
                    }
                    else
                    {
                        // Joins the parts into one era date string and parses it strictly. An
                        // impossible date, such as day 31 in a 30-day month, fails and clears
                        // Birthday and Nenrei instead of keeping the old value.
                        if (DateTime.TryParseExact(e.Row["BirthdayGengou"].ToString() + e.Row["BirthdayYear"].ToString() + "年" + e.Row["BirthdayMonth"].ToString() + "月" + e.Row["BirthdayDay"].ToString() + "日", "ggyy年M月d日", wareki, System.Globalization.DateTimeStyles.None, out tempYMD))
                        {
                            e.Row["Birthday"] = tempYMD.ToShortDateString();
                            e.Row["Nenrei"] = ClsCommon.GetAge(tempYMD, DateTime.Today);
                        }
                        else
                        {
                            e.Row["Birthday"] = DBNull.Value;
                            e.Row["Nenrei"] = DBNull.Value;
                        }
                    }

                    break;
                default:
                    break;
            }

            // Fills the changed value down a multi-cell selection. This only happens when the edit
            // came from the grid's current row, so writes into the other selected cells do not
            // start another round of copying.
            if ((customHeaderDataGridView1.SelectedCells.Count > 1) && (Child_bindingSource.Current is DataRowView currentView) && (currentView.Row == e.Row))
            {
                // Attached while copying so each other row recalculates and validates itself.
                // Only the row being edited copies, so those nested calls do not copy again.
                dataTable_Huyou.ColumnChanged += DataTable_Huyou_ColumnChanged;
                foreach (DataGridViewCell cell in customHeaderDataGridView1.SelectedCells)
                {
                    // Skips read-only cells such as the age column and every cell of the row being
                    // edited. It copies only into cells of the same column that changed.
                    if (!cell.ReadOnly && !((cell.OwningRow.DataBoundItem is DataRowView cellView) && (cellView.Row == e.Row)))
                    {
                        if (e.Column.ColumnName == customHeaderDataGridView1.Columns[cell.ColumnIndex].Name)
                        {
                            cell.Value = e.ProposedValue;
                        }
                    }
                }
                dataTable_Huyou.ColumnChanged -= DataTable_Huyou_ColumnChanged;
            }

            // Error_Chk sets per-column errors. The row-level error text is derived from them, so
            // the DataSet's HasErrors checks in register, close and print see it.
            Error_Chk(e.Row);

            if (e.Row.GetColumnsInError().Length != 0)
            {
                e.Row.RowError = "エラーを修正してください。";
            }
            else
            {
                e.Row.RowError = null;
            }

            // Re-attaches the handler on every path out of the switch. An exception thrown above
            // would leave the handler detached for the rest of the session.
            dataTable_Huyou.ColumnChanged += DataTable_Huyou_ColumnChanged;
        }

        /// <summary>
        /// Checks the two required values. A missing birthday is flagged on BirthdayYear, not on
        /// Birthday, so the mark appears on a cell the user can edit.
        /// </summary>
        private void Error_Chk(DataRow row)
        {
            //被扶養者名エラー
            if (row["Name"] == DBNull.Value)
            {
                row.SetColumnError("Name", "被扶養者名を入力してください。");
            }
            else
            {
                row.SetColumnError("Name", null);
            }
            //誕生日エラー
            if (row["Birthday"] == DBNull.Value)
            {
                row.SetColumnError("BirthdayYear", "誕生日を入力してください。");
            }
            else
            {
                row.SetColumnError("BirthdayYear", null);
            }
        }

        /// <summary>
        /// Normalises each proposed value before it is stored. Null, empty or whitespace-only input
        /// becomes DBNull, and any other value is replaced by its trimmed text, so " 山田 " is stored
        /// as "山田". Error_Chk's DBNull tests depend on this.
        /// </summary>
        private void DataTable_Huyou_ColumnChanging(object sender, DataColumnChangeEventArgs e)
        {
            if ((e.ProposedValue == null) || string.IsNullOrWhiteSpace(e.ProposedValue.ToString()))
            {
                e.ProposedValue = DBNull.Value;
            }
            else
            {
                e.ProposedValue = e.ProposedValue.ToString().Trim();
            }
        }

        /// <summary>
        /// All five added columns are strings. The birthday parts are therefore compared and joined
        /// as text in ColumnChanged.
        /// </summary>
        private void YMD(DataTable dataTable)
        {
            dataTable.Columns.Add("BirthdayGengou", typeof(string));
            dataTable.Columns.Add("BirthdayYear", typeof(string));
            dataTable.Columns.Add("BirthdayMonth", typeof(string));
            dataTable.Columns.Add("BirthdayDay", typeof(string));
            dataTable.Columns.Add("Nenrei", typeof(string));

            foreach (DataRow row in dataTable.Rows)
            {
                Set_Ymd(row);
            }
        }

        private void Tokurei_Check_Update(DataTable dataTable)
        {
            foreach (DataRow dr in dataTable.Rows)
            {
                if (dr["TokureiCheck"] == DBNull.Value)
                {
                    dr["TokureiCheck"] = false;
                }
            }
        }

        /// <summary>
        /// Derives the era name, era year, month, day and age from Birthday. If Birthday is null or
        /// does not parse, the row's derived columns are left as they were.
        /// </summary>
        private void Set_Ymd(DataRow row)
        {
            if (DateTime.TryParse(row["Birthday"].ToString(), out DateTime tempYMD))
            {
                row["BirthdayGengou"] = tempYMD.ToGengou_Knaji_String(false);
                row["BirthdayYear"] = tempYMD.ToWarekiYearString(false);
                row["BirthdayMonth"] = tempYMD.Month;
                row["BirthdayDay"] = tempYMD.Day;
                row["Nenrei"] = ClsCommon.GetAge(tempYMD, DateTime.Today);
            }
        }

        /// <summary>
        /// Setting both the minimum and the maximum to the design size fixes the window size.
        /// </summary>
        private void FormHuyou_Load(object sender, EventArgs e)
        {
            this.MinimumSize = this.Size;
            this.MaximumSize = this.Size;

            // Must come first: data_Binding and both column setups look up columns that exist only
            // once the tables are bound.
            Relation_Ini();

            data_Binding();
            // Monoは隠した表を表示するときに列を作り直すので、列の設定の前に表示する
            dataGridViewEx1.Visible = true;
            dgv_Ini();
            dgv_Column_Edit();
            // Monoは列を隠しても伸縮する列の幅を計り直さないので、列の設定の後に計り直す
            dataGridViewEx1.PerformLayout();
            // Sets up the dependents grid. Its columns come from the child binding source, which
            // already has the derived birthday columns.
            dgv_Column_Edit(customHeaderDataGridView1);

            ClsFormCommon.Make_Shadows(this);

            // Hands both binding sources to the status helper, which is given both lists.
            Form_Status.Row_Status_Update(this, new BindingSource[] { bindingSource, Child_bindingSource });
        }

        private void dgv_Ini()
        {
            dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            customHeaderDataGridView1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            customHeaderDataGridView1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

        }
        /// <summary>
        /// Configures the employee list by column index through the FieldName enum. The employee
        /// number, name and job title are shown in that order, with the title filling the remaining
        /// width, and every other column is hidden.
        /// </summary>
        private void dgv_Column_Edit()
        {
            foreach (DataGridViewColumn dgvc in dataGridViewEx1.Columns)
            {
                dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;

                switch (dgvc.Index)
                {
                    case (int)FieldName.職員番号:
                        dgvc.HeaderText = "職員番号";
                        dgvc.Width = 80;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.DisplayIndex = 0;
                        break;
                    case (int)FieldName.職員名:
                        dgvc.HeaderText = "職員名";
                        dgvc.Width = 130;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        dgvc.DisplayIndex = 1;
                        break;
                    case (int)FieldName.職名:
                        dgvc.HeaderText = "職名";
                        dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        dgvc.DisplayIndex = 2;
                        break;
                    default:
                        dgvc.Width = 50;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Visible = false;
                        break;
                }
            }
        }

        /// <summary>
        /// Configures the dependents grid by fixed column index. The three combo columns are
        /// swapped in first, at the same index as the columns they replace, so the indexes in the
        /// switch below still match.
        /// </summary>
        private void dgv_Column_Edit(CustomHeaderDataGridView _dgv)
        {
            Add_Combobox(_dgv);

            //ColumnHeader
            _dgv.ColumnHeaderBorderStyle = CustomHeaderDataGridView.HeaderCellBorderStyle.SingleLine;
            // Two header rows. Single-topic columns use RowSpan 2, while the birthday title spans
            // the five columns 9 to 13 in row 0, with era, year, month, day and age beneath it in
            // row 1.
            _dgv.ColumnHeaderRowCount = 2;
            _dgv.ColumnHeaderRowHeight = 30;

            HeaderCell hc = new HeaderCell() { Column = 2, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "被扶養者名", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 4, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "続　柄", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 5, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "在　学", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 6, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "学　年", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 7, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "扶養手当", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 8, Row = 0, ColumnSpan = 1, RowSpan = 2, SortVisible = false, Text = "扶養手当額", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 9, Row = 0, ColumnSpan = 5, RowSpan = 1, SortVisible = false, Text = "誕　生　日", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 9, Row = 1, ColumnSpan = 1, RowSpan = 1, SortVisible = false, Text = "元号", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 10, Row = 1, ColumnSpan = 1, RowSpan = 1, SortVisible = false, Text = "年", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 11, Row = 1, ColumnSpan = 1, RowSpan = 1, SortVisible = false, Text = "月", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 12, Row = 1, ColumnSpan = 1, RowSpan = 1, SortVisible = false, Text = "日", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);
            hc = new HeaderCell() { Column = 13, Row = 1, ColumnSpan = 1, RowSpan = 1, SortVisible = false, Text = "年齢", TextAlign = DataGridViewContentAlignment.MiddleCenter };
            _dgv.HeaderCells.Add(hc);

            foreach (DataGridViewColumn dgvc in _dgv.Columns)
            {
                dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;

                switch (dgvc.Index)
                {
                    case 0:
                        dgvc.HeaderText = "HuyouID";
                        dgvc.Width = 120;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Visible = false;
                        break;
                    case 2:
                        dgvc.HeaderText = "被扶養者名";
                        dgvc.Width = 130;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                    case 4:
                        dgvc.HeaderText = "続　柄";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Width = 80;
                        break;
                    case 5:
                        dgvc.HeaderText = "在　学";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Width = 80;
                        break;
                    case 6:
                        dgvc.HeaderText = "学　年";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Width = 70;
                        break;
                    case 7:
                        dgvc.HeaderText = "扶養手当";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Width = 80;
                        break;
                    case 8:
                        dgvc.HeaderText = "扶養手当額";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                        dgvc.DefaultCellStyle.Format = "N0";
                        break;
                    case 9:
                        dgvc.HeaderText = "誕生日";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Width = 65;
                        break;
                    case 10:
                        dgvc.HeaderText = "年";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Width = 40;
                        break;
                    case 11:
                        dgvc.HeaderText = "月";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Width = 40;
                        break;
                    case 12:
                        dgvc.HeaderText = "日";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Width = 40;
                        break;
                    case 13:
                        dgvc.HeaderText = "年齢";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        dgvc.Width = 50;
                        dgvc.ReadOnly = true;
                        break;
                    default:
                        dgvc.Width = 50;
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Visible = false;
                        break;
                }
            }
            // Stops the grid from generating columns again on a later data-source change, which
            // would discard the combo columns and these settings.
            _dgv.AutoGenerateColumns = false;

            // The display order becomes: name, then the five birthday columns ending with age,
            // then columns 4 to 8. The underlying indexes used everywhere else stay the same.
            _dgv.Columns[2].DisplayIndex = 0;
            _dgv.Columns[9].DisplayIndex = 1;
            _dgv.Columns[10].DisplayIndex = 2;
            _dgv.Columns[11].DisplayIndex = 3;
            _dgv.Columns[12].DisplayIndex = 4;
            _dgv.Columns[13].DisplayIndex = 5;
            _dgv.Columns[4].DisplayIndex = 6;
            _dgv.Columns[5].DisplayIndex = 7;
            _dgv.Columns[6].DisplayIndex = 8;
            _dgv.Columns[7].DisplayIndex = 9;
            _dgv.Columns[8].DisplayIndex = 10;
        }

        private void Add_Combobox(DataGridView dgv)
        {
            Add_Combobox(dgv, "BirthdayGengou");
            Add_Combobox(dgv, "ZokugaraID", DBName.続柄);
            Add_Combobox(dgv, "SchoolID", DBName.在学);
        }

        /// <summary>
        /// Replaces a text column with a combo box whose items are the era-name strings, so the
        /// stored value and the shown text are the same string.
        /// </summary>
        private void Add_Combobox(DataGridView dgv, string ColumName)
        {
            DataGridViewComboBoxColumn cbc1 = new DataGridViewComboBoxColumn();
            List<string> gengouStrings = ClsCommon.Get_GengoList();
            foreach (string gengou in gengouStrings)
            {
                cbc1.Items.Add(gengou);
            }
            cbc1.DataPropertyName = ColumName;
            // The new column is inserted before the old one, which is then removed by name. The
            // name is set only afterwards, so that removal cannot hit the new column.
            dgv.Columns.Insert(dgv.Columns[ColumName].Index, cbc1);
            dgv.Columns.Remove(ColumName);
            cbc1.Name = ColumName;
            cbc1.DisplayStyleForCurrentCellOnly = true;//コンボボックスの表示されているセルのみ表示する。初期値ならコンボボックスのスタイルやセルに影響を与える。
            cbc1.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;//ボタンの表示有無
        }

        /// <summary>
        /// Replaces a code column with a combo box backed by a lookup table. The table's first
        /// column is the stored value and its second column the shown text.
        /// </summary>
        private void Add_Combobox(DataGridView dgv, string ColumName, DBName dBName)
        {
            DataGridViewComboBoxColumn cbc1 = new DataGridViewComboBoxColumn();
            DataTable dt = ClsDB.SelectDB(dBName, null);
            // Adds a blank choice with value -1. Sorting by ID ascending puts it at the top of the
            // list, provided the real IDs are not negative.
            dt.Rows.Add(-1, "");
            DataView dv = new DataView(dt)
            {
                Sort = "ID ASC"
            };
            dt = dv.ToTable();
            cbc1.DataPropertyName = ColumName;
            cbc1.DataSource = dt;
            cbc1.ValueMember = dt.Columns[0].ColumnName;
            cbc1.DisplayMember = dt.Columns[1].ColumnName;
            dgv.Columns.Insert(dgv.Columns[ColumName].Index, cbc1);
            dgv.Columns.Remove(ColumName);
            cbc1.Name = ColumName;
            cbc1.DisplayStyleForCurrentCellOnly = false;//コンボボックスの表示されているセルのみ表示する。初期値ならコンボボックスのスタイルやセルに影響を与える。
            cbc1.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;//ボタンの表示有無
            cbc1.DropDownWidth = 240;
            // Monoのコンボボックスのセルは値を表示名に替えず、選んだ表示名を値に戻さない(確定でDataError)ので、一覧から引き、選んだ値を書く
            dgv.CellFormatting += (s, e) => { DataRow r = e.ColumnIndex == cbc1.Index ? dt.Rows.Cast<DataRow>().FirstOrDefault(x => Equals(x[0], e.Value)) : null; if (r != null) { e.Value = r[1]; e.FormattingApplied = true; } };
            dgv.EditingControlShowing += (s, e) => { if (dgv.CurrentCell.ColumnIndex == cbc1.Index) ((ComboBox)e.Control).SelectedValue = dgv.CurrentCell.Value; };
            dgv.DataError += (s, e) => { if (e.ColumnIndex == cbc1.Index && dgv.EditingControl is ComboBox box) { dgv.CurrentCell.Value = box.SelectedValue; dgv.CancelEdit(); } };
        }

        /// <summary>
        /// Binds the header labels and the checkbox to the current employee. They change whenever
        /// the employee list's position moves.
        /// </summary>
        private void data_Binding()
        {
            lbSyokuinID.DataBindings.Add("Text", bindingSource, "SyokuinID");
            lbSyokuinName.DataBindings.Add("Text", bindingSource, "SyokuinName");
            chk_Tokurei.DataBindings.Add("Checked", bindingSource, "TokureiCheck");
        }

        /// <summary>
        /// Asks before closing when unsaved changes exist. After RejectChanges or a successful save
        /// there are no changes left, so FormClosing closes without asking again. If the save
        /// fails, the changes remain and FormClosing asks a second time.
        /// </summary>
        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            this.Validate();
            // Monoは編集を終えるとき、元のままの値も行へ書き戻す
            SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(dataTable_Huyou);
            // Accept_Unchanged is called first, so rows whose values were only written back
            // unchanged do not count as changes here.
            if (dataSet.GetChanges() != null)
            {
                // With errors present, saving is not offered. The user can either discard the
                // changes and close, or stay on the first error row that Select_Error_Column has
                // moved to.
                if (dataSet.HasErrors)
                {
                    Select_Error_Column();
                    DialogResult dialogResult = MessageBox.Show("データの変更がありますが、データエラーのため登録できません。\n\nデータを破棄して終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    if (dialogResult == DialogResult.Yes)
                    {
                        dataSet.RejectChanges();
                        this.Close();
                    }
                }
                else
                {
                    DialogResult dialogResult = MessageBox.Show("データの変更がありますが、登録されていません。\n\n登録して終了しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);

                    switch (dialogResult)
                    {
                        case DialogResult.Yes:
                            DB_Update();
                            this.Close();
                            break;
                        case DialogResult.No:
                            dataSet.RejectChanges();
                            this.Close();
                            break;
                        case DialogResult.Cancel:
                            break;
                        default:
                            break;
                    }
                }
            }
            else
            {
                this.Close();
            }
        }

        /// <summary>
        /// Runs for the button and for F5. The grid edit and the child row are committed first, so
        /// the last typed value passes through ColumnChanged and is checked before HasErrors is
        /// read.
        /// </summary>
        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            this.Validate();
            // MonoのValidateは何もしないので、編集中のセルと行をここで確定する
            customHeaderDataGridView1.EndEdit();
            Child_bindingSource.EndEdit();
            // Monoは編集を終えるとき、元のままの値も行へ書き戻す
            SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(dataTable_Huyou);

            if (dataSet.HasErrors)
            {
                Select_Error_Column();
                MessageBox.Show("エラーデータを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                DB_Update();
            }
        }

        /// <summary>
        /// Moves to the first dependent row with an error. The employee position must be set first
        /// because the child list depends on it. Only that first row is visited, because of the
        /// break.
        /// </summary>
        private void Select_Error_Column()
        {
            DataRow[] dataRows = this.dataTable_Huyou.GetErrors();
            foreach (DataRow row in dataRows)
            {
                bindingSource.Position = bindingSource.Find("SyokuinID", row["SyokuinID"]);
                Child_bindingSource.Position = Child_bindingSource.Find("HuyouID", row["HuyouID"]);
                break;
            }

        }

        /// <summary>
        /// Saves the employee changes, then the dependent changes, through the same helper. The
        /// results are combined with &amp;=, which is not short-circuit, so the dependents are
        /// still sent even if the employee save reports failure.
        /// </summary>
        private void DB_Update()
        {
            //更新データがあるかどうかをチェック
            if (!dataSet.HasChanges())
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            bool tf = false;
            //職員台帳更新
            if (dataTable.GetChanges() == null)
            {
                tf = true;
            }
            else
            {
                tf = ClsHuyoudaityouDB.DB_Proc(DBName.職員台帳, dataSet.Tables["Syokuin"].GetChanges());
            }


            //扶養台帳更新
            if (dataSet.Tables["Huyou"].GetChanges() != null)
            {
                tf &= ClsHuyoudaityouDB.DB_Proc(DBName.扶養台帳, dataSet.Tables["Huyou"].GetChanges());
            }

            // The changes are accepted only when every save reports success. Otherwise the row
            // states stay as they are, so the same changes can be sent again.
            if (tf)
            {
                dataSet.AcceptChanges();
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Deletes the current dependent. A row added in this session was never saved, so it is
        /// removed without asking, and the Delete button state is refreshed by hand. A saved row is
        /// deleted only after confirmation and stays marked Deleted until DB_Update sends it.
        /// </summary>
        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            // Monoでは行ヘッダーのクリックで現在の行が動かないので、編集を終えて選ばれた行を現在の行にする
            customHeaderDataGridView1.EndEdit();
            DataGridViewRow selected = customHeaderDataGridView1.SelectedRows.Cast<DataGridViewRow>().FirstOrDefault(r => !r.IsNewRow);
            if (selected != null) Child_bindingSource.Position = selected.Index;
            // Monoは現在の行を消すとき、消す前の番号で次の行へ移って編集を始める（その次の行の値で開き、終えるとその値を次の行へ書く。最後の行では新しい行を足す）ので、現在のセルを外してから消す
            customHeaderDataGridView1.CurrentCell = null;
            // Nothing to delete when the current employee has no dependents.
            if (Child_bindingSource.Current == null)
            {
                return;
            }
            DataRowState drs2 = (((DataRowView)Child_bindingSource.Current).Row).RowState;
            if (drs2 == DataRowState.Added)
            {
                Child_bindingSource.RemoveCurrent();
                Child_bindingSource_CurrentChanged(Child_bindingSource, null);
            }
            else
            {
                if (MessageBox.Show("扶養家族を削除しますか。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    Child_bindingSource.RemoveCurrent();
                    MessageBox.Show("扶養家族を削除しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Draws the 1-based row number in the row header, right-aligned. Example: with
        /// RowHeadersWidth 65, the text box is 65 − 18 = 47 pixels wide, so the number sits inside
        /// the header. All three grids share this handler.
        /// </summary>
        private void dataGridViewEx1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            Rectangle rect = e.RowBounds;
            rect.Width = ((DataGridView)sender).RowHeadersWidth - 18;

            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), e.InheritedRowStyle.Font, rect, e.InheritedRowStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);

        }

        /// <summary>
        /// Filters the employee list as the user types, using the text with leading spaces removed.
        /// Numeric input matches employee numbers by prefix, so "12" gives SyokuinID Like '12%'.
        /// Any other text matches anywhere in the name.
        /// </summary>
        private void tbSYokuinSerch_TextChanged(object sender, EventArgs e)
        {
            if (int.TryParse(tbSYokuinSerch.Text.TrimStart(), out int id))
            {
                bindingSource.Filter = "SyokuinID Like '" + Escape_Like(tbSYokuinSerch.Text.TrimStart()) + "%'";
            }
            else
            {
                bindingSource.Filter = "SyokuinName Like '%" + Escape_Like(tbSYokuinSerch.Text.TrimStart()) + "%'";
            }

            // Blank or whitespace-only text first builds a name filter, and then this line removes
            // the filter.
            if (string.IsNullOrWhiteSpace(tbSYokuinSerch.Text))
            {
                bindingSource.Filter = null;
            }
        }

        /// <summary>
        /// Escapes a value for a DataView LIKE pattern. Bracketing the wildcard characters makes
        /// them literal, and a doubled quote keeps the string literal closed, so "50%" becomes
        /// "50[%]" and "O'Neil" becomes "O''Neil".
        /// </summary>
        private static string Escape_Like(string value)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in value)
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
        /// Clearing the text already fires TextChanged, which removes the filter. The explicit
        /// reset makes sure of it.
        /// </summary>
        private void Cmd_Clear_Click(object sender, EventArgs e)
        {
            tbSYokuinSerch.Text = null;
            bindingSource.Filter = null;
        }

        /// <summary>
        /// After the grid leaves a row, a new dependent row that was never committed (still
        /// detached) is discarded through CancelEdit, so empty rows are not left behind.
        /// </summary>
        private void dataGridViewEx2_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            if (Child_bindingSource.Current == null)
            {
                return;
            }
            switch (((DataRowView)Child_bindingSource.Current).Row.RowState)
            {
                case DataRowState.Detached:
                    //キャンセル
                    Child_bindingSource.CancelEdit();
                    break;
                case DataRowState.Added:
                    break;
                default:
                    break;
            }
            tbSYokuinSerch.Enabled = true;
        }

        /// <summary>
        /// Undoes every pending employee and dependent change after confirmation, then clears any
        /// error marks still left on dependent rows.
        /// </summary>
        private void Cmd_Cancel_Click(object sender, EventArgs e)
        {
            if (dataSet.GetChanges() != null)
            {
                if (MessageBox.Show("データ編集を取り消します。\n\nよろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    dataSet.RejectChanges();

                    foreach (DataRow row in dataTable_Huyou.Rows)
                    {
                        if (row.HasErrors)
                        {
                            row.ClearErrors();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only text-box cells are affected. The name column (2) opens with Hiragana input, and
        /// columns 4 to 12 turn the IME off. Cells whose editor is a combo box are left as they
        /// are.
        /// </summary>
        private void dataGridViewEx2_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is DataGridViewTextBoxEditingControl)
            {
                DataGridView dgv = (DataGridView)sender;

                DataGridViewTextBoxEditingControl textBox = (DataGridViewTextBoxEditingControl)e.Control;

                int col = dgv.CurrentCell.ColumnIndex;

                switch (col)
                {
                    case 2:
                        textBox.ImeMode = ImeMode.Hiragana;
                        break;
                    case 4:
                    case 5:
                    case 6:
                    case 7:
                    case 8:
                    case 9:
                    case 10:
                    case 11:
                    case 12:
                        textBox.ImeMode = ImeMode.Disable;
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Commits a changed cell to the row as soon as it is left, so ColumnChanged computes the
        /// birthday, age and error marks at once. Refresh then repaints the derived cells and error
        /// icons.
        /// </summary>
        private void dataGridViewEx2_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            DataGridView dgv = (DataGridView)sender;

            if (dgv.IsCurrentCellDirty)
            {
                //変更された
                Child_bindingSource.EndEdit();
            }
            dgv.Refresh();
        }

        /// <summary>
        /// Shared by the employee list and the clear button. Enter moves focus to the next tab stop
        /// after the employee list.
        /// </summary>
        private void dataGridViewEx1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                SelectNextControl(dataGridViewEx1, true, true, true, true);
            }
        }

        private void dataGridViewEx2_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Monoは空の数値のセル（学年など）を確定するとき空をDBNullに替えず変換に失敗し、セルを出られない（登録で扶養者が表から消える）ので、DBNullを書いて編集を終える
            DataGridView dgv = (DataGridView)sender;
            if (dgv.EditingControl is DataGridViewTextBoxEditingControl box && box.Text == "")
            {
                dgv.CurrentCell.Value = DBNull.Value;
                dgv.CancelEdit();
                return;
            }
            // The message appears only when the context is exactly this combination of flags,
            // which is a parse failure while committing on a cell change. Every other data error
            // is cancelled without a message.
            if (e.Context == (DataGridViewDataErrorContexts.Parsing | DataGridViewDataErrorContexts.Commit | DataGridViewDataErrorContexts.CurrentCellChange))
            {
                e.Cancel = true;
                MessageBox.Show("数字で入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Pushes the checkbox state into the current employee row as soon as it changes.
        /// </summary>
        private void chk_Tokurei_CheckStateChanged(object sender, EventArgs e)
        {
            // Committing immediately puts the checkbox value into the employee row, so GetChanges
            // sees it before any other action.
            // MonoのEndEditはチェックの値を行へ書かないので、先に書く
            chk_Tokurei.DataBindings["Checked"].WriteValue();
            bindingSource.EndEdit();
        }

        /// <summary>
        /// Refuses to print while any dependent row has an error. Otherwise it hands the print form
        /// this same DataSet, unsaved edits included. The form is disposed explicitly because a
        /// dialog shown with ShowDialog is not disposed when it closes.
        /// </summary>
        private void Cmd_Print_Click(object sender, EventArgs e)
        {
            if (dataTable_Huyou.HasErrors)
            {
                MessageBox.Show("エラーを修正してください。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                FormHuyou_Print frm = new FormHuyou_Print()
                {
                    dataSet = this.dataSet
                };
                frm.ShowDialog();
                frm.Dispose();
            }
        }

        /// <summary>
        /// Runs for every close, whether from the button or the window frame. Both tables are
        /// cleaned of unchanged write-backs first, so only real edits trigger the prompt. Cancel
        /// keeps the form open.
        /// </summary>
        private void FormHuyou_FormClosing(object sender, FormClosingEventArgs e)
        {
            this.Validate();
            // Monoは閉じるときに特例給付のチェックの値を職員の行へ、編集中のセルの値を扶養者の行へ書き戻す（値は元のまま）
            SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(dataTable);
            SyokuinDaityou.FormSyokuinDaityou.Accept_Unchanged(dataTable_Huyou);
            if (dataSet.GetChanges() != null)
            {
                if (MessageBox.Show("データの変更がありますが、登録されていません。\n\n終了しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// Starting to type in an empty dependents grid creates a row through the child source.
        /// TableNewRow then fills in the current employee's SyokuinID and the next HuyouID.
        /// </summary>
        private void dataGridViewEx2_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (Child_bindingSource.Current == null)
            {
                Child_bindingSource.AddNew();
            }
        }

        /// <summary>
        /// Drops an uncommitted new employee row, saves any employee changes through the register
        /// path (which can stop on errors), and then exports the dependents table. The export
        /// happens whether or not that save succeeded.
        /// </summary>
        private void Cmd_Csv_Out_Click(object sender, EventArgs e)
        {
            if ((bindingSource.Current != null) && (((DataRowView)bindingSource.Current).Row).RowState == DataRowState.Detached)
            {
                bindingSource.CancelEdit();
            }

            if (dataTable.GetChanges() != null)
            {
                Cmd_Enter_Click(null, null);
            }

            ClsCSV.Csv_FileSave(DBName.扶養台帳CSV, dataSet.Tables[1]);
        }

        /// <summary>
        /// Shows the CSV import dialog with the expected columns and headers. A null table from the
        /// dialog means there is nothing to import.
        /// </summary>
        private void Cmd_CSV_Click(object sender, EventArgs e)
        {
            if ((bindingSource.Current != null) && (((DataRowView)bindingSource.Current).Row).RowState == DataRowState.Detached)
            {
                bindingSource.CancelEdit();
            }

            csv_read csv = new csv_read(GetCSVDataTable(), new string[] { "職員コード", "被扶養者名", "誕生日", "続柄CD", "扶養手当額" });
            csv.ShowDialog();
            DataTable dt = csv.GetTable();
            csv.Dispose();
            if (dt != null)
            {
                CsvToTable(dt);
            }

        }

        /// <summary>
        /// The template table the import dialog fills in. Its five columns line up with the five
        /// headers passed alongside it, and the column types decide how each CSV field is parsed.
        /// </summary>
        DataTable GetCSVDataTable()
        {
            DataTable dt = new DataTable();
            dt.Columns.AddRange(new DataColumn[] { new DataColumn() { ColumnName = "SyokuinID", DataType = typeof(string) },
                new DataColumn() { ColumnName = "Name", DataType = typeof(string) },
                new DataColumn() { ColumnName = "Birthday", DataType = typeof(DateTime) },
                new DataColumn() { ColumnName = "ZokugaraID", DataType = typeof(int) },
                new DataColumn() { ColumnName = "HuyouteateGaku", DataType = typeof(int) }
            });

            return dt;
        }

        /// <summary>
        /// Merges imported rows into the dependents table in memory. Nothing is saved until the
        /// user registers.
        /// </summary>
        private void CsvToTable(DataTable dt)
        {
            DataTable huyouTable = dataSet.Tables[1];
            Dictionary<string, int> Count = new Dictionary<string, int>
            {
                {"Error",0 },
                {"Add",0 },
                {"Update",0 }
            };

            HashSet<string> hashSet = new HashSet<string>(); // 職員番号格納用
            // Matches rows by employee number and dependent name. If two existing rows share a
            // key, the later one in the table is the one matched.
            Dictionary<(string, string), DataRow> huyouDict = new Dictionary<(string, string), DataRow>();
            // Employee numbers are checked against the full employee register loaded here, not
            // against the simplified list shown on screen.
            DataTable syokuinTable = ClsDB.SelectDB(DBName.職員台帳, null);

            foreach (DataRow row in huyouTable.Rows)
            {
                if (row.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                huyouDict[(
                    row["SyokuinID"].ToString(),
                    row["Name"].ToString())] = row;
            }

            // 職員番号をHashSetに格納
            foreach (DataRow row in syokuinTable.Rows)
            {
                hashSet.Add(row["SyokuinID"].ToString());
            }

            // Each CSV row lands in exactly one counter: Error when its employee number is
            // unknown, Update when the key matches an existing row, and Add otherwise.
            foreach (DataRow row in dt.Rows)
            {

                if (!hashSet.Contains(row["SyokuinID"].ToString()))
                {
                    Count["Error"]++;
                }
                else if (huyouDict.ContainsKey((
                    row["SyokuinID"].ToString(),
                    row["Name"].ToString())))
                {
                    DataRow huyouRow = huyouDict[(row["SyokuinID"].ToString(),
                        row["Name"].ToString())];
                    foreach (DataColumn col in huyouTable.Columns)
                    {
                        if (dt.Columns.Contains(col.ColumnName))
                        {
                            // Null CSV fields leave the existing value in place, so a blank amount
                            // in the file does not erase a stored amount.
                            if (row[col.ColumnName] != DBNull.Value)
                            {
                                huyouRow[col.ColumnName] = row[col.ColumnName];
                            }
                        }
                    }
                    // Recomputes the era parts and the age from the imported Birthday.
                    Set_Ymd(huyouRow);
                    ClsDB.Set_Nensuu(huyouRow);
                    Count["Update"]++;
                }
                else
                {
                    // NewRow fires TableNewRow, which assigns the next HuyouID and the current
                    // employee's SyokuinID. The loop below then overwrites SyokuinID with the
                    // value from the file.
                    DataRow newRow = huyouTable.NewRow();

                    foreach (DataColumn col in huyouTable.Columns)
                    {
                        if (dt.Columns.Contains(col.ColumnName))
                        {
                            newRow[col.ColumnName] = row[col.ColumnName];
                        }
                    }
                    Set_Ymd(newRow);
                    ClsDB.Set_Nensuu(newRow);
                    ClsDB.Set_SortID(newRow);

                    // Added rows are not placed in huyouDict, so a second CSV line with the same
                    // key is added as another row and not merged.
                    huyouTable.Rows.Add(newRow);
                    Count["Add"]++;
                }
            }

            // Error marks are recomputed for every remaining row, imported or not, so register and
            // close see any required values the file left empty.
            foreach (DataRow row in huyouTable.Rows)
            {
                if (row.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                Error_Chk(row);
            }

            // The Error count only covers unknown employee numbers. Rows imported with a missing
            // name or birthday are counted as added or updated and show up as grid errors instead.
            MessageBox.Show(
                "追加：" + Count["Add"].ToString() + " 件\n\r" +
                "更新：" + Count["Update"].ToString() + " 件\n\r\n\r" +
                "エラー：" + Count["Error"].ToString() + " 件\n\r\n\r" +
                "のデータが登録されました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}
