/*
 * Lets the user pick one of three reports and a reference date, then builds a flat table of
 * dependants and opens a print preview. Make_Table walks the employees in the "Syokuin" table of
 * the supplied DataSet and, for each, its rows in "Huyou", filling in relationship and school
 * names from two master tables. The dataSet property must be set before Print is clicked. The
 * combo index plus one becomes the report number, which both filters the rows and selects the
 * printed layout. Ages are taken on the date chosen with the radio buttons.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.DB;
using PrjStaff2.Print;

namespace PrjStaff2.Huyou
{
    /// <summary>
    /// 扶養台帳の印刷（扶養者一覧・扶養者年齢一覧・扶養手当額一覧）
    /// </summary>
    public class FormHuyou_Print : Form
    {
        /// <summary>FormHuyouのデータ（Syokuin と Huyou）</summary>
        public DataSet dataSet { get; set; }

        public FormHuyou_Print()
        {
            InitializeComponent();
        }

        private void FormHuyou_Print_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            // The item order fixes the report numbers 1 to 3; Make_Table filters on report 3, so
            // reordering these items changes which report drops rows.
            Cmb_Report.Items.AddRange(new object[] { "扶養者一覧", "扶養者年齢一覧", "扶養手当額一覧" });
            Cmb_Report.SelectedIndex = 0;
        }

        /// <summary>
        /// 印刷データ（扶養者ごと。年齢は基準日の満年齢。手当額一覧は扶養手当のある者だけ）
        /// </summary>
        public static DataTable Make_Table(DataSet dataSet, DateTime kijyunbi, int reportNumber)
        {
            // Both lookups are rebuilt on every call and keyed by ID text; a duplicate ID in a
            // master table makes ToDictionary throw.
            var zokugara = ClsDB.SelectDB(DBName.続柄).AsEnumerable().ToDictionary(r => r["ID"].ToString(), r => r["Zokugara"].ToString());
            var zaigaku = ClsDB.SelectDB(DBName.在学).AsEnumerable().ToDictionary(r => r["ID"].ToString(), r => r["Zaigaku"].ToString());
            DataTable dt = new DataTable("Huyou");
            foreach (string c in new[] { "SyokuinID", "SyokuMei", "SyokuinName", "Name", "Zokugara", "Zaigaku", "Gakunen" })
                dt.Columns.Add(c, typeof(string));
            dt.Columns.Add("Birthday", typeof(DateTime));
            dt.Columns.Add("Nenrei", typeof(int));
            dt.Columns.Add("Huyouteate", typeof(string));
            dt.Columns.Add("HuyouteateGaku", typeof(int));

            // Employees are sorted by SyokuID, SortID, then SyokuinID, and each employee's
            // dependants by Birthday, so output rows stay grouped by employee.
            foreach (DataRowView s in new DataView(dataSet.Tables["Syokuin"]) { Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC" })
            {
                // Single quotes are doubled so an ID containing an apostrophe cannot break the
                // filter expression.
                foreach (DataRow h in dataSet.Tables["Huyou"].Select("SyokuinID = '" + s["SyokuinID"].ToString().Replace("'", "''") + "'", "Birthday ASC"))
                {
                    // The flag is compared as text, so DBNull or any value other than "True"
                    // counts as no allowance.
                    bool teate = h["Huyouteate"].ToString() == "True";
                    if (reportNumber == 3 && !teate) continue;
                    DataRow row = dt.NewRow();
                    row["SyokuinID"] = s["SyokuinID"];
                    row["SyokuMei"] = s["SyokuMei"];
                    row["SyokuinName"] = s["SyokuinName"];
                    row["Name"] = h["Name"];
                    // An unknown or empty ID gives an empty name instead of throwing.
                    row["Zokugara"] = zokugara.TryGetValue(h["ZokugaraID"].ToString(), out string z) ? z : "";
                    row["Zaigaku"] = zaigaku.TryGetValue(h["SchoolID"].ToString(), out string g) ? g : "";
                    row["Gakunen"] = h["Gakunen"].ToString();
                    // An unparsable or missing birthday leaves both Birthday and Nenrei as DBNull
                    // in the output row.
                    if (DateTime.TryParse(h["Birthday"].ToString(), out DateTime birthday))
                    {
                        row["Birthday"] = birthday;
                        row["Nenrei"] = ClsCommon.GetAge(birthday, kijyunbi);
                    }
                    row["Huyouteate"] = teate ? "○" : "";
                    if (int.TryParse(h["HuyouteateGaku"].ToString(), out int gaku)) row["HuyouteateGaku"] = gaku;
                    dt.Rows.Add(row);
                }
            }
            return dt;
        }

        /// <summary>
        /// 基準日（本日・年度末（3月31日）・指定日付）
        /// </summary>
        internal static DateTime Get_Kijyunbi(BasicDay basicDay, DateTime today, DateTime shitei)
        {
            // The cast converts by numeric value, so the two BasicDay enums must give matching
            // numbers to matching members.
            return FormPrintMenu.Get_Kijyunbi((Print.BasicDay)basicDay, today, shitei);
        }

        private void Cmd_Print_Click(object sender, EventArgs e)
        {
            int reportNumber = Cmb_Report.SelectedIndex + 1;
            // Year-end wins over specified date, and today is the fallback when neither of those
            // is checked.
            DateTime kijyunbi = Get_Kijyunbi(rb_Nendomatu.Checked ? BasicDay.年度末 : rb_Shitei.Checked ? BasicDay.指定日付 : BasicDay.本日, DateTime.Today, dtp_Kijyunbi.Value);
            DataTable dt = Make_Table(dataSet, kijyunbi, reportNumber);
            // When no rows are produced, a message is shown and no preview is opened.
            if (dt.Rows.Count == 0)
            {
                MessageBox.Show("印刷データがありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            new ClsPrintHuyou().PrintPreview(dt, new ClsHuyouGlobalData() { Kijyunbi = kijyunbi }, reportNumber);
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private ComboBox Cmb_Report;
        private Label lbl_Kijyunbi;
        private RadioButton rb_Honjitu;
        private RadioButton rb_Nendomatu;
        private RadioButton rb_Shitei;
        private DateTimePicker dtp_Kijyunbi;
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

        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "扶養台帳 印刷", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(420, 36), TextAlign = ContentAlignment.MiddleCenter };
            Cmb_Report = new ComboBox() { Name = "Cmb_Report", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(12, 60), Size = new Size(420, 24), TabIndex = 1 };
            lbl_Kijyunbi = new Label() { Name = "lbl_Kijyunbi", Text = "基準日", Location = new Point(12, 100), Size = new Size(100, 24), TextAlign = ContentAlignment.MiddleLeft };
            rb_Honjitu = new RadioButton() { Name = "rb_Honjitu", Text = "本日", Checked = true, Location = new Point(120, 100), Size = new Size(80, 24), TabIndex = 2 };
            rb_Nendomatu = new RadioButton() { Name = "rb_Nendomatu", Text = "年度末", Location = new Point(204, 100), Size = new Size(90, 24), TabIndex = 3 };
            rb_Shitei = new RadioButton() { Name = "rb_Shitei", Text = "指定日付", Location = new Point(298, 100), Size = new Size(100, 24), TabIndex = 4 };
            dtp_Kijyunbi = new DateTimePicker() { Name = "dtp_Kijyunbi", Location = new Point(120, 132), Size = new Size(180, 24), TabIndex = 5 };
            Cmd_Print = new Button() { Name = "Cmd_Print", Text = "印刷", Location = new Point(122, 176), Size = new Size(150, 36), TabIndex = 6, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる", Location = new Point(282, 176), Size = new Size(150, 36), TabIndex = 7, UseVisualStyleBackColor = true };
            Cmd_Print.Click += new EventHandler(Cmd_Print_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Print, dtp_Kijyunbi, rb_Shitei, rb_Nendomatu, rb_Honjitu, lbl_Kijyunbi, Cmb_Report, lbl_Title });
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(444, 226);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            Name = "FormHuyou_Print";
            StartPosition = FormStartPosition.CenterParent;
            Text = "扶養台帳 印刷";
            Load += new EventHandler(FormHuyou_Print_Load);
            ResumeLayout(false);
        }
        #endregion
    }
}
