using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Security.Permissions;
using System.Windows.Forms;
using PrjStaff2.Ctl;
using PrjStaff2.DB;
using PrjStaff2.Print;

namespace PrjStaff2.NenjiKurikoshi
{
    /// <summary>
    /// 年次休暇繰越（年ごとの年休日数と使用日数）
    /// </summary>
    public class FormKurikoshi : Form
    {
        private DataTable dataTable;
        private BindingSource bindingSource = new BindingSource();

        public FormKurikoshi()
        {
            InitializeComponent();
        }

        private void FormKurikoshi_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            for (int i = DateTime.Today.Year - 5; i <= DateTime.Today.Year + 1; i++)
            {
                Cmb_Year.Items.Add(i);
            }
            Cmb_Year.SelectedItem = DateTime.Today.Year;
            Cmb_Year.SelectedIndexChanged += (s, ev) => DataLoad();
            Cmb_Report.Items.AddRange(new object[] { "年次休暇繰越一覧", "年次休暇繰越整理簿", "年次休暇繰越整理簿（異動用）" });
            Cmb_Report.SelectedIndex = 0;
            DataLoad();
        }

        private int Year => (int)Cmb_Year.SelectedItem;

        /// <summary>
        /// 指定年の繰越台帳を職員全員分つくる
        /// </summary>
        public static DataTable Make_Table(int year)
        {
            DataTable dataTable = new DataTable("Kurikoshi");
            dataTable.Columns.Add("SyokuID", typeof(long));
            dataTable.Columns.Add("SyokuMei", typeof(string));
            dataTable.Columns.Add("SyokuinName", typeof(string));
            foreach (DataColumn c in ClsDB.SelectDB_Schema(DBName.繰越台帳).Columns)
            {
                dataTable.Columns.Add(c.ColumnName, c.DataType);
            }
            DataTable kurikoshi = ClsDB.SelectDB_Where(DBName.繰越台帳, "Year = @Year", null, new System.Data.SQLite.SQLiteParameter("@Year", year));
            DataTable syokuin = ClsDB.SelectDB(DBName.職員台帳);
            foreach (DataRow s in new DataView(syokuin) { Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC" }.ToTable().Rows)
            {
                DataRow row = dataTable.NewRow();
                DataRow k = kurikoshi.AsEnumerable().FirstOrDefault(r => r["SyokuinID"].ToString() == s["SyokuinID"].ToString());
                row["SyokuID"] = s["SyokuID"];
                row["SyokuMei"] = s["SyokuMei"];
                row["SyokuinName"] = s["SyokuinName"];
                row["SyokuinID"] = s["SyokuinID"];
                row["Year"] = year;
                if (k != null)
                {
                    row["Nenkyuu"] = k["Nenkyuu"];
                    row["Used"] = k["Used"];
                }
                dataTable.Rows.Add(row);
            }
            dataTable.AcceptChanges();
            return dataTable;
        }

        private void DataLoad()
        {
            dataTable = Make_Table(Year);
            bindingSource.DataSource = dataTable;
            dataGridViewEx1.DataSource = bindingSource;
            string[,] heads = { { "SyokuMei", "職　名" }, { "SyokuinID", "職員番号" }, { "SyokuinName", "職員名" }, { "Nenkyuu", "年休日数" }, { "Used", "使用日数" } };
            foreach (DataGridViewColumn col in dataGridViewEx1.Columns)
            {
                col.Visible = false;
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            for (int i = 0; i < heads.GetLength(0); i++)
            {
                DataGridViewColumn col = dataGridViewEx1.Columns[heads[i, 0]];
                col.HeaderText = heads[i, 1];
                col.Visible = true;
                col.DisplayIndex = i;
                col.ReadOnly = i < 3;
                col.Width = i == 2 ? 180 : 110;
            }
        }

        private void Cmd_Enter_Click(object sender, EventArgs e)
        {
            dataGridViewEx1.EndEdit();
            bindingSource.EndEdit();
            if (dataTable.GetChanges() == null)
            {
                MessageBox.Show("更新されたデータがありません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            if (ClsKurikoshiDB.DB_Proc(dataTable))
            {
                dataTable.AcceptChanges();
                MessageBox.Show("登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("登録に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 印刷の共通項目（年の初め、学校名、元号、決裁者）
        /// </summary>
        internal static ClsNenjikurikoshiGlobalData Get_GlobalData(int year)
        {
            DateTime start = new DateTime(year, 1, 1);
            string[] kessai = ClsDB.SelectDB(DBName.決裁者, "ID").AsEnumerable().Select(r => r["Name"].ToString()).Concat(Enumerable.Repeat("", 4)).ToArray();
            return new ClsNenjikurikoshiGlobalData()
            {
                NendoStart = start.ToWarekiDateString_Kanji(),
                G_name = ClsGlobalVar._schoolName,
                Gengo = start.ToGengou_Knaji_String(),
                Kessai01 = kessai[0],
                Kessai02 = kessai[1],
                Kessai03 = kessai[2],
                Kessai04 = kessai[3],
            };
        }

        private void Cmd_Print_Click(object sender, EventArgs e)
        {
            dataGridViewEx1.EndEdit();
            DataTable dt = dataTable;
            // 異動用は選んだ職員だけ
            if (Cmb_Report.SelectedIndex == 2)
            {
                dt = dataTable.Clone();
                foreach (DataGridViewRow r in dataGridViewEx1.SelectedRows)
                {
                    dt.ImportRow(((DataRowView)r.DataBoundItem).Row);
                }
            }
            if (dt.Rows.Count == 0)
            {
                MessageBox.Show("印刷する職員を選択してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            new ClsPrintNenjiKurikoshi().PrintPreview(dt, Get_GlobalData(Year), Cmb_Report.SelectedIndex + 1);
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormKurikoshi_KeyDown(object sender, KeyEventArgs e)
        {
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

        private void dataGridViewEx1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            MessageBox.Show("数値を入力してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            e.Cancel = true;
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private Label lbl_Year;
        private ComboBox Cmb_Year;
        private DataGridViewEx dataGridViewEx1;
        private ComboBox Cmb_Report;
        private Button Cmd_Enter;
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
            lbl_Title = new Label() { Name = "lbl_Title", Text = "年次休暇繰越", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(760, 36), TextAlign = ContentAlignment.MiddleCenter };
            lbl_Year = new Label() { Name = "lbl_Year", Text = "年", Location = new Point(12, 58), Size = new Size(40, 24), TextAlign = ContentAlignment.MiddleRight };
            Cmb_Year = new ComboBox() { Name = "Cmb_Year", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(58, 56), Size = new Size(90, 24), TabIndex = 1 };
            dataGridViewEx1 = new DataGridViewEx() { Name = "dataGridViewEx1", Location = new Point(12, 92), Size = new Size(760, 440), TabIndex = 2, AllowUserToAddRows = false, AllowUserToDeleteRows = false };
            Cmb_Report = new ComboBox() { Name = "Cmb_Report", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(12, 551), Size = new Size(250, 24), TabIndex = 3 };
            Cmd_Enter = new Button() { Name = "Cmd_Enter", Text = "登録 (F5)", Location = new Point(300, 545), Size = new Size(150, 36), TabIndex = 4, UseVisualStyleBackColor = true };
            Cmd_Print = new Button() { Name = "Cmd_Print", Text = "印刷", Location = new Point(460, 545), Size = new Size(150, 36), TabIndex = 5, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(620, 545), Size = new Size(150, 36), TabIndex = 6, UseVisualStyleBackColor = true };
            ((ISupportInitialize)dataGridViewEx1).BeginInit();
            dataGridViewEx1.DataError += new DataGridViewDataErrorEventHandler(dataGridViewEx1_DataError);
            Cmd_Enter.Click += new EventHandler(Cmd_Enter_Click);
            Cmd_Print.Click += new EventHandler(Cmd_Print_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Print, Cmd_Enter, Cmb_Report, dataGridViewEx1, Cmb_Year, lbl_Year, lbl_Title });
            ((ISupportInitialize)dataGridViewEx1).EndInit();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(784, 593);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormKurikoshi";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "年次休暇繰越";
            Load += new EventHandler(FormKurikoshi_Load);
            KeyDown += new KeyEventHandler(FormKurikoshi_KeyDown);
            ResumeLayout(false);
        }
        #endregion
    }
}
