/*
 * Builds the report data for the child-allowance printouts from the tables and year the main form
 * passes in, and opens a print preview. Get_Rows selects the year's staff and child rows, either
 * for everyone or for one SyokuinID, each in a fixed sort order. Make_Table turns those rows into
 * the column layout of the chosen report. Cmd_Print_Click maps the report combo to a report name,
 * builds the shared header values and hands the table to ClsPrintJidouteate. Monthly amounts come
 * from the Teate1 to Teate12 columns of the child rows, grouped into the June, October and
 * February payment periods.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using jp.co.systembase.report.data;
using PrjStaff2.Print;

namespace PrjStaff2.Jidouteate
{
    /// <summary>
    /// 児童手当の印刷（受給者台帳・計算表・支給内訳書・支払通知書）
    /// </summary>
    public class FormJidouteatePrint : Form
    {
        /// <summary>選択中の職員（nullなら未選択）</summary>
        public string SyokuinID { get; set; }
        /// <summary>職員（年ごと）</summary>
        public DataTable dataTable_Syokuin { get; set; }
        /// <summary>児童（年ごと）</summary>
        public DataTable dataTable { get; set; }
        /// <summary>年度</summary>
        public int Year { get; set; }

        public FormJidouteatePrint()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The six report names line up with cases 1 to 6 in Cmd_Print_Click through SelectedIndex
        /// + 1.
        /// </summary>
        private void FormJidouteatePrint_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            Cmb_Report.Items.AddRange(new object[] { "受給者台帳（表）", "受給者台帳（裏）", "児童手当計算表", "児童手当支給内訳書", "児童手当支給内訳書（臨時支払い）", "支払通知書（日付指定）" });
            Cmb_Report.SelectedIndex = 0;
            Cmb_Tuki.Items.AddRange(new object[] { 6, 10, 2 });
            Cmb_Tuki.SelectedIndex = 0;
            lbl_Year.Text = Year + " 年度";
        }

        /// <summary>
        /// 支給月に含まれる月（6月：2～5月、10月：6～9月、2月：10～1月）
        /// </summary>
        public static int[] Get_Months(int sikyuTuki)
        {
            // Any value other than 6 or 10 gets the Oct–Jan months. The month combo offers only 6,
            // 10 and 2.
            switch (sikyuTuki)
            {
                case 6: return new[] { 2, 3, 4, 5 };
                case 10: return new[] { 6, 7, 8, 9 };
                default: return new[] { 10, 11, 12, 1 };
            }
        }

        private static int Teate(DataRow child, int month)
        {
            // A missing or non-numeric amount counts as 0, so sums never fail on empty cells.
            return int.TryParse(child["Teate" + month].ToString(), out int n) ? n : 0;
        }

        private static object DateOrNull(object value)
        {
            // Empty values, including DBNull whose text is "", become DBNull, so the report gets
            // either a date or nothing.
            return DateTime.TryParse(value.ToString(), out DateTime d) ? (object)d : DBNull.Value;
        }

        /// <summary>
        /// 印刷する職員と児童（選択中の職員だけ、または全員）
        /// </summary>
        public (DataRow[] syokuin, DataRow[] children) Get_Rows(bool selectedOnly)
        {
            // With selectedOnly set, SyokuinID must be non-null. Cmd_Print_Click checks this
            // first. The same filter applies to both tables because both have Year and SyokuinID
            // columns.
            string filter = "Year = " + Year + (selectedOnly ? " And SyokuinID = '" + SyokuinID.Replace("'", "''") + "'" : "");
            return (dataTable_Syokuin.Select(filter, "SyokuID ASC, SortID ASC, SyokuinID ASC"), dataTable.Select(filter, "SyokuinID ASC, Birthday ASC"));
        }

        /// <summary>
        /// 帳票ごとのデータを作る
        /// </summary>
        internal DataTable Make_Table(ReportName reportName, DataRow[] syokuin, DataRow[] children, int sikyuTuki)
        {
            DataTable dt = ClsJidouteatePrint.Get_Report_Tablelayout(reportName);
            // The values passed to Rows.Add are positional, so their order must match the layout
            // returned by Get_Report_Tablelayout.
            switch (reportName)
            {
                case ReportName.受給台帳表_職員:
                    foreach (DataRow s in syokuin)
                    {
                        dt.Rows.Add(s["SyokuinID"], s["SyokuinName"], s["SyokuinKana"], DateOrNull(s["Birthday"]), s["PostNo"], s["Address"], s["Tel"]);
                    }
                    break;
                case ReportName.受給台帳表_児童:
                    foreach (DataRow c in children)
                    {
                        dt.Rows.Add(c["SyokuinID"], c["Name"], c["Zokugara"], DateOrNull(c["Birthday"]), c["ChildCount"]);
                    }
                    break;
                case ReportName.受給台帳_裏:
                    foreach (DataRow s in syokuin)
                    {
                        dt.Rows.Add(s["SyokuinID"]);
                    }
                    break;
                case ReportName.計算書:
                    foreach (DataRow c in children)
                    {
                        // The child is matched to its staff row by comparing SyokuinID as text. If
                        // no staff row matches, the name becomes DBNull and the special-benefit
                        // mark becomes "×".
                        DataRow s = syokuin.FirstOrDefault(r => r["SyokuinID"].ToString() == c["SyokuinID"].ToString());
                        DataRow row = dt.NewRow();
                        row["NendoWa"] = int.TryParse(new DateTime(Year, 4, 1).ToWarekiYearString(), out int wa) ? wa : 0;
                        row["Nendo"] = Year;
                        row["SyokuinNo"] = c["SyokuinID"];
                        row["SyokuinName"] = s?["SyokuinName"] ?? DBNull.Value;
                        row["No"] = c["ChildCount"].ToString();
                        row["HifuyousyaName"] = c["Name"];
                        row["Birthday"] = row["BirthdayCast"] = DateOrNull(c["Birthday"]);
                        row["ZokugaraCD"] = c["ZokugaraID"].ToString();
                        row["Zokugara"] = c["Zokugara"];
                        row["Nenrei"] = c["Nenrei"];
                        row["NenreiInfo"] = c["ZaigakuCD"];
                        row["Etc"] = c["Zaigaku"];
                        row["TokureiKyufuUM"] = s != null && s["TokureiCheck"].ToString() == "True" ? "○" : "×";
                        for (int m = 1; m <= 12; m++)
                        {
                            row["Month" + m.ToString("00")] = Teate(c, m);
                        }
                        row["SikyuM06"] = c["Total6"];
                        row["SikyuM10"] = c["Total10"];
                        row["SikyuM02"] = c["Total2"];
                        // SikyuYear is the year total, Teate1 to Teate12. Ninsu counts this staff
                        // member's children, and JidosuSum counts all children in the printout.
                        row["SikyuYear"] = Enumerable.Range(1, 12).Sum(m => Teate(c, m));
                        row["Ninsu"] = children.Count(r => r["SyokuinID"].ToString() == c["SyokuinID"].ToString());
                        row["M06Ymd"] = DateOrNull(c["ShiharaiDay6"]);
                        row["M10Ymd"] = DateOrNull(c["ShiharaiDay10"]);
                        row["M02Ymd"] = DateOrNull(c["ShiharaiDay2"]);
                        row["JidosuSum"] = children.Length;
                        dt.Rows.Add(row);
                    }
                    // The grand total needs every row first, so it is written to each row after
                    // the loop.
                    int total = dt.AsEnumerable().Sum(r => (int)r["SikyuYear"]);
                    foreach (DataRow row in dt.Rows) row["SikyuSum"] = total;
                    break;
                case ReportName.内訳書:
                case ReportName.内訳書_臨時:
                    int[] months = Get_Months(sikyuTuki);
                    foreach (DataRow c in children)
                    {
                        DataRow s = syokuin.FirstOrDefault(r => r["SyokuinID"].ToString() == c["SyokuinID"].ToString());
                        // For example, sikyuTuki 10 reads Teate6 to Teate9. Four amounts of 5000
                        // each give a period total of 20000.
                        int[] teate = months.Select(m => Teate(c, m)).ToArray();
                        dt.Rows.Add(c["SyokuinID"], s?["SyokuinName"], c["Name"], c["Zaigaku"], teate[0], teate[1], teate[2], teate[3], teate.Sum(), DateOrNull(c["Birthday"]), 0);
                    }
                    int sum = dt.AsEnumerable().Sum(r => (int)r["SikyuM"]);
                    foreach (DataRow row in dt.Rows) row["SikyuSum"] = sum;
                    break;
                case ReportName.支払通知書:
                case ReportName.支払通知書_臨時:
                    foreach (DataRow s in syokuin)
                    {
                        // One notice per staff member, with that person's children summed for each
                        // of the three payment periods.
                        DataRow[] cs = children.Where(r => r["SyokuinID"].ToString() == s["SyokuinID"].ToString()).ToArray();
                        dt.Rows.Add(Year, s["SyokuinID"], s["SyokuinName"],
                            cs.Sum(c => Get_Months(6).Sum(m => Teate(c, m))), cs.Sum(c => Get_Months(10).Sum(m => Teate(c, m))), cs.Sum(c => Get_Months(2).Sum(m => Teate(c, m))), "");
                    }
                    break;
            }
            return dt;
        }

        private void Cmd_Print_Click(object sender, EventArgs e)
        {
            // Printing only the selected staff member needs a staff row to have been current when
            // the form opened.
            if (rb_Select.Checked && SyokuinID == null)
            {
                MessageBox.Show("職員を選択してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            var (syokuin, children) = Get_Rows(rb_Select.Checked);
            if (syokuin.Length == 0)
            {
                MessageBox.Show("印刷データがありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // Report index 5 ("支払通知書（日付指定）") becomes case 6.
            int reportNumber = Cmb_Report.SelectedIndex + 1;
            int sikyuTuki = (int)Cmb_Tuki.SelectedItem;
            // The year's period runs from Feb 1 of Year to Jan 31 of Year + 1, matching the
            // Feb–Jan month groups. A school number that does not parse becomes 0. The picked date
            // is used as both the sending date and the payment date.
            ClsJidouteateGlovalData g = new ClsJidouteateGlovalData()
            {
                G_GakkoNo = int.TryParse(ClsGlobalVar._schoolNo, out int no) ? no : 0,
                G_Name = ClsGlobalVar._schoolName,
                G_KoucyoName = ClsGlobalVar._headmasterName,
                G_HassoDay = dtp_Day.Value.Date,
                NendoStart = new DateTime(Year, 2, 1),
                NendoEnd = new DateTime(Year + 1, 1, 31),
                SikyuTuki = sikyuTuki,
                SikyuYMD = dtp_Day.Value.Date,
            };
            ClsPrintJidouteate print = new ClsPrintJidouteate();
            switch (reportNumber)
            {
                case 1:
                    // The first report sends the staff rows as the main data and the child rows as
                    // the "jido" group data.
                    GroupDataProvider provider = new GroupDataProvider();
                    provider.GroupDataMap["jido"] = new ReportDataSource(Make_Table(ReportName.受給台帳表_児童, syokuin, children, sikyuTuki));
                    print.PrintPreview(Make_Table(ReportName.受給台帳表_職員, syokuin, children, sikyuTuki), provider, g, reportNumber);
                    break;
                case 2:
                    print.PrintPreview(Make_Table(ReportName.受給台帳_裏, syokuin, children, sikyuTuki), g, reportNumber);
                    break;
                case 3:
                    print.PrintPreview(Make_Table(ReportName.計算書, syokuin, children, sikyuTuki), g, reportNumber);
                    break;
                case 4:
                    print.PrintPreview(Make_Table(ReportName.内訳書, syokuin, children, sikyuTuki), g, reportNumber);
                    break;
                case 5:
                    print.PrintPreview(Make_Table(ReportName.内訳書_臨時, syokuin, children, sikyuTuki), g, reportNumber);
                    break;
                case 6:
                    print.PrintPreview(Make_Table(ReportName.支払通知書, syokuin, children, sikyuTuki), g, reportNumber);
                    break;
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private Label lbl_Year;
        private ComboBox Cmb_Report;
        private RadioButton rb_All;
        private RadioButton rb_Select;
        private Label lbl_Tuki;
        private ComboBox Cmb_Tuki;
        private Label lbl_Day;
        private DateTimePicker dtp_Day;
        private Button Cmd_Print;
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
        /// Builds the fixed-size dialog in code, wires the two buttons and the Load handler, and
        /// adds the controls.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "児童手当 印刷", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(420, 36), TextAlign = ContentAlignment.MiddleCenter };
            lbl_Year = new Label() { Name = "lbl_Year", Location = new Point(12, 56), Size = new Size(200, 24) };
            Cmb_Report = new ComboBox() { Name = "Cmb_Report", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(12, 88), Size = new Size(420, 24), TabIndex = 1 };
            rb_All = new RadioButton() { Name = "rb_All", Text = "全員", Checked = true, Location = new Point(12, 124), Size = new Size(100, 24), TabIndex = 2 };
            rb_Select = new RadioButton() { Name = "rb_Select", Text = "選択中の職員", Location = new Point(120, 124), Size = new Size(160, 24), TabIndex = 3 };
            lbl_Tuki = new Label() { Name = "lbl_Tuki", Text = "支給月", Location = new Point(12, 160), Size = new Size(100, 24), TextAlign = ContentAlignment.MiddleLeft };
            Cmb_Tuki = new ComboBox() { Name = "Cmb_Tuki", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(120, 160), Size = new Size(80, 24), TabIndex = 4 };
            lbl_Day = new Label() { Name = "lbl_Day", Text = "支払日", Location = new Point(12, 196), Size = new Size(100, 24), TextAlign = ContentAlignment.MiddleLeft };
            dtp_Day = new DateTimePicker() { Name = "dtp_Day", Location = new Point(120, 196), Size = new Size(180, 24), TabIndex = 5 };
            Cmd_Print = new Button() { Name = "Cmd_Print", Text = "印刷", Location = new Point(122, 240), Size = new Size(150, 36), TabIndex = 6, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる", Location = new Point(282, 240), Size = new Size(150, 36), TabIndex = 7, UseVisualStyleBackColor = true };
            Cmd_Print.Click += new EventHandler(Cmd_Print_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Print, dtp_Day, lbl_Day, Cmb_Tuki, lbl_Tuki, rb_Select, rb_All, Cmb_Report, lbl_Year, lbl_Title });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(444, 290);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            Name = "FormJidouteatePrint";
            StartPosition = FormStartPosition.CenterParent;
            Text = "児童手当 印刷";
            Load += new EventHandler(FormJidouteatePrint_Load);
            ResumeLayout(false);
        }
        #endregion
    }
}
