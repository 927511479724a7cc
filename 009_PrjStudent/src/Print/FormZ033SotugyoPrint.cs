/*
 * Shows a dialog that batch-prints report number 3 for every enrolled student (ZaigakuCD = '在学')
 * in one class picked from a combo box. On load it ticks the three print options, fills the issue
 * and expected dates, and fills the class list from SQLite with a query that depends on
 * ClsGlobalVar._course. The print button checks the inputs and builds a student query from the
 * chosen combo value. It copies the rows into wTable, adds computed columns, fills the report and
 * shows it in a modal preview. The combo's Value format built in Combobox_Ini must match how
 * btnKensaku_Click splits and filters on it for each course.
 */
namespace PrjStudent.Print
{
    using PrjStudent.Ini;
    using PrjStudent.Lib;
    using PrjStudent.Main;
    using PrjStudent.Print.Sotugyo;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Data.SQLite;
    using System.Drawing;
    using System.Windows.Forms;
    using jp.co.systembase.report;
    using jp.co.systembase.report.data;
    using jp.co.systembase.report.renderer.gdi;

    public class FormZ033SotugyoPrint : Form
    {
        // 抽出用SQL
        private string strSql;

        /// <summary>
        /// Database wrapper; both queries replace it with a fresh instance and set its connection
        /// before reading.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Copy of the selected student rows; btnKensaku_Click adds three report columns to it and
        /// passes it to the report.
        /// </summary>
        private DataTable wTable = new DataTable();

        private IContainer components = null;

        private Label lblTitle;
        private TextBox txt03HakkoNo;
        private Label lblHakkoNo;
        private Label lblComment4;
        private Label lblComment2;
        /// <summary>
        /// Mask "00/00/00" holds two-digit era year, month and day; the era letter is typed in
        /// txt02SotugyoYoteiWareki.
        /// </summary>
        private MaskedTextBox msk01SotugyoYoteiDate;
        private Label label5;
        private Label label6;
        private CheckBox chk02Koucyo;
        private CheckBox chk00HakkoNo;
        private CheckBox chk01Hakko;
        private Label label3;
        private Button btnEnd;
        private Button btnKensaku;
        private Label label21;
        private Label label22;
        private PrjStudent.ctl.TextBoxEx txt02SotugyoYoteiWareki;
        private PrjStudent.ctl.TextBoxEx txt01HakkoWareki;
        private Label label2;
        private Label label1;
        private MaskedTextBox msk00HakkoDate;
        private Label lblHakkoDate;
        private Label label4;
        private Label label7;
        private Label label8;
        /// <summary>
        /// Hidden in the designer; Cmb_Class sits at the same position and is the class input
        /// actually used.
        /// </summary>
        private TextBox txt00Class;
        /// <summary>
        /// Bound to the class query, with Value as the filter key and Display as the shown text.
        /// </summary>
        private ComboBox Cmb_Class;
        /// <summary>
        /// Shown only when the course is "定時制" or "通信制"; its radio buttons choose which month and
        /// day the expected date uses.
        /// </summary>
        private GroupBox gb_SotugyouKubun;
        private RadioButton rd_Kouki;
        private RadioButton rd_Zenki;

        public ClsPrintData _printData { get; set; }

        public FormZ033SotugyoPrint()
        {
            this.InitializeComponent();
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it; the Validating handlers skip their checks when this
            // button is the active control, so it works even with bad dates.
            this.Dispose();
        }

        /// <summary>
        /// Sets defaults in a fixed order: checkboxes, issue date, expected date by course, then
        /// the class list last.
        /// </summary>
        private void FormSotugyoS03Print_Load(object sender, EventArgs e)
        {
            this.chk00HakkoNo.Checked = true;
            this.chk01Hakko.Checked = true;
            this.chk02Koucyo.Checked = true;

            // Both issue-date boxes are filled from helpers; the user can edit them before
            // printing.
            this.msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash(string.Empty);
            this.txt01HakkoWareki.Text = ClsUtility.GetTodayGengoShortName(string.Empty);

            // School-year rule: before April the expected year is this year, otherwise next year.
            // Example: February 2025 gives 2025, October 2025 gives 2026.
            int ZenkiYear;

            // 卒業予定年の算出
            if (DateTime.Now.Month < 4)
            {
                ZenkiYear = DateTime.Now.Year;
            }
            else
            {
                ZenkiYear = DateTime.Now.AddYears(1).Year;
            }

            // Joined as yyyy/MM/dd, e.g. year 2026 with month 3 and day 1 gives "2026/03/01". This
            // value stays in place when the course matches no case below.
            string zenki = ZenkiYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" +
                 ClsGlobalVar._sotuDay_Zenki.ToString("00");
            this.msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(zenki);
            this.txt02SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(zenki);

            // "全日制" and an empty course hide the group and use the _Zenki month and day. "定時制" and
            // "通信制" show it and use _Zenki or _Kouki, depending on which radio button
            // SotugyouKubun_Set leaves checked.
            switch (ClsGlobalVar._course) 
            {
                case "全日制":
                case "":
                    this.gb_SotugyouKubun.Visible = false;

                    zenki = ZenkiYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" +
                         ClsGlobalVar._sotuDay_Zenki.ToString("00");
                    this.msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(zenki);
                    this.txt02SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(zenki);
                    break;

                case "定時制":
                case "通信制":
                    // The radio state must be set before it is read just below.
                    ClsPrintGlobal.SotugyouKubun_Set(this.rd_Zenki, this.rd_Kouki, true);
                    this.gb_SotugyouKubun.Visible = true;
                    if (this.rd_Zenki.Checked == true)
                    {
                        zenki = ZenkiYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" +
                            ClsGlobalVar._sotuDay_Zenki.ToString("00");
                        this.msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(zenki);
                        this.txt02SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(zenki);
                    }
                    else
                    {
                        // 後期の場合
                        string kouki = ZenkiYear + "/" + ClsGlobalVar._sotuMonth_Kouki.ToString("00") + "/" +
                            ClsGlobalVar._sotuDay_Kouki.ToString("00");
                        this.msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(kouki);
                        this.txt02SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(kouki);
                    }

                    break;

                default:
                    break;
            }


            this.Combobox_Ini();
        }

        /// <summary>
        /// Opens a SQLite connection, picks the class query by course, reads it through cDbW,
        /// replaces nulls and binds the result to Cmb_Class with nothing selected.
        /// </summary>
        private void Combobox_Ini()
        {
            string strSql = null;

            DataTable dateSource = new DataTable();

            // 接続文字列を作成
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                // The database path comes from StaticDB.DBPathName; the connection is closed when
                // the using block ends.
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                // DB接続ラッピングクラスを使用してレコードを取得
                this.cDbW = new ClsDbSql2();
                // The wrapper reads through this connection, so it must be set before Set and
                // read.
                this.cDbW.pConn = conn;

                switch (ClsGlobalVar._course) 
                {
                    // Value is Class or '', and Display prefers the ClassMaster name joined on ID,
                    // falling back to the raw Class. Rows are limited to the grade in
                    // Kanri.MaxGakunen, and Group BY Value gives one entry per class.
                    case "全日制":
                    case "":
                        // クラス抽出用SQL
                        strSql = "Select Gakunen, SeitoDaicyo.Class, " +
                            "(CASE WHEN SeitoDaicyo.Class Is Null THEN '' " +
                            "ELSE SeitoDaicyo.Class END) AS Value," +
                            "((CASE WHEN (SeitoDaicyo.Class Is Null Or SeitoDaicyo.Class = '') THEN '' " +
                            "ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') " +
                            "THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)" +
                            "END)) AS Display " +
                            "From SeitoDaicyo " +
                            "LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) WHERE ZaigakuCD = '在学' " +
                                    " and Gakunen = (select MaxGakunen from Kanri) Group BY Value";



                        break;

                    // Same columns as the first query, but across all grades.
                    case "通信制":
                        // クラス抽出用SQL
                        strSql = "Select Gakunen, SeitoDaicyo.Class, " +
                            "(CASE WHEN SeitoDaicyo.Class Is Null THEN '' " +
                            "ELSE SeitoDaicyo.Class END) AS Value," +
                            "((CASE WHEN (SeitoDaicyo.Class Is Null Or SeitoDaicyo.Class = '') THEN '' " +
                            "ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') " +
                            "THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)" +
                            "END)) AS Display " +
                            "From SeitoDaicyo " +
                            "LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) WHERE ZaigakuCD = '在学' Group BY Value";


                        break;
                        
                    // Value joins grade and class with a comma, e.g. Gakunen 2 and Class 3 give
                    // "2,3" and Display "2 年 3 組". The comma is always present, even when both
                    // parts are empty, and the print button splits on it.
                    case "定時制":
                        // クラス抽出用SQL
                        strSql = "Select Gakunen, SeitoDaicyo.Class, " +
                            "((CASE WHEN Gakunen Is Null THEN '' " +
                            "ELSE Gakunen END) || ',' ||" +
                            "(CASE WHEN SeitoDaicyo.Class Is Null THEN '' " +
                            "ELSE SeitoDaicyo.Class END)) AS Value," +
                            "((CASE WHEN (Gakunen Is Null Or Gakunen = '') THEN '' " +
                            "ELSE (Gakunen || ' 年 ') END) || '' ||" +
                            "(CASE WHEN (SeitoDaicyo.Class  Is Null Or SeitoDaicyo.Class  = '') THEN '' " +
                            "ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') " +
                            "THEN (SeitoDaicyo.Class || ' 組') ELSE (ClassMaster.Class || ' 組') END)" +
                            "END)) AS Display " +
                            "From SeitoDaicyo " +
                            "LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) WHERE ZaigakuCD = '在学' Group BY Value";


                        break;

                    default:
                        break;
                }



                this.cDbW.Set(strSql);
                this.cDbW.read();

                dateSource = this.cDbW.pTable;

                // Null Gakunen and Class become empty strings, so the sort columns below hold no
                // DBNull.
                foreach (DataRow dr in dateSource.Rows)
                {
                    if (dr["Gakunen"] == System.DBNull.Value)
                        dr["Gakunen"] = "";
                    if (dr["Class"] == System.DBNull.Value)
                        dr["Class"] = "";
                }

                // Marks the replaced values as unchanged; they exist only in this bound table.
                dateSource.AcceptChanges();

                DataView dv = new DataView(dateSource);

                // ValueMember and DisplayMember are set before DataSource so the binding picks up
                // both columns at once.
                Cmb_Class.ValueMember = "Value";
                Cmb_Class.DisplayMember = "Display";
                Cmb_Class.DataSource = dv;

                switch (ClsGlobalVar._course) 
                {
                    case "全日制":
                    case "":
                    case "通信制":
                        // Sorting the view reorders the combo items; "定時制" sorts by grade first so
                        // each grade's classes are grouped.
                        dv.Sort = "Class ASC";
                        break;
                    case "定時制":
                        dv.Sort = "Gakunen ASC, Class ASC";
                        break;
                }

                // Clears the automatic first selection so the print button's SelectedIndex check
                // forces a choice.
                Cmb_Class.SelectedIndex = -1;
            }
        }

        /// <summary>
        /// Checks the inputs, queries the chosen students, builds the report data and the rows,
        /// then previews. Each check that fails shows a message and returns before the database is
        /// opened.
        /// </summary>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // 選択なし
            if (this.Cmb_Class.SelectedIndex == -1)
            {
                MessageBox.Show("クラスを選択してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Cmb_Class.Select();
                return;
            }

            // 発行日付チェック
            string strHakkoDate = this.msk00HakkoDate.Text.Replace("/", string.Empty).Trim();
            if (strHakkoDate == string.Empty)
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // 卒業予定日のチェック
            string strSotugyoYoteiDate = this.msk01SotugyoYoteiDate.Text.Replace("/", string.Empty).Trim();
            if (strSotugyoYoteiDate == string.Empty)
            {
                MessageBox.Show("卒業予定日が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // 接続文字列を作成
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                // 生徒抽出用SQL
                this.strSql = "select *";
                this.strSql += " from SeitoDaicyo";
                this.strSql += " Where ZaigakuCD = '在学'";

                string[] GakuClass = null;

                switch (ClsGlobalVar._course) 
                {
                    case "全日制":
                    case "":
                        this.strSql += " and Gakunen = (select MaxGakunen from Kanri)";

                        // An empty Value stands for rows with no class, so it matches both NULL
                        // and ''. Other values are quoted with single quotes doubled.
                        if (string.IsNullOrWhiteSpace(this.Cmb_Class.SelectedValue.ToString()))
                        {
                            this.strSql += " and (Class Is NULL Or Class = '')";
                        }
                        else
                        {
                            this.strSql = this.strSql + " and Class = '" + this.Cmb_Class.SelectedValue.ToString().Replace("'", "''") + "'";
                        }
                        break;
                    case "通信制":
                        if (string.IsNullOrWhiteSpace(this.Cmb_Class.SelectedValue.ToString()))
                        {
                            this.strSql += " and (Class Is NULL Or Class = '')";
                        }
                        else
                        {
                            this.strSql = this.strSql + " and Class = '" + this.Cmb_Class.SelectedValue.ToString().Replace("'", "''") + "'";
                        }
                        break;
                    case "定時制":
                        // Splits the "grade,class" Value, e.g. "2,3" gives ["2", "3"]. Index 1
                        // exists because the query always puts a comma in Value.
                        if (this.Cmb_Class.SelectedValue != null)
                            GakuClass = this.Cmb_Class.SelectedValue.ToString().Split(',');

                        // No selected value falls back to matching rows whose grade and class are
                        // both empty.
                        if (GakuClass == null)
                        {
                            this.strSql += " and (Gakunen Is Null Or Gakunen = '') And (Class Is NULL Or Class = '')";
                        }
                        else
                        {
                            if (string.IsNullOrWhiteSpace(GakuClass[0]))
                            {
                                this.strSql += " and (Gakunen Is Null Or Gakunen = '')";
                            }
                            else
                            {
                                this.strSql = this.strSql + " and Gakunen = '" + GakuClass[0].Replace("'", "''") + "'";
                            }

                            if (string.IsNullOrWhiteSpace(GakuClass[1]))
                            {
                                this.strSql += " and (Class Is NULL Or Class = '')";
                            }
                            else
                            {
                                this.strSql = this.strSql + " and Class = '" + GakuClass[1].Replace("'", "''") + "'";
                            }
                        }
                        break;

                    default:
                        break;
                }



                // The shared sort key is appended verbatim after the filters, so it sets the row
                // order and the order of issue numbers.
                this.strSql += ClsGlobalVar._sortSqlKey;

                // DB接続ラッピングクラスを使用してレコードを取得
                this.cDbW = new ClsDbSql2(this.strSql);
                this.cDbW.pConn = conn;

                this.cDbW.read();
                // Works on a copy so the columns added below do not change the wrapper's own
                // table.
                this.wTable = this.cDbW.pTable.Copy();
                if (this.wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // 印刷用rptファイル入力値設定
                ClsPrintData prtData = new ClsPrintData();

                // Report number 3 selects the layout returned by ClsReportFactory below.
                prtData.ReportNo = 3;

                // 発行年月日
                string tmpWago = ClsUtility.GetGengoShortNameToWago(this.txt01HakkoWareki.Text);
                // The era letter is converted and prefixed to the masked text, turned into a
                // Gregorian date, then stored as yyyy/MM/dd.
                prtData.HakkoYMD = ClsUtility.WarekiToSeireki(tmpWago + this.msk00HakkoDate.Text).ToString("yyyy/MM/dd");

                // Each checkbox flag is passed on to the report; the designer text says unchecked
                // items are not printed.
                prtData.PrtHakko = this.chk00HakkoNo.Checked;
                prtData.PrtHakkoYMD = this.chk01Hakko.Checked;
                prtData.Prtkoucyo = this.chk02Koucyo.Checked;

                prtData.GengoDay = ClsUtility.GetTodayGengo();

                // 卒業予定年月日
                tmpWago = ClsUtility.GetGengoShortNameToWago(this.txt02SotugyoYoteiWareki.Text);
                prtData.SotugyoYMD = ClsUtility.WarekiToSeireki(tmpWago + this.msk01SotugyoYoteiDate.Text).ToString("yyyy/MM/dd");

                // 学程区分
                prtData.Katei = ClsGlobalVar._course;
        
                prtData.G_name = ClsGlobalVar._schoolName;

                prtData.G_daihyo = ClsGlobalVar._headmasterName;

                // Report-only columns: the issue number as text, plus birth and expected dates as
                // DateTime values.
                this.wTable.Columns.Add("HakkoNoCast", typeof(string));
                this.wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                this.wTable.Columns.Add("SotugyodayCast", typeof(DateTime));

                // 発行番号
                bool intFlg = false;
                int intHakkoNo = 0;
                if (this.chk00HakkoNo.Checked == true &&
                    this.txt03HakkoNo.Text != null)
                {
                    try
                    {
                        intHakkoNo = int.Parse(this.txt03HakkoNo.Text);
                        intFlg = true;
                    }
                    catch (FormatException)
                    {
                        intHakkoNo = 0;
                        intFlg = false;
                    }
                }

                // Each row gets start plus its index, e.g. start 100 with three rows gives 100,
                // 101, 102 in query order.
                for (int idx = 0; idx < this.wTable.Rows.Count; idx++)
                {
                    // 生年月日の西暦日付変換（レポート用）
                    DateTime tmpDrDay;
                    // When SeirekiBirthDay does not parse, TryParse leaves DateTime.MinValue, and
                    // that value is stored.
                    DateTime.TryParse(this.wTable.Rows[idx]["SeirekiBirthDay"].ToString(), out tmpDrDay);
                    this.wTable.Rows[idx]["SeirekiBirthDayCast"] = tmpDrDay;

                    if (intFlg)
                    {
                        // 発行番号の設定
                        this.wTable.Rows[idx]["HakkoNoCast"] = (intHakkoNo + idx).ToString();
                    }
                    else
                    {
                        this.wTable.Rows[idx]["HakkoNoCast"] = null;
                    }

                    // 卒業予定日の日付変換（レポート用）
                    DateTime.TryParse(prtData.SotugyoYMD.ToString(), out tmpDrDay);
                    this.wTable.Rows[idx]["SotugyodayCast"] = tmpDrDay;

                }

                // 印刷処理
                ClsReportFactory factory = new ClsReportFactory();

                // The factory maps ReportNo to a report object. The object supplies the JSON
                // layout path, and the layout is loaded into a Report.
                IReport report = factory.CreateReportInstance(prtData.ReportNo);
                // Reportクラスを使用してレポートを作成
                Report t_report = new Report(jp.co.systembase.json.Json.Read(report.GetReportPathName()));

                // レポートを設定
                report.Report = t_report;

                // グローバルスコープを作成
                report.CreateGlobalScopeAdd(prtData);


                // レポートを取得（レポートパスは設定済み）
                t_report = report.Report;

                // 印刷時にNullに差し替え
                ClsPrintGlobal.PrintData_SpaceToNull(this.wTable);

                // FillによるData部作成
                t_report.Fill(new ReportDataSource(this.wTable));

                // プレビュー表示   
                var pages = t_report.GetPages();
                // The pages go to a Printer for the preview. The form is hidden before the modal
                // preview, and nothing in this method shows it again.
                Printer printer = new Printer(pages);
                this.Hide();

                FmPrintPreview frm = new FmPrintPreview(printer);
                frm.StartUpZoomFit = true;
                frm.ShowDialog();

            }

        }

        /// <summary>
        /// Validates the issue date as era letter plus masked text. When the letter converts to an
        /// empty era the check is skipped, and a failed check keeps focus here through e.Cancel.
        /// </summary>
        private void msk00HakkoDate_Validating(object sender, CancelEventArgs e)
        {
            // 【キャンセル】クリック時は何もチェックしない
            if (this.ActiveControl.Name == "btnEnd")
            {
                return;
            }

            string strGengo = ClsUtility.GetGengoShortNameToWago(this.txt01HakkoWareki.Text);

            if (strGengo == string.Empty)
            {
                return;
            }

            // 年月日の数値項目チェック
            if (ClsUtility.WarekiDateChk(strGengo + this.msk00HakkoDate.Text) == false)
            {
                MessageBox.Show("発行日付の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Same check as the issue date, applied to the expected date and its era letter.
        /// </summary>
        private void msk01SotugyoYoteiDate_Validating(object sender, CancelEventArgs e)
        {
            // 【キャンセル】クリック時は何もチェックしない
            if (this.ActiveControl.Name == "btnEnd")
            {
                return;
            }

            string strGengo = ClsUtility.GetGengoShortNameToWago(this.txt02SotugyoYoteiWareki.Text);
            if (strGengo == string.Empty)
            {
                return;
            }

            // 年月日の数値項目チェック
            if (ClsUtility.WarekiDateChk(strGengo + this.msk01SotugyoYoteiDate.Text) == false)
            {
                MessageBox.Show("卒業予定日の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Rejects an empty class text unless focus is moving to the back button or the class combo
        /// box.
        /// </summary>
        private void txt00Class_Validating(object sender, CancelEventArgs e)
        {
            // 【キャンセル】クリック時、クラスＣｏｍｂｏＢｏｘ選択時は何もチェックしない
            if (this.ActiveControl.Name == "btnEnd" || this.ActiveControl.Name == "Cmb_Class")
            {
                return;
            }

            // 空文字
            if (this.txt00Class.Text == string.Empty)
            {
                MessageBox.Show("クラスが入力されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Keeps the era letter upper case for GetGengoShortNameToWago, as the designer's
        /// CharacterCasing setting also does.
        /// </summary>
        private void txt01HakkoWareki_Validated(object sender, EventArgs e)
        {
            // 小文字なら大文字に変換
            this.txt01HakkoWareki.Text = this.txt01HakkoWareki.Text.ToUpper();
        }

        private void txt02SotugyoYoteiWareki_Validated(object sender, EventArgs e)
        {
            // 小文字なら大文字に変換
            this.txt02SotugyoYoteiWareki.Text = this.txt02SotugyoYoteiWareki.Text.ToUpper();
        }

        /// <summary>
        /// Selecting all on entry lets typing replace the whole date at once.
        /// </summary>
        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            this.msk00HakkoDate.Focus();
            this.msk00HakkoDate.SelectAll();
        }

        /// <summary>
        /// 卒年予定年月日のフォーカスが入った時、テキストを全選択します。
        /// </summary>
        /// <param name="sender">イベント発生オブジェクト</param>
        /// <param name="e">イベント</param>
        private void msk01SotugyoYoteiDate_Enter(object sender, EventArgs e)
        {
            this.msk01SotugyoYoteiDate.Focus();
            this.msk01SotugyoYoteiDate.SelectAll();
        }

        /// <summary>
        /// キー押下のプレビュー
        /// </summary>
        /// <param name="sender">イベント発生オブジェクト</param>
        /// <param name="e">キー押下のパラメータ</param>
        private void FormZ033SotugyoPrint_KeyDown(object sender, KeyEventArgs e)
        {
            // Enterキー押下
            if (e.KeyCode == Keys.Return)
            {
                // 次のコントロールへ移動
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }
        }

        /// <summary>
        /// キー押下
        /// </summary>
        /// <param name="sender">イベント発生オブジェクト</param>
        /// <param name="e">キー押下のパラメータ</param>
        private void FormZ033SotugyoPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enterキー処理を無効にする
            if (e.KeyChar == (char)Keys.Enter)
            {
                // KeyPreview lets the form see keys first; KeyDown has already moved focus, and
                // this stops the focused control from also handling the Enter character.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Disposes designer components before the base form; btnEnd_Click reaches this through
        /// Dispose.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It wires the Load, KeyDown and KeyPress handlers and turns on
        /// KeyPreview. The era boxes take one upper-case letter with default "H", which Load
        /// replaces. Both date boxes use the "00/00/00" mask.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormZ033SotugyoPrint));
            this.msk01SotugyoYoteiDate = new MaskedTextBox();
            this.label5 = new Label();
            this.label6 = new Label();
            this.chk02Koucyo = new CheckBox();
            this.chk00HakkoNo = new CheckBox();
            this.chk01Hakko = new CheckBox();
            this.label3 = new Label();
            this.btnEnd = new Button();
            this.btnKensaku = new Button();
            this.label21 = new Label();
            this.label22 = new Label();
            this.msk00HakkoDate = new MaskedTextBox();
            this.lblHakkoDate = new Label();
            this.txt03HakkoNo = new TextBox();
            this.lblHakkoNo = new Label();
            this.lblComment4 = new Label();
            this.lblComment2 = new Label();
            this.lblTitle = new Label();
            this.label2 = new Label();
            this.label1 = new Label();
            this.label4 = new Label();
            this.label7 = new Label();
            this.label8 = new Label();
            this.txt00Class = new TextBox();
            this.Cmb_Class = new ComboBox();
            this.txt02SotugyoYoteiWareki = new PrjStudent.ctl.TextBoxEx();
            this.txt01HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.gb_SotugyouKubun = new GroupBox();
            this.rd_Kouki = new RadioButton();
            this.rd_Zenki = new RadioButton();
            this.gb_SotugyouKubun.SuspendLayout();
            this.SuspendLayout();
            // 
            // msk01SotugyoYoteiDate
            // 
            this.msk01SotugyoYoteiDate.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.msk01SotugyoYoteiDate.Location = new Point(240, 325);
            this.msk01SotugyoYoteiDate.Mask = "00/00/00";
            this.msk01SotugyoYoteiDate.Name = "msk01SotugyoYoteiDate";
            this.msk01SotugyoYoteiDate.Size = new Size(79, 22);
            this.msk01SotugyoYoteiDate.TabIndex = 15;
            this.msk01SotugyoYoteiDate.Enter += new EventHandler(this.msk01SotugyoYoteiDate_Enter);
            this.msk01SotugyoYoteiDate.Validating += new CancelEventHandler(this.msk01SotugyoYoteiDate_Validating);
            // 
            // label5
            // 
            this.label5.BackColor = Color.Navy;
            this.label5.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = Color.White;
            this.label5.Location = new Point(114, 325);
            this.label5.Name = "label5";
            this.label5.Size = new Size(100, 23);
            this.label5.TabIndex = 13;
            this.label5.Text = "卒業予定日";
            this.label5.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label6.ImageAlign = ContentAlignment.MiddleLeft;
            this.label6.Location = new Point(99, 295);
            this.label6.Name = "label6";
            this.label6.Size = new Size(244, 15);
            this.label6.TabIndex = 12;
            this.label6.Text = "３．卒業予定日を入力してください。";
            // 
            // chk02Koucyo
            // 
            this.chk02Koucyo.BackColor = Color.LightGoldenrodYellow;
            this.chk02Koucyo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk02Koucyo.Location = new Point(684, 325);
            this.chk02Koucyo.Name = "chk02Koucyo";
            this.chk02Koucyo.Size = new Size(191, 24);
            this.chk02Koucyo.TabIndex = 22;
            this.chk02Koucyo.Text = "校長名を印刷する";
            this.chk02Koucyo.UseVisualStyleBackColor = false;
            // 
            // chk00HakkoNo
            // 
            this.chk00HakkoNo.BackColor = Color.LightGoldenrodYellow;
            this.chk00HakkoNo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk00HakkoNo.Location = new Point(684, 248);
            this.chk00HakkoNo.Name = "chk00HakkoNo";
            this.chk00HakkoNo.Size = new Size(191, 24);
            this.chk00HakkoNo.TabIndex = 20;
            this.chk00HakkoNo.Text = "発行番号を印刷する";
            this.chk00HakkoNo.UseVisualStyleBackColor = false;
            // 
            // chk01Hakko
            // 
            this.chk01Hakko.BackColor = Color.LightGoldenrodYellow;
            this.chk01Hakko.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk01Hakko.Location = new Point(684, 286);
            this.chk01Hakko.Name = "chk01Hakko";
            this.chk01Hakko.Size = new Size(191, 24);
            this.chk01Hakko.TabIndex = 21;
            this.chk01Hakko.Text = "発行年月を印刷する";
            this.chk01Hakko.UseVisualStyleBackColor = false;
            // 
            // label3
            // 
            this.label3.BackColor = Color.MistyRose;
            this.label3.BorderStyle = BorderStyle.FixedSingle;
            this.label3.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label3.ImageAlign = ContentAlignment.MiddleLeft;
            this.label3.Location = new Point(652, 209);
            this.label3.Name = "label3";
            this.label3.Size = new Size(250, 20);
            this.label3.TabIndex = 19;
            this.label3.Text = "※チェックを外すと印刷されません。";
            this.label3.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new Size(150, 35);
            this.btnEnd.TabIndex = 25;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new Size(150, 35);
            this.btnKensaku.TabIndex = 23;
            this.btnKensaku.Text = "印\u3000刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = Color.CornflowerBlue;
            this.label21.Location = new Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new Size(150, 35);
            this.label21.TabIndex = 24;
            // 
            // label22
            // 
            this.label22.BackColor = Color.Salmon;
            this.label22.Location = new Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new Size(150, 35);
            this.label22.TabIndex = 26;
            // 
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new Point(240, 239);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new Size(79, 22);
            this.msk00HakkoDate.TabIndex = 11;
            this.msk00HakkoDate.Enter += new EventHandler(this.msk00HakkoDate_Enter);
            this.msk00HakkoDate.Validating += new CancelEventHandler(this.msk00HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = Color.Navy;
            this.lblHakkoDate.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = Color.White;
            this.lblHakkoDate.Location = new Point(114, 239);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new Size(100, 23);
            this.lblHakkoDate.TabIndex = 9;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt03HakkoNo
            // 
            this.txt03HakkoNo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt03HakkoNo.Location = new Point(219, 419);
            this.txt03HakkoNo.Name = "txt03HakkoNo";
            this.txt03HakkoNo.Size = new Size(132, 22);
            this.txt03HakkoNo.TabIndex = 18;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = Color.Navy;
            this.lblHakkoNo.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = Color.White;
            this.lblHakkoNo.Location = new Point(112, 419);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new Size(100, 23);
            this.lblHakkoNo.TabIndex = 17;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new Point(99, 209);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new Size(324, 15);
            this.lblComment4.TabIndex = 8;
            this.lblComment4.Text = "２．卒業証明書の発行日付を入力してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new Point(97, 384);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new Size(384, 15);
            this.lblComment2.TabIndex = 16;
            this.lblComment2.Text = "４．卒業証明書に印刷する発行番号を入力してください。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = Color.Navy;
            this.lblTitle.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = Color.White;
            this.lblTitle.Location = new Point(335, 24);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(323, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "クラス毎に卒業証明書を一括印刷します";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = Color.White;
            this.label2.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = Color.White;
            this.label2.Location = new Point(338, 21);
            this.label2.Name = "label2";
            this.label2.Size = new Size(323, 30);
            this.label2.TabIndex = 1;
            this.label2.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = Color.DodgerBlue;
            this.label1.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = Color.White;
            this.label1.Location = new Point(341, 18);
            this.label1.Name = "label1";
            this.label1.Size = new Size(323, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = BorderStyle.Fixed3D;
            this.label4.Location = new Point(54, 89);
            this.label4.Name = "label4";
            this.label4.Size = new Size(887, 424);
            this.label4.TabIndex = 3;
            // 
            // label7
            // 
            this.label7.BackColor = Color.Navy;
            this.label7.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label7.ForeColor = Color.White;
            this.label7.Location = new Point(114, 158);
            this.label7.Name = "label7";
            this.label7.Size = new Size(100, 23);
            this.label7.TabIndex = 5;
            this.label7.Text = "クラス";
            this.label7.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label8.ImageAlign = ContentAlignment.MiddleLeft;
            this.label8.Location = new Point(99, 128);
            this.label8.Name = "label8";
            this.label8.Size = new Size(204, 15);
            this.label8.TabIndex = 4;
            this.label8.Text = "１．クラスを入力してください。";
            // 
            // txt00Class
            // 
            this.txt00Class.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt00Class.Location = new Point(219, 158);
            this.txt00Class.Name = "txt00Class";
            this.txt00Class.Size = new Size(100, 22);
            this.txt00Class.TabIndex = 6;
            this.txt00Class.Visible = false;
            this.txt00Class.Validating += new CancelEventHandler(this.txt00Class_Validating);
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = SystemColors.Window;
            this.Cmb_Class.DropDownStyle = ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new Point(219, 158);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new Size(204, 23);
            this.Cmb_Class.TabIndex = 7;
            // 
            // txt02SotugyoYoteiWareki
            // 
            this.txt02SotugyoYoteiWareki.CharacterCasing = CharacterCasing.Upper;
            this.txt02SotugyoYoteiWareki.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt02SotugyoYoteiWareki.ImeMode = ImeMode.Disable;
            this.txt02SotugyoYoteiWareki.Location = new Point(219, 325);
            this.txt02SotugyoYoteiWareki.MaxLength = 1;
            this.txt02SotugyoYoteiWareki.Name = "txt02SotugyoYoteiWareki";
            this.txt02SotugyoYoteiWareki.Size = new Size(18, 23);
            this.txt02SotugyoYoteiWareki.TabIndex = 14;
            this.txt02SotugyoYoteiWareki.Text = "H";
            this.txt02SotugyoYoteiWareki.TextAlign = HorizontalAlignment.Right;
            this.txt02SotugyoYoteiWareki.Validated += new EventHandler(this.txt02SotugyoYoteiWareki_Validated);
            // 
            // txt01HakkoWareki
            // 
            this.txt01HakkoWareki.CharacterCasing = CharacterCasing.Upper;
            this.txt01HakkoWareki.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt01HakkoWareki.ImeMode = ImeMode.Disable;
            this.txt01HakkoWareki.Location = new Point(219, 239);
            this.txt01HakkoWareki.MaxLength = 1;
            this.txt01HakkoWareki.Name = "txt01HakkoWareki";
            this.txt01HakkoWareki.Size = new Size(18, 23);
            this.txt01HakkoWareki.TabIndex = 10;
            this.txt01HakkoWareki.Text = "H";
            this.txt01HakkoWareki.TextAlign = HorizontalAlignment.Right;
            this.txt01HakkoWareki.Validated += new EventHandler(this.txt01HakkoWareki_Validated);
            // 
            // gb_SotugyouKubun
            // 
            this.gb_SotugyouKubun.BackColor = Color.LightGreen;
            this.gb_SotugyouKubun.Controls.Add(this.rd_Kouki);
            this.gb_SotugyouKubun.Controls.Add(this.rd_Zenki);
            this.gb_SotugyouKubun.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.gb_SotugyouKubun.Location = new Point(379, 309);
            this.gb_SotugyouKubun.Name = "gb_SotugyouKubun";
            this.gb_SotugyouKubun.Size = new Size(241, 51);
            this.gb_SotugyouKubun.TabIndex = 27;
            this.gb_SotugyouKubun.TabStop = false;
            this.gb_SotugyouKubun.Text = "卒業区分";
            // 
            // rd_Kouki
            // 
            this.rd_Kouki.AutoSize = true;
            this.rd_Kouki.Font = new Font("MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.rd_Kouki.Location = new Point(137, 19);
            this.rd_Kouki.Name = "rd_Kouki";
            this.rd_Kouki.Size = new Size(69, 20);
            this.rd_Kouki.TabIndex = 1;
            this.rd_Kouki.TabStop = true;
            this.rd_Kouki.Text = "後\u3000期";
            this.rd_Kouki.UseVisualStyleBackColor = true;
            // 
            // rd_Zenki
            // 
            this.rd_Zenki.AutoSize = true;
            this.rd_Zenki.Font = new Font("MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.rd_Zenki.Location = new Point(34, 19);
            this.rd_Zenki.Name = "rd_Zenki";
            this.rd_Zenki.Size = new Size(69, 20);
            this.rd_Zenki.TabIndex = 0;
            this.rd_Zenki.TabStop = true;
            this.rd_Zenki.Text = "前\u3000期";
            this.rd_Zenki.UseVisualStyleBackColor = true;
            // 
            // FormZ033SotugyoPrint
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(994, 613);
            this.Controls.Add(this.gb_SotugyouKubun);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.txt00Class);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txt02SotugyoYoteiWareki);
            this.Controls.Add(this.msk01SotugyoYoteiDate);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.chk02Koucyo);
            this.Controls.Add(this.chk00HakkoNo);
            this.Controls.Add(this.chk01Hakko);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.txt01HakkoWareki);
            this.Controls.Add(this.msk00HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.txt03HakkoNo);
            this.Controls.Add(this.lblHakkoNo);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblComment2);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormZ033SotugyoPrint";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "卒業証明書一括印刷（卒業証明書（クラス毎））";
            this.Load += new EventHandler(this.FormSotugyoS03Print_Load);
            this.KeyDown += new KeyEventHandler(this.FormZ033SotugyoPrint_KeyDown);
            this.KeyPress += new KeyPressEventHandler(this.FormZ033SotugyoPrint_KeyPress);
            this.gb_SotugyouKubun.ResumeLayout(false);
            this.gb_SotugyouKubun.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
