/*
 * Shows a staff list from the caller-supplied DataSet, lets the user narrow it by school type and
 * by staff number or name, and prints commute reports from that selection. The filter typed into
 * the form is kept on the grid's BindingSource, and Print_Proc reuses the same filter string on
 * the table from ClsTuukinDB.SelectDB, optionally adding an IN list of the selected rows'
 * SyokuinID values. The filtered rows are sorted, given distance and amount totals, dropped or
 * kept by the report type and the Out_Check box, and copied into a fixed-layout table. That table
 * goes to ClsPrintTuukin with a report number and a header holding the school name and fiscal-year
 * text.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Text;
using System.Windows.Forms;
using PrjStaff2.DB;
using PrjStaff2.Print;

namespace PrjStaff2.Tuukin
{
    public partial class FormTuukinPrint : Form
    {
        /// <summary>
        /// Must be set before the form loads: Load binds Tables[0] to the grid, and Dgv_Ini maps
        /// its columns by position.
        /// </summary>
        public DataSet DataSet { get; set; }

        /// <summary>
        /// Shared by the grid and printing: its Filter and Sort are also applied to the print data
        /// in Print_Proc and CopyTo_PrintTable.
        /// </summary>
        private BindingSource BindingSource { get; set; } = new BindingSource();
        public FormTuukinPrint()
        {
            InitializeComponent();
        }

        private void FormTuukinPrint_Load(object sender, EventArgs e)
        {
            // Setting both limits to the current size keeps the user from resizing the window.
            MaximumSize = this.Size;
            MinimumSize = this.Size;
            ClsFormCommon.Make_Shadows(this);

            this.BindingSource.DataSource = DataSet.Tables[0];
            this.dataGridViewEx1.DataSource = BindingSource;
            // Monoは隠した表を表示するときに列を作り直すので、列の設定の前に表示する
            this.dataGridViewEx1.Visible = true;
            // Needs the grid's columns, which exist only after DataSource has been assigned above.
            Dgv_Ini();
            // Monoは列を隠しても伸縮する列の幅を計り直さないので、列の設定の後に計り直す
            this.dataGridViewEx1.PerformLayout();
            // Loads the school types last; binding them raises SelectedValueChanged, which runs
            // RowFilter on the now-bound list.
            Combobox_Ini_SchoolType();
        }

        private void FormTuukinPrint_KeyDown(object sender, KeyEventArgs e)
        {
            // The designer sets KeyPreview, so these keys reach the form even while a child
            // control has focus.
            if (e.KeyCode == Keys.Escape || e.KeyCode == Keys.F10)
            {
                this.Cmd_Close_Click(null, null);
            }
        }

        [UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Only a plain Enter, or Shift+Enter, is handled here; any key with Ctrl or Alt falls
            // through to the base class.
            if ((keyData & Keys.KeyCode) == Keys.Return &&
                (keyData & (Keys.Control | Keys.Alt)) == 0)
            {
                Control c = this.ActiveControl;
                // Returning true marks the key as handled, so Enter is swallowed when nothing has
                // focus.
                if (c == null) return true;
                switch (c.Name)
                {
                    case "Cmd_Close":                
                        Cmd_Close_Click(c, null);
                        return false;

                    default:
                        // Enter acts like Tab: forward normally and backward when Shift is held.
                        this.ProcessTabKey((keyData & Keys.Shift) != Keys.Shift);
                        return true;
                }
            }
            else
            {
                return base.ProcessDialogKey(keyData);
            }
        }

        private void Dgv_Ini()
        {
            dataGridViewEx1.DefaultCellStyle.Font = new Font("MS UI Gothic", 12);
            dataGridViewEx1.ColumnHeadersDefaultCellStyle.Font = new Font("MS UI Gothic", 12);

            // Each column first gets an alignment from its value type, and the switch below then
            // overrides it for the three visible columns.
            foreach (DataGridViewColumn dgvc in dataGridViewEx1.Columns)
            {
                dgvc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;
                Console.WriteLine(dgvc.ValueType.Name);
                switch (dgvc.ValueType.Name)
                {
                    case "Int32":
                    case "Int64":
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                        break;
                    case "String":
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        break;
                    default:
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        break;
                }
                // Casting the column index to FieldName ties meaning to position, so the column
                // order of DataSet.Tables[0] must match that enum.
                switch ((FieldName)dgvc.Index)
                {
                    case FieldName.職員番号:
                        dgvc.HeaderText = "職員番号";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        dgvc.Width = 80;
                        break;
                    case FieldName.職名:
                        dgvc.HeaderText = "職名";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        dgvc.Width = 120;
                        break;
                    case FieldName.職員名:
                        dgvc.HeaderText = "職員名";
                        dgvc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                        dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                        break;

                    default:
                        // Every column not named above is hidden, so only three columns are shown.
                        dgvc.Visible = false;
                        dgvc.Width = 150;
                        break;
                }
            }

            // Sets the left-to-right display order to the columns at indexes 0, 3 and 2,
            // independent of their order in the table.
            dataGridViewEx1.Columns[0].DisplayIndex = 0;
            dataGridViewEx1.Columns[3].DisplayIndex = 1;
            dataGridViewEx1.Columns[2].DisplayIndex = 2;
        }

        // 学校種別
        private void Combobox_Ini_SchoolType()
        {
            DataTable dtTmp =
                ClsDB.SelectDB(DBName.学校種別, "ID");

            DataTable dt = new DataTable();

            dt.Columns.Add("ID", typeof(int));
            dt.Columns.Add("NAME", typeof(string));

            // The first entry has ID -1; RowFilter treats -1 as no school-type condition, so this
            // row means "all types".
            DataRow dr = dt.NewRow();
            dr["ID"] = -1;
            // Works with the column created as "NAME" because DataTable column lookup by name
            // falls back to a case-insensitive match.
            dr["Name"] = "指定しない";
            dt.Rows.Add(dr);

            foreach (DataRow row in dtTmp.Rows)
            {
                dr = dt.NewRow();
                dr["ID"] = row["ID"];
                dr["Name"] = row["SchoolType"];
                dt.Rows.Add(dr);
            }

            // The binding is posted through FormMain.context and runs later, not inside this call.
            FormMain.context.Post((_) =>
            {
                // ValueMember and DisplayMember are set before DataSource, so SelectedValue is the
                // ID when the first SelectedValueChanged fires.
                this.cmbSchoolTypeID.ValueMember = "ID";
                this.cmbSchoolTypeID.DisplayMember = "NAME";
                this.cmbSchoolTypeID.DataSource = dt;
            }, null);
        }

        #region コントロールイベント
        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void cmbSchoolTypeID_SelectedValueChanged(object sender, EventArgs e)
        {
            this.RowFilter();
        }
        #endregion コントロール

        private void Cmd_Print_Kakunin_Kojin_Click(object sender, EventArgs e)
        {
            Print_Proc(ReportName.個人確認簿);
        }

        private void Cmd_Print_Kakunin_Click(object sender, EventArgs e)
        {
            Print_Proc(ReportName.確認簿);
        }

        private void Cmd_Print_List_Click(object sender, EventArgs e)
        {
            Print_Proc(ReportName.一覧);
        }

        /// <summary>
        /// Gets rows from ClsTuukinDB.SelectDB, narrows them, builds the print table, and opens the
        /// preview only when at least one row survives.
        /// </summary>
        private void Print_Proc(ReportName reportName)
        {
            // The grid's filter may name SchoolTypeID, SyokuinID or SyokuinName, so those columns
            // must also exist in the table from ClsTuukinDB.SelectDB.
            string strF = BindingSource.Filter;

            DataTable dtTuukinDB = ClsTuukinDB.SelectDB();

            // 選択状態を取得
            if (rb_Select.Checked)
            {
                List<string> sList = new List<string>();
                foreach (DataGridViewRow row in dataGridViewEx1.SelectedRows)
                {
                    // Each ID is quoted and its quotes doubled for the filter expression: a value
                    // A'1 becomes 'A''1'.
                    sList.Add("'" + row.Cells["SyokuinID"].Value.ToString().Replace("'", "''") + "'");
                }
                // A DBNull or empty ID turns into '' above and is dropped here, so selecting only
                // such rows ends in the message below.
                sList.RemoveAll(s => s == "''" || s == "");
                if (sList.Count == 0)
                {
                    MessageBox.Show("印刷データが選ありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                // With IDs 101 and 102 this builds "SyokuinID In ('101','102')".
                string strTmp =
                    "SyokuinID In (" +
                    string.Join(",", sList) +
                    ")";
                // Joins with the grid filter: "SchoolTypeID = 2" becomes "SchoolTypeID = 2 And
                // SyokuinID In (...)"; with no grid filter the IN clause stands alone.
                strF = strF == null ? null : strF + " And ";
                strF += strTmp;
            }

            DataView dv = new DataView(dtTuukinDB)
            {
                RowFilter = strF
            };

            DataTable dtTmp = dv.ToTable();
            // Starts empty; CopyTo_PrintTable fills it, so the count check below reflects the skip
            // rules as well as the filters.
            DataTable dt = Get_Report_Tablelayout();
            
            this.CopyTo_PrintTable(reportName, dtTmp, dt);
            
            if (dt.Rows.Count == 0)
            {
                MessageBox.Show("印刷データが選ありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            this.PrintPreview(dt, reportName);
        }

        #region 書式コントロール
        private void Common_Enter(object sender, EventArgs e)
        {
            // Selecting all text on entry lets typing replace the old value.
            if (sender is TextBox)
            {
                TextBox tb = (TextBox)sender;
                tb.SelectAll();
                tb.BackColor = Color.Honeydew;
            }
            if (sender is ComboBox)
                ((ComboBox)sender).BackColor = Color.Honeydew;
        }

        private void Common_Leave(object sender, EventArgs e)
        {
            if (sender is TextBox)
                ((TextBox)sender).BackColor = Color.White;
            if (sender is ComboBox)
                ((ComboBox)sender).BackColor = Color.White;
        }

        #endregion 書式コントロール

        #region Private メソッド
        /// <summary>
        /// 印刷用のデータを作成する
        /// </summary>
        /// <param name="dataTable">SQLite.tbl_Tuukin</param>
        /// <param name="dataTable_Print">Get_Report_Tablelayout で作成した印刷用テーブル</param>
        private void CopyTo_PrintTable(ReportName reportName, DataTable dataTable, DataTable dataTable_Print)
        {
            // Applies the grid BindingSource's sort expression so printed rows follow that order.
            DataView dv = new DataView(dataTable)
            {
                Sort = BindingSource.Sort
            };
            DataTable dtTemp = dv.ToTable();

            // Called before the copy loop, which reads a SyokuMei column from each row.
            ClsDB.Set_SyokuMei(dtTemp);
            // IsNull turns a missing distance into 0: Kyori1 = 2.5 with all others null gives 2.5
            // instead of null.
            dtTemp.Columns.Add("Kyori_Sum", typeof(double),
                        "IsNull(Kyori1,0)+IsNull(Kyori2,0)+IsNull(Kyori3,0)+" +
                        "IsNull(Kyori4,0)+IsNull(Kyori5,0)");
            dtTemp.Columns.Add("Money_Sum", typeof(long),
                    "IsNull(Kingaku1,0)+IsNull(Kingaku2,0)+IsNull(Kingaku3,0)+" +
                    "IsNull(Kingaku4,0)+IsNull(Kingaku5,0)");

            foreach (DataRow dr in dtTemp.Rows)
            {
                long l;
                // If the total cannot be parsed, l stays 0 and the row is treated as having no
                // allowance.
                long.TryParse(dr["Money_Sum"].ToString(), out l);

                // Zero-total rows: with Out_Check clear they are skipped for 確認簿 and 一覧; with it
                // checked only 確認簿 skips them. 個人確認簿 never skips them.
                if (!Out_Check.Checked)
                {
                    if (l == 0 && (reportName == ReportName.確認簿 || reportName == ReportName.一覧))
                    {
                        continue;
                    }
                }
                else
                {
                    if(l==0 && reportName == ReportName.確認簿)
                    {
                        continue;
                    }
                }
                // The target names (Tukinn, Len, LenTatal and so on) must match
                // Get_Report_Tablelayout exactly, or the assignment throws ArgumentException.
                DataRow dr1 = dataTable_Print.NewRow();

                dr1["SyokuinNo"] = dr["SyokuinID"];
                dr1["SyokuCD"] = dr["SyokuID"];
                dr1["SyokuMei"] = dr["SyokuMei"];
                dr1["SyokuinName"] = dr["SyokuinName"];
                // This column is always left empty.
                dr1["SyokunenKubun"] = DBNull.Value;
                dr1["Address"] = dr["Address"];
                dr1["Kukan1"] = dr["Kukan1"];
                dr1["Kukan2"] = dr["Kukan2"];
                dr1["Kukan3"] = dr["Kukan3"];
                dr1["Kukan4"] = dr["Kukan4"];
                dr1["Kukan5"] = dr["Kukan5"];
                dr1["Tukinn1"] = dr["Tuukin1"];
                dr1["Tukinn2"] = dr["Tuukin2"];
                dr1["Tukinn3"] = dr["Tuukin3"];
                dr1["Tukinn4"] = dr["Tuukin4"];
                dr1["Tukinn5"] = dr["Tuukin5"];
                dr1["Len1"] = dr["Kyori1"];
                dr1["Len2"] = dr["Kyori2"];
                dr1["Len3"] = dr["Kyori3"];
                dr1["Len4"] = dr["Kyori4"];
                dr1["Len5"] = dr["Kyori5"];
                dr1["Teiki1"] = dr["Teiki1"];
                dr1["Teiki2"] = dr["Teiki2"];
                dr1["Teiki3"] = dr["Teiki3"];
                dr1["Teiki4"] = dr["Teiki4"];
                dr1["Teiki5"] = dr["Teiki5"];
                dr1["Money1"] = dr["Kingaku1"];
                dr1["Money2"] = dr["Kingaku2"];
                dr1["Money3"] = dr["Kingaku3"];
                dr1["Money4"] = dr["Kingaku4"];
                dr1["Money5"] = dr["Kingaku5"];
                dr1["LenTatal"] = dr["Kyori_Sum"];
                dr1["MoneyTotal"] = dr["Money_Sum"];

                dataTable_Print.Rows.Add(dr1);
            }
        }

        /// <summary>
        /// 印刷用のデータテーブルを作成する
        /// </summary>
        private DataTable Get_Report_Tablelayout()
        {
            DataTable dt = new DataTable();

            // Defines the column names and types that ClsPrintTuukin receives; Len and total
            // columns are double and Money columns long, matching the computed sums.
            DataColumn[] c =
            {
                new DataColumn { ColumnName = "SyokuinNo", DataType = typeof(string) },
                new DataColumn { ColumnName = "SyokuCD", DataType = typeof(string) },
                new DataColumn { ColumnName = "SyokuMei", DataType = typeof(string) },
                new DataColumn { ColumnName = "SyokuinName", DataType = typeof(string) },
                new DataColumn { ColumnName = "SyokunenKubun", DataType = typeof(string) },
                new DataColumn { ColumnName = "Address", DataType = typeof(string) },
                new DataColumn { ColumnName = "Kukan1", DataType = typeof(string) },
                new DataColumn { ColumnName = "Kukan2", DataType = typeof(string) },
                new DataColumn { ColumnName = "Kukan3", DataType = typeof(string) },
                new DataColumn { ColumnName = "Kukan4", DataType = typeof(string) },
                new DataColumn { ColumnName = "Kukan5", DataType = typeof(string) },
                new DataColumn { ColumnName = "Tukinn1", DataType = typeof(string) },
                new DataColumn { ColumnName = "Tukinn2", DataType = typeof(string) },
                new DataColumn { ColumnName = "Tukinn3", DataType = typeof(string) },
                new DataColumn { ColumnName = "Tukinn4", DataType = typeof(string) },
                new DataColumn { ColumnName = "Tukinn5", DataType = typeof(string) },
                new DataColumn { ColumnName = "Len1", DataType = typeof(double) },
                new DataColumn { ColumnName = "Len2", DataType = typeof(double) },
                new DataColumn { ColumnName = "Len3", DataType = typeof(double) },
                new DataColumn { ColumnName = "Len4", DataType = typeof(double) },
                new DataColumn { ColumnName = "Len5", DataType = typeof(double) },
                new DataColumn { ColumnName = "Teiki1", DataType = typeof(string) },
                new DataColumn { ColumnName = "Teiki2", DataType = typeof(string) },
                new DataColumn { ColumnName = "Teiki3", DataType = typeof(string) },
                new DataColumn { ColumnName = "Teiki4", DataType = typeof(string) },
                new DataColumn { ColumnName = "Teiki5", DataType = typeof(string) },
                new DataColumn { ColumnName = "Money1", DataType = typeof(long) },
                new DataColumn { ColumnName = "Money2", DataType = typeof(long) },
                new DataColumn { ColumnName = "Money3", DataType = typeof(long) },
                new DataColumn { ColumnName = "Money4", DataType = typeof(long) },
                new DataColumn { ColumnName = "Money5", DataType = typeof(long) },
                new DataColumn { ColumnName = "LenTatal", DataType = typeof(double) },
                new DataColumn { ColumnName = "MoneyTotal", DataType = typeof(long) },
            };
            dt.Columns.AddRange(c);

            return dt;
        }

        private void PrintPreview(DataTable dt, ReportName reportName)
        {
            // 個人確認簿 maps to 1 and 確認簿 to 2; 一覧 and any other value fall to 3.
            int nReport = 0;
            switch (reportName)
            {
                case ReportName.個人確認簿:
                    nReport = 1;
                    break;
                case ReportName.確認簿:
                    nReport = 2;
                    break;
                default:
                    nReport = 3;
                    break;
            }

            try
            {
                string strName = ClsGlobalVar._schoolName;
                // Builds the fiscal-year header from today's era prefix and two-digit era year,
                // e.g. prefix + "05年度"; year "01" is written 元, giving prefix + "元年度".
                string strNen = DateTime.Today.ToGengou_Knaji_String(true) +
                    (DateTime.Today.ToWarekiYearString(true) == "01" ? "元" :
                        DateTime.Today.ToWarekiYearString(true)) + "年度";

                ClsTuukinGlobalData g = new ClsTuukinGlobalData
                {
                    G_Name = strName,
                    G_Nen = strNen
                };

                ClsPrintTuukin printTuukin = new ClsPrintTuukin();
                printTuukin.PrintPreview(dt, g, nReport);


            }
            catch (Exception ex)
            {
                // Any failure while building the header or previewing is shown as a message
                // instead of leaving the handler.
                MessageBox.Show(ex.Message);
            }
        }
        #endregion Private メソッド

        #region 学校選択
        private void tbSYokuinSerch_TextChanged(object sender, EventArgs e)
        {
            RowFilter();
        }

        /// <summary>
        /// フィルターをかける
        /// </summary>
        private void RowFilter()
        {
            string strFilter = null;

            // 学校種別指定
            if (this.cmbSchoolTypeID.SelectedValue != null && int.Parse(this.cmbSchoolTypeID.SelectedValue.ToString()) > -1)
            {
                strFilter = "SchoolTypeID = " + this.cmbSchoolTypeID.SelectedValue.ToString();
            }

            // 職員検索
            if (!string.IsNullOrWhiteSpace(tbSYokuinSerch.Text)) //入力しているとき
            {
                int i;
                // Numeric input is matched as a prefix of SyokuinID ("12" gives "SyokuinID Like
                // '12%'"); anything else is a substring match on SyokuinName.
                if (int.TryParse(tbSYokuinSerch.Text.TrimStart().ToString(), out i))
                {
                    // 職員ID
                    strFilter =
                            (strFilter == null ? null : strFilter + " And ") +
                            "SyokuinID Like '" + EscapeLikeValue(tbSYokuinSerch.Text.TrimStart()) + "%'";
                }
                else
                {
                    // 職員名
                    strFilter =
                            (strFilter == null ? null : strFilter + " And ") +
                            "SyokuinName Like '%" + EscapeLikeValue(tbSYokuinSerch.Text.TrimStart()) + "%'";
                }
            }

            // A null filter shows every row of the bound table.
            BindingSource.Filter = strFilter;
        }

        /// <summary>
        /// Like 条件用に文字列をエスケープする
        /// </summary>
        private static string EscapeLikeValue(string value)
        {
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
        #endregion 学校選択

        private void Cmd_Clear_Click(object sender, EventArgs e)
        {
            // When the box held text, TextChanged has already re-run the filter; the explicit call
            // runs it again in every case.
            this.tbSYokuinSerch.Text = null;
            this.RowFilter();
        }

        #region データグリッド
        private void dataGridViewEx1_RowPostPaint(object sender,
            DataGridViewRowPostPaintEventArgs e)
        {
            // Draws the 1-based row number in the row header; with the designer's header width of
            // 64 the text box is 46 pixels wide, right-aligned.
            Rectangle rec = e.RowBounds;
            rec.Width = ((DataGridView)sender).RowHeadersWidth - 18;
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
                e.InheritedRowStyle.Font, rec, e.InheritedRowStyle.ForeColor,
                TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }

        private void dataGridViewEx1_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter leaves the grid for the next tab stop, wrapping around, instead of moving down
            // a row.
            if (e.KeyCode == Keys.Return)
                this.SelectNextControl(this.dataGridViewEx1, true, true, true, true);
        }

        private void dataGridViewEx1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Double-clicking a row switches printing to the selected-staff mode.
            this.rb_Select.Checked = true;
        }

        private void dataGridViewEx1_SelectionChanged(object sender, EventArgs e)
        {
            // Selecting several rows switches to selected-staff mode; going back to one row does
            // not switch it back.
            if (this.dataGridViewEx1.SelectedRows.Count > 1)
                this.rb_Select.Checked = true;
        }
        #endregion データグリッド
    }
}
