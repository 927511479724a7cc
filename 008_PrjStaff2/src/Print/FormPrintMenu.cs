/*
 * Shows the staff ledger with ages in a grid and prints lists, attendance books, leave books and
 * index cards for the staff rows picked there. The table is read and sorted once on load. Both
 * print buttons take the picked rows through Get_Selected, turn the chosen combo item into a
 * report number (its index plus one), and pass the rows and header data to a print class.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.Ctl;
using PrjStaff2.DB;

namespace PrjStaff2.Print
{
    /// <summary>
    /// 職員の印刷（職員名票・住所録などの一覧と、出勤簿・休暇処理簿・インデックス）
    /// </summary>
    public class FormPrintMenu : Form
    {
        private DataTable dataTable;

        public FormPrintMenu()
        {
            InitializeComponent();
        }

        private void FormPrintMenu_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            dataTable = ClsDB.SelectDB(DBName.職員台帳年齢);
            // Sorting through a DataView and ToTable gives a new table whose row order is the
            // sort, so the grid lists staff by post, sort key and staff number.
            dataTable = new DataView(dataTable) { Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC" }.ToTable();
            dataGridViewEx1.DataSource = dataTable;
            foreach (DataGridViewColumn col in dataGridViewEx1.Columns)
            {
                // Only the staff number, post name and staff name are shown, while the other
                // columns stay in the bound table. Turning off header sorting keeps the grid's row
                // order equal to the table's order.
                col.Visible = col.Name == "SyokuinID" || col.Name == "SyokuMei" || col.Name == "SyokuinName";
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            dataGridViewEx1.Columns["SyokuinID"].HeaderText = "職員番号";
            dataGridViewEx1.Columns["SyokuMei"].HeaderText = "職　名";
            dataGridViewEx1.Columns["SyokuinName"].HeaderText = "職員名";
            dataGridViewEx1.Columns["SyokuinName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            Cmb_List.Items.AddRange(new object[] { "職員名票（職員番号順）", "職員名票（教科順）", "クラス担任票", "学校要覧職員原稿（A4横）", "職員住所録", "職員録原稿（教育会館）", "職員年齢等一覧", "職員名票（職員番号順）職番有" });
            Cmb_List.SelectedIndex = 0;
            Cmb_Syukkin.Items.AddRange(new object[] { "出勤簿表紙", "休暇処理簿表紙", "出勤簿（職員）", "出勤簿（職員以外）", "休暇処理簿（表）", "休暇処理簿（裏）", "インデックス（A4横）", "インデックス（A4縦）", "インデックス（はがき横）", "インデックス（はがき縦）" });
            Cmb_Syukkin.SelectedIndex = 0;
        }

        /// <summary>
        /// 基準日（本日・年度末（3月31日）・指定日付）
        /// </summary>
        internal static DateTime Get_Kijyunbi(BasicDay basicDay, DateTime today, DateTime shitei)
        {
            switch (basicDay)
            {
                case BasicDay.年度末:
                    // The school year is counted from April. Any day from April on rolls to March
                    // 31 of the next calendar year, and a day from January to March gives March 31
                    // of the same year.
                    return new DateTime(today.Month >= 4 ? today.Year + 1 : today.Year, 3, 31);
                case BasicDay.指定日付:
                    return shitei.Date;
                default:
                    return today.Date;
            }
        }

        /// <summary>
        /// The year-end radio wins over the set-date radio, and with neither checked today is used.
        /// 本日 starts checked.
        /// </summary>
        private BasicDay BasicDay => rb_Nendomatu.Checked ? BasicDay.年度末 : rb_Shitei.Checked ? BasicDay.指定日付 : BasicDay.本日;

        /// <summary>
        /// 選んだ職員（選択が無ければnull）
        /// </summary>
        private DataTable Get_Selected()
        {
            DataTable dt = dataTable.Clone();
            // Rows are taken in grid index order rather than in the order they were clicked, so
            // the print keeps the table's sort. Each import copies the bound row, hidden columns
            // included, into the clone.
            foreach (DataGridViewRow r in dataGridViewEx1.SelectedRows.Cast<DataGridViewRow>().OrderBy(r => r.Index))
            {
                dt.ImportRow(((DataRowView)r.DataBoundItem).Row);
            }
            if (dt.Rows.Count == 0)
            {
                MessageBox.Show("印刷する職員を選択してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return null;
            }
            return dt;
        }

        /// <summary>
        /// 並び順（教科順は教科、クラス担任票は学年・クラスの順）
        /// </summary>
        public static string Get_Jyunjyo(int reportNumber)
        {
            switch (reportNumber)
            {
                case 2: return "KyoukaID ASC, SyokuID ASC, SortID ASC, SyokuinID ASC";
                case 3: return "Gakunen ASC, Class ASC, SyokuinID ASC";
                default: return "SyokuID ASC, SortID ASC, SyokuinID ASC";
            }
        }

        private void Cmd_PrintList_Click(object sender, EventArgs e)
        {
            DataTable dt = Get_Selected();
            if (dt == null) return;
            // Item 2 (by subject) and item 3 (class teacher list) get their own sort and are
            // labelled 教科順 and クラス順 in the header. Every other list keeps the ledger order used on
            // load.
            int reportNumber = Cmb_List.SelectedIndex + 1;
            dt = new DataView(dt) { Sort = Get_Jyunjyo(reportNumber) }.ToTable();
            new ClsPrintSyokuinList().PrintPreview(dt, new ClsSyokuinListGlobalData()
            {
                G_name = ClsGlobalVar._schoolName,
                G_Nen = DateTime.Today.ToWarekinenString(true) + "度",
                Jyunjyo = reportNumber == 2 ? "教科順" : reportNumber == 3 ? "クラス順" : "職員番号順",
            }, reportNumber);
        }

        private void Cmd_PrintSyukkin_Click(object sender, EventArgs e)
        {
            DataTable dt = Get_Selected();
            if (dt == null) return;
            int reportNumber = Cmb_Syukkin.SelectedIndex + 1;
            // Item 4, the attendance book for non-staff, sends 2 as the post category, and every
            // other item sends 1. The picker date counts only when the set-date radio is checked.
            new ClsPrintSyukkinKyuuka().PrintPreview(dt, new ClsSyukkinKyuukaGlobalData()
            {
                G_Name = ClsGlobalVar._schoolName,
                KijyunYMD = Get_Kijyunbi(BasicDay, DateTime.Today, dtp_Kijyunbi.Value),
                SyokuCDKBN = reportNumber == 4 ? 2 : 1,
            }, reportNumber);
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormPrintMenu_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set on the form, so F10 closes it even while the grid or a combo has
            // the focus.
            if (e.KeyCode == Keys.F10)
            {
                Cmd_Close_Click(null, null);
            }
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private DataGridViewEx dataGridViewEx1;
        private GroupBox groupBox1;
        private ComboBox Cmb_List;
        private Button Cmd_PrintList;
        private GroupBox groupBox2;
        private ComboBox Cmb_Syukkin;
        private RadioButton rb_Honjitu;
        private RadioButton rb_Nendomatu;
        private RadioButton rb_Shitei;
        private DateTimePicker dtp_Kijyunbi;
        private Button Cmd_PrintSyukkin;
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
            lbl_Title = new Label() { Name = "lbl_Title", Text = "職員 印刷", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(800, 36), TextAlign = ContentAlignment.MiddleCenter };
            dataGridViewEx1 = new DataGridViewEx() { Name = "dataGridViewEx1", Location = new Point(12, 56), Size = new Size(390, 470), TabIndex = 1, AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true, SelectionMode = DataGridViewSelectionMode.FullRowSelect };
            groupBox1 = new GroupBox() { Name = "groupBox1", Text = "職員一覧", Location = new Point(420, 56), Size = new Size(392, 130) };
            Cmb_List = new ComboBox() { Name = "Cmb_List", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(16, 30), Size = new Size(360, 24), TabIndex = 2 };
            Cmd_PrintList = new Button() { Name = "Cmd_PrintList", Text = "印刷", Location = new Point(226, 76), Size = new Size(150, 36), TabIndex = 3, UseVisualStyleBackColor = true };
            groupBox2 = new GroupBox() { Name = "groupBox2", Text = "出勤簿・休暇処理簿・インデックス", Location = new Point(420, 200), Size = new Size(392, 210) };
            Cmb_Syukkin = new ComboBox() { Name = "Cmb_Syukkin", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(16, 30), Size = new Size(360, 24), TabIndex = 4 };
            rb_Honjitu = new RadioButton() { Name = "rb_Honjitu", Text = "本日", Checked = true, Location = new Point(16, 66), Size = new Size(80, 24), TabIndex = 5 };
            rb_Nendomatu = new RadioButton() { Name = "rb_Nendomatu", Text = "年度末", Location = new Point(100, 66), Size = new Size(90, 24), TabIndex = 6 };
            rb_Shitei = new RadioButton() { Name = "rb_Shitei", Text = "指定日付", Location = new Point(194, 66), Size = new Size(100, 24), TabIndex = 7 };
            dtp_Kijyunbi = new DateTimePicker() { Name = "dtp_Kijyunbi", Location = new Point(16, 100), Size = new Size(200, 24), TabIndex = 8 };
            Cmd_PrintSyukkin = new Button() { Name = "Cmd_PrintSyukkin", Text = "印刷", Location = new Point(226, 156), Size = new Size(150, 36), TabIndex = 9, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(662, 490), Size = new Size(150, 36), TabIndex = 10, UseVisualStyleBackColor = true };
            ((ISupportInitialize)dataGridViewEx1).BeginInit();
            groupBox1.Controls.AddRange(new Control[] { Cmd_PrintList, Cmb_List });
            groupBox2.Controls.AddRange(new Control[] { Cmd_PrintSyukkin, dtp_Kijyunbi, rb_Shitei, rb_Nendomatu, rb_Honjitu, Cmb_Syukkin });
            Cmd_PrintList.Click += new EventHandler(Cmd_PrintList_Click);
            Cmd_PrintSyukkin.Click += new EventHandler(Cmd_PrintSyukkin_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, groupBox2, groupBox1, dataGridViewEx1, lbl_Title });
            ((ISupportInitialize)dataGridViewEx1).EndInit();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(824, 540);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormPrintMenu";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "職員 印刷";
            Load += new EventHandler(FormPrintMenu_Load);
            KeyDown += new KeyEventHandler(FormPrintMenu_KeyDown);
            ResumeLayout(false);
        }
        #endregion
    }
}
