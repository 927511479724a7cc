/*
 * Shows a dialog that prints one certificate per enrolled student of a chosen class, using the
 * report engine with report number 4. On load it fills the issue date and a default graduation
 * date, then loads the class list into Cmb_Class. What that list holds depends on
 * ClsGlobalVar._course. The print button rebuilds the matching student query from the selected
 * value and numbers the rows from the typed issue number. It then fills the report definition and
 * opens a modal print preview. The class value format written by Combobox_Ini must stay in step
 * with how btnKensaku_Click parses it.
 */
using System;
using System.Windows.Forms;
using PrjStudent.Lib;
using PrjStudent.Ini;
using System.Data;
using PrjStudent.Print;
using PrjStudent.Print.Sotugyo;
using System.Data.SQLite;
using System.ComponentModel;
using System.Drawing;
using jp.co.systembase.json;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;

namespace PrjStudent.Print
{
    public class FormZ043MikomiPrint : Form
    {
        /// <summary>
        /// Database helper that Combobox_Ini and btnKensaku_Click replace each time they run; each
        /// time it is bound to a connection opened inside a using block, so it must not be read
        /// after that block ends.
        /// </summary>
        ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Query text built by btnKensaku_Click; Combobox_Ini declares its own local of the same
        /// name and does not touch this field.
        /// </summary>
        private string strSql = null;
        public ClsPrintData _printData { get; set; }
        /// <summary>
        /// Student rows for the current print run, copied out of the helper so columns can be added
        /// and the rows outlive the connection.
        /// </summary>
        private DataTable wTable = new DataTable();

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TextBox txt00Class;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private PrjStudent.ctl.TextBoxEx txt02SotugyoYoteiWareki;
        private System.Windows.Forms.MaskedTextBox msk01SotugyoYoteiDate;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private PrjStudent.ctl.TextBoxEx txt01HakkoWareki;
        private System.Windows.Forms.MaskedTextBox msk00HakkoDate;
        private System.Windows.Forms.Label lblHakkoDate;
        private System.Windows.Forms.TextBox txt03HakkoNo;
        private System.Windows.Forms.Label lblHakkoNo;
        private System.Windows.Forms.Label lblComment4;
        private System.Windows.Forms.Label lblComment2;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox Cmb_Class;

        public FormZ043MikomiPrint()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Disposing the form closes it.
        /// </summary>
        private void btnEnd_Click(object sender, EventArgs e)
        {
            Dispose();
        }

        /// <summary>
        /// Sets the issue date fields, then a default graduation date, and loads the class list
        /// last. The graduation year rolls forward from April: run in May 2024 it gives 2025, run
        /// in February 2025 it also gives 2025. Month and day come from the global settings, padded
        /// to two digits, so month 3 and day 1 give "2025/03/01". That string is converted to the
        /// era-relative slash form for the mask, and its era letter goes in the adjacent box.
        /// </summary>
        private void FormMikomiS03Print_Load(object sender, EventArgs e)
        {
            this.msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
            this.txt01HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");
            string sotusihouDate;
            if (System.DateTime.Now.Month >= 4)
            {
                sotusihouDate = (System.DateTime.Now.AddYears(1).Year).ToString().Trim();
            }
            else
            {
                sotusihouDate = (System.DateTime.Now.Year).ToString().Trim();
            }
            sotusihouDate += "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00").Trim() + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00").Trim();
            msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(sotusihouDate);
            txt02SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(sotusihouDate);

            Combobox_Ini();
        }

        /// <summary>
        /// Loads the class choices for the current course. For 全日制 or an empty course, only
        /// enrolled students in the top grade (MaxGakunen in Kanri) are used. For 通信制, every
        /// enrolled student is used, and in both these cases Value is the raw class code. For 定時制,
        /// Value is "grade,class" (e.g. "3,A"), and Display reads like "3 年 A 組", using the
        /// ClassMaster name when one exists. GROUP BY Value leaves one entry per distinct value,
        /// and a NULL class collapses to ''.
        /// </summary>
        private void Combobox_Ini()
        {
            string strSql = null;
            DataTable Table;
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();
                cDbW = new ClsDbSql2();
                cDbW.pConn = conn;

                switch (ClsGlobalVar._course)
                {

                    case "":
                    case "全日制":

                        strSql = "Select Gakunen, SeitoDaicyo.Class, (CASE WHEN SeitoDaicyo.Class Is Null THEN ''";
                        strSql = strSql + " ELSE SeitoDaicyo.Class END) AS Value,((CASE WHEN (SeitoDaicyo.Class Is Null Or SeitoDaicyo.Class = '') THEN ''";
                        strSql = strSql + " ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)END)) AS Display";
                        strSql = strSql + " From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID)";
                        strSql = strSql + " WHERE ZaigakuCD = '在学'  and Gakunen = (select MaxGakunen from Kanri)";
                        strSql = strSql + " Group BY Value";
                        break;

                    case "通信制":

                        strSql = "Select Gakunen, SeitoDaicyo.Class, (CASE WHEN SeitoDaicyo.Class Is Null THEN ''";
                        strSql = strSql + " ELSE SeitoDaicyo.Class END) AS Value,((CASE WHEN (SeitoDaicyo.Class Is Null Or SeitoDaicyo.Class = '') THEN ''";
                        strSql = strSql + " ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)END)) AS Display";
                        strSql = strSql + " From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID)";
                        strSql = strSql + " WHERE ZaigakuCD = '在学'";
                        strSql = strSql + " Group BY Value";
                        break;

                    case "定時制":
                        
                        strSql = "Select Gakunen, SeitoDaicyo.Class, ((CASE WHEN Gakunen Is Null THEN ''";
                        strSql = strSql + " ELSE Gakunen END) || ',' ||(CASE WHEN SeitoDaicyo.Class Is Null THEN ''";
                        strSql = strSql + " ELSE SeitoDaicyo.Class END)) AS Value,((CASE WHEN (Gakunen Is Null Or Gakunen = '') THEN ''";
                        strSql = strSql + " ELSE (Gakunen || ' 年 ') END) || '' ||(CASE WHEN (SeitoDaicyo.Class  Is Null Or SeitoDaicyo.Class  = '') THEN ''";
                        strSql = strSql + " ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') THEN (SeitoDaicyo.Class || ' 組')";
                        strSql = strSql + " ELSE (ClassMaster.Class || ' 組') END)END)) AS Display";
                        strSql = strSql + " From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID)";
                        strSql = strSql + " WHERE ZaigakuCD = '在学'";
                        strSql = strSql + " Group BY Value";
                        break;
                }
                cDbW.Set(strSql);
                cDbW.read();
                Table = cDbW.pTable;
                // The length column is filled before DBNull is replaced, and DBNull converts to ""
                // (length 0). Sorting by length and then by text orders "1","10","2" as
                // "1","2","10".
                Table.Columns.Add("Length(Class)", typeof(int));

                foreach (DataRow r in Table.Rows)
                {
                    r["Length(Class)"] = r["Class"].ToString().Length;
                    if (r["Gakunen"] == System.DBNull.Value)
                    {
                        r["Gakunen"] = "";
                    }
                    if (r["Class"] == System.DBNull.Value)
                    {
                        r["Class"] = "";
                    }
                }
                // Commits the edits so the rows hold the cleaned values before the view is built
                // on them.
                Table.AcceptChanges();
                DataView dataView = new DataView(Table);
                Cmb_Class.ValueMember = "Value";
                Cmb_Class.DisplayMember = "Display";
                // The sort is set on the view after binding; the combo box follows the view, so
                // items appear in sorted order.
                Cmb_Class.DataSource = dataView;

                switch (ClsGlobalVar._course)
                {
                    case "":
                    case "全日制":
                    case "通信制":
                        dataView.Sort = "Length(Class) ASC, Class ASC";
                        break;

                    case "定時制":
                        // Part-time entries sort by grade first, so each grade's classes stay
                        // together.
                        dataView.Sort = "Gakunen ASC, Length(Class) ASC, Class ASC";
                        break;
                }
                // Starts with no selection, so the user must pick a class; the print handler
                // rejects index -1.
                Cmb_Class.SelectedIndex = -1;
            }
        }

        /// <summary>
        /// Validates the selection and both dates, then queries the students of the chosen class.
        /// It numbers each row, builds the report header data, fills the report and shows a
        /// preview. Each failed check shows a message and returns before anything is printed.
        /// </summary>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            if (Cmb_Class.SelectedIndex == -1)
            {
                MessageBox.Show("クラスを選択してください。", "情報", MessageBoxButtons.OK,
                              MessageBoxIcon.Information);
                Cmb_Class.Select();
                return;
            }

            //発行日付をチェック
            string YMDcheck = msk00HakkoDate.Text.Replace("/", "").Trim();
            // A mask with no digits entered reduces to empty once the slashes and spaces are
            // removed.
            if (YMDcheck == "")
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK
                    , MessageBoxIcon.Error);
                return;
            }
            //卒業予定日をチェック
            string SotusihouDateCheck = msk01SotugyoYoteiDate.Text.Replace("/", "").Trim();
            if (SotusihouDateCheck == "")
            {
                MessageBox.Show("卒業予定日が設定されていません", "入力エラー", MessageBoxButtons.OK
                    , MessageBoxIcon.Error);
                return;
            }
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                strSql = "select *";
                strSql += " from SeitoDaicyo";
                strSql += " Where ZaigakuCD = '在学'";

                switch (ClsGlobalVar._course)
                {
                    case "":
                    case "全日制":
                        strSql += " and Gakunen = (select MaxGakunen from Kanri)";
                        // An empty value stands for the class '' that the list query produced for
                        // NULL classes, so both NULL and empty are matched. Single quotes are
                        // doubled inside the literal.
                        if (string.IsNullOrWhiteSpace(this.Cmb_Class.SelectedValue.ToString()))
                        {
                            strSql += " and (Class Is NULL Or Class = '')";
                            break;
                        }
                        strSql = strSql + " and Class = '" + this.Cmb_Class.SelectedValue.ToString().Replace("'", "''") + "'";
                        break;

                    case "通信制":
                        if (string.IsNullOrWhiteSpace(this.Cmb_Class.SelectedValue.ToString()))
                        {
                            strSql += " and (Class Is NULL Or Class = '')";
                            break;
                        }
                        strSql = strSql + " and Class = '" + this.Cmb_Class.SelectedValue.ToString().Replace("'", "''") + "'";
                        break;

                    // The value is split as "grade,class": "3,A" gives ["3","A"] and ",A" gives
                    // ["","A"]. An empty part on either side matches NULL or ''.
                    case "定時制":
                        string[] Splitclass;
                        if (Cmb_Class.SelectedValue != null)
                        {
                            Splitclass = this.Cmb_Class.SelectedValue.ToString().Split(',');
                        }
                        else
                        {
                            Splitclass = null;
                        }
                        if (Splitclass == null)
                        {
                            strSql += " and (Gakunen Is Null Or Gakunen = '') And (Class Is NULL Or Class = '')";
                            break;
                        }
                        if (string.IsNullOrWhiteSpace(Splitclass[0]))
                        {
                            strSql += " and (Gakunen Is Null Or Gakunen = '')";
                        }
                        else
                        {
                            strSql = strSql + " and Gakunen = '" + Splitclass[0].Replace("'", "''") + "'";
                        }
                        if (string.IsNullOrWhiteSpace(Splitclass[1]))
                        {
                            strSql += " and (Class Is NULL Or Class = '')";
                        }
                        else
                        {
                            strSql = strSql + " and Class = '" + Splitclass[1].Replace("'", "''") + "'";
                        }
                        break;
                }
                // Appended verbatim. The row order it produces decides which student gets which
                // issue number.
                strSql += ClsGlobalVar._sortSqlKey;

                cDbW = new PrjStudent.Lib.ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();
                wTable = cDbW.pTable.Copy();

                // An empty result stops here with a message; nothing is previewed.
                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                wTable.Columns.Add("HakkoNoCast", typeof(string));   // 発行番号
                wTable.Columns.Add("SeirekiBirthDayCast", typeof(System.DateTime));
                bool converted = false;
                int num = 0;
                // A blank or non-numeric entry makes int.Parse throw FormatException, which leaves
                // converted false and every HakkoNoCast null.
                if (txt03HakkoNo.Text != null)
                {
                    try
                    {
                        num = int.Parse(txt03HakkoNo.Text);
                        converted = true;
                    }
                    catch (System.FormatException)
                    {
                        num = 0;
                        converted = false;
                    }
                }
                // Rows are numbered by position from the start value: start 100 with three rows
                // gives "100","101","102". A birthday that fails to parse becomes
                // DateTime.MinValue, because TryParse sets its out value to default on failure.
                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    DateTime temp;
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out temp);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = temp;

                    if (converted == true)
                    {
                        // 発行番号
                        wTable.Rows[i]["HakkoNoCast"] = (num + i).ToString();
                    }
                    else
                    {
                        // 発行番号
                        wTable.Rows[i]["HakkoNoCast"] = null;
                    }
                }

                string yyHakkoYMD;
                string yySotugyoYMD;

                ClsPrintData printData = new ClsPrintData();
                // The report number selects which report instance the factory creates below.
                printData.ReportNo = 4;

                //発行日付
                yyHakkoYMD = ClsUtility.GetGengoShortNameToWago(txt01HakkoWareki.Text);
                // The era letter is turned into its era prefix and joined to the masked "yy/MM/dd"
                // text. The result is converted to a Western date and stored as yyyy/MM/dd.
                printData.HakkoYMD = ClsUtility.WarekiToSeireki(yyHakkoYMD + msk00HakkoDate.Text).ToString("yyyy/MM/dd");	//西暦発行日(大)
                printData.GengoDay = ClsUtility.GetTodayGengo();	//現元号
                //卒業予定日
                yySotugyoYMD = ClsUtility.GetGengoShortNameToWago(txt02SotugyoYoteiWareki.Text);
                printData.SotugyoYMD = ClsUtility.WarekiToSeireki(yySotugyoYMD + msk01SotugyoYoteiDate.Text).ToString("yyyy/MM/dd");
                printData.Katei = ClsGlobalVar._course;
                printData.G_name = ClsGlobalVar._schoolName;
                printData.G_daihyo = ClsGlobalVar._headmasterName;

                ClsReportFactory factory = new ClsReportFactory();
                // The factory's instance supplies the JSON definition path; the parsed Report is
                // assigned back to it before the header data is added.
                IReport reportInstance = factory.CreateReportInstance(printData.ReportNo);
                //帳票定義ファイルの読み込み
                Report reporttype = new Report(Json.Read(reportInstance.GetReportPathName()));
                reportInstance.Report = reporttype;

                reportInstance.CreateGlobalScopeAdd(printData);

                Report report = reportInstance.Report;

                //記載欄の空白表示対象項目（スペース埋めになっているもの）をNULLデータしてから印刷
                ClsPrintGlobal.PrintData_SpaceToNull(wTable);
                report.Fill(new ReportDataSource(wTable));
                //プレビューを開く場合
                ReportPages reportPages = report.GetPages();
                Printer printer = new Printer(reportPages);

                // Hides this form while the modal preview is open; StartUpZoomFit fits the page to
                // the preview window.
                this.Hide();
                FmPrintPreview fmPrintPreview = new FmPrintPreview(printer);
                //ズームアウトが初期表示されるので枠いっぱいに表示するオプション
                fmPrintPreview.StartUpZoomFit = true;
                fmPrintPreview.ShowDialog();
            }
        }

        /// <summary>
        /// Skipped when focus is moving to the return button, so the user can leave with an invalid
        /// date. An era letter that converts to "" is not checked either. Otherwise an invalid date
        /// cancels validation and keeps focus in the mask.
        /// </summary>
        private void msk00HakkoDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (ActiveControl.Name == "btnEnd")
            {
                return;
            }
            string hakkoWago;
            hakkoWago = ClsUtility.GetGengoShortNameToWago(txt01HakkoWareki.Text);
            if (hakkoWago == "")
            {
                return;
            }
            if (ClsUtility.WarekiDateChk(hakkoWago + msk00HakkoDate.Text) == false)
            {
                MessageBox.Show("発行日付の入力が誤っています", "入力エラー", MessageBoxButtons.OK
                            , MessageBoxIcon.Error);
                e.Cancel = true;
                return;
            }
        }

        /// <summary>
        /// Same rule as the issue date check, applied with the graduation era letter and mask.
        /// </summary>
        private void msk01SotugyoYoteiDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (ActiveControl.Name == "btnEnd")
            {
                return;
            }
            string sotugyoYoteiWago;
            sotugyoYoteiWago = ClsUtility.GetGengoShortNameToWago(txt02SotugyoYoteiWareki.Text);
            if (sotugyoYoteiWago == "")
            {
                return;
            }
            if (ClsUtility.WarekiDateChk(sotugyoYoteiWago + msk01SotugyoYoteiDate.Text) == false)
            {
                MessageBox.Show("卒業予定日の入力が誤っています", "入力エラー", MessageBoxButtons.OK
                            , MessageBoxIcon.Error);
                e.Cancel = true;
                return;
            }
        }

        /// <summary>
        /// Cancels leaving the class text box while it is empty, except when focus goes to the
        /// return button.
        /// </summary>
        private void txt00Class_Validating(object sender, CancelEventArgs e)
        {
            if (ActiveControl.Name == "btnEnd")
            {
                return;
            }

            if (txt00Class.Text == "")
            {
                MessageBox.Show("クラスが入力されていません", "入力エラー", MessageBoxButtons.OK
                    , MessageBoxIcon.Error);
                e.Cancel = true;
                return;
            }
        }

        /// <summary>
        /// KeyPreview lets the form see Enter before the focused control: Enter moves focus
        /// forward, and Shift+Enter moves it backward, wrapping at the ends.
        /// </summary>
        private void FormZ043MikomiPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                SelectNextControl(ActiveControl, (e.KeyData & Keys.Shift) != Keys.Shift, true, true, true);
            }
        }

        /// <summary>
        /// Puts the era letter in upper case after validation.
        /// </summary>
        private void txt01HakkoWareki_Validated(object sender, EventArgs e)
        {
            //小文字を大文字に変換して表示
            this.txt01HakkoWareki.Text = this.txt01HakkoWareki.Text.ToUpper();
        }

        private void txt02SotugyoYoteiWareki_Validated(object sender, EventArgs e)
        {
            //小文字を大文字に変換して表示
            this.txt02SotugyoYoteiWareki.Text = this.txt02SotugyoYoteiWareki.Text.ToUpper();
        }

        /// <summary>
        /// Selects the whole mask on entry so that typing replaces the old date instead of
        /// inserting into it.
        /// </summary>
        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            //MaskedTextBoxのフォーカス時に選択状態にする
            msk00HakkoDate.Focus();
            msk00HakkoDate.SelectAll();
        }

        private void msk01SotugyoYoteiDate_Enter(object sender, EventArgs e)
        {
            //MaskedTextBoxのフォーカス時に選択状態にする
            msk01SotugyoYoteiDate.Focus();
            msk01SotugyoYoteiDate.SelectAll();
        }

        /// <summary>
        /// Marks the Enter character handled so it is not passed to the focused control; focus
        /// movement is done in KeyDown.
        /// </summary>
        private void FormZ043MikomiPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            //Enterキー使用不可
            if (e.KeyChar == ((char)Keys.Return))
            {
                //Enterが押されていたら、イベントをキャンセルする
                e.Handled = true;
            }
        }

        /// <summary>
        /// Disposes the designer component container and then the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out the controls and wires their events. The date masks are "00/00/00":
        /// two digits each for era year, month and day. The era boxes take one letter and start as
        /// "H". The print button is wired to btnKensaku_Click, and label21/label22 are offset
        /// colored blocks drawn behind the two buttons. KeyPreview is enabled so the form-level
        /// Enter handlers run.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ043MikomiPrint));
            this.txt00Class = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.txt02SotugyoYoteiWareki = new PrjStudent.ctl.TextBoxEx();
            this.msk01SotugyoYoteiDate = new System.Windows.Forms.MaskedTextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.txt01HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.msk00HakkoDate = new System.Windows.Forms.MaskedTextBox();
            this.lblHakkoDate = new System.Windows.Forms.Label();
            this.txt03HakkoNo = new System.Windows.Forms.TextBox();
            this.lblHakkoNo = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblComment2 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.Cmb_Class = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // txt00Class
            // 
            this.txt00Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Class.Location = new System.Drawing.Point(219, 158);
            this.txt00Class.Name = "txt00Class";
            this.txt00Class.Size = new System.Drawing.Size(100, 22);
            this.txt00Class.TabIndex = 6;
            this.txt00Class.Visible = false;
            this.txt00Class.Validating += new System.ComponentModel.CancelEventHandler(this.txt00Class_Validating);
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Navy;
            this.label7.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label7.ForeColor = System.Drawing.Color.White;
            this.label7.Location = new System.Drawing.Point(114, 158);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(100, 23);
            this.label7.TabIndex = 5;
            this.label7.Text = "クラス";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label8.Location = new System.Drawing.Point(99, 128);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(204, 15);
            this.label8.TabIndex = 4;
            this.label8.Text = "１．クラスを入力してください。";
            // 
            // txt02SotugyoYoteiWareki
            // 
            this.txt02SotugyoYoteiWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt02SotugyoYoteiWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02SotugyoYoteiWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt02SotugyoYoteiWareki.Location = new System.Drawing.Point(219, 325);
            this.txt02SotugyoYoteiWareki.MaxLength = 1;
            this.txt02SotugyoYoteiWareki.Name = "txt02SotugyoYoteiWareki";
            this.txt02SotugyoYoteiWareki.Size = new System.Drawing.Size(18, 23);
            this.txt02SotugyoYoteiWareki.TabIndex = 14;
            this.txt02SotugyoYoteiWareki.Text = "H";
            this.txt02SotugyoYoteiWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt02SotugyoYoteiWareki.Validated += new System.EventHandler(this.txt02SotugyoYoteiWareki_Validated);
            // 
            // msk01SotugyoYoteiDate
            // 
            this.msk01SotugyoYoteiDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk01SotugyoYoteiDate.Location = new System.Drawing.Point(240, 325);
            this.msk01SotugyoYoteiDate.Mask = "00/00/00";
            this.msk01SotugyoYoteiDate.Name = "msk01SotugyoYoteiDate";
            this.msk01SotugyoYoteiDate.Size = new System.Drawing.Size(79, 22);
            this.msk01SotugyoYoteiDate.TabIndex = 15;
            this.msk01SotugyoYoteiDate.Enter += new System.EventHandler(this.msk01SotugyoYoteiDate_Enter);
            this.msk01SotugyoYoteiDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk01SotugyoYoteiDate_Validating);
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Navy;
            this.label5.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(114, 325);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(100, 23);
            this.label5.TabIndex = 13;
            this.label5.Text = "卒業予定日";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label6.Location = new System.Drawing.Point(99, 295);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(244, 15);
            this.label6.TabIndex = 12;
            this.label6.Text = "３．卒業予定日を入力してください。";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 21;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 19;
            this.btnKensaku.Text = "印　刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 20;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 22;
            // 
            // txt01HakkoWareki
            // 
            this.txt01HakkoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt01HakkoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01HakkoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt01HakkoWareki.Location = new System.Drawing.Point(219, 239);
            this.txt01HakkoWareki.MaxLength = 1;
            this.txt01HakkoWareki.Name = "txt01HakkoWareki";
            this.txt01HakkoWareki.Size = new System.Drawing.Size(18, 23);
            this.txt01HakkoWareki.TabIndex = 10;
            this.txt01HakkoWareki.Text = "H";
            this.txt01HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt01HakkoWareki.Validated += new System.EventHandler(this.txt01HakkoWareki_Validated);
            // 
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new System.Drawing.Point(240, 239);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk00HakkoDate.TabIndex = 11;
            this.msk00HakkoDate.Enter += new System.EventHandler(this.msk00HakkoDate_Enter);
            this.msk00HakkoDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk00HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = System.Drawing.Color.White;
            this.lblHakkoDate.Location = new System.Drawing.Point(114, 239);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoDate.TabIndex = 9;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt03HakkoNo
            // 
            this.txt03HakkoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt03HakkoNo.Location = new System.Drawing.Point(219, 419);
            this.txt03HakkoNo.Name = "txt03HakkoNo";
            this.txt03HakkoNo.Size = new System.Drawing.Size(132, 22);
            this.txt03HakkoNo.TabIndex = 18;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoNo.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = System.Drawing.Color.White;
            this.lblHakkoNo.Location = new System.Drawing.Point(112, 419);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoNo.TabIndex = 17;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 209);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(356, 15);
            this.lblComment4.TabIndex = 8;
            this.lblComment4.Text = "２．卒業見込証明書の発行日付を入力してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new System.Drawing.Point(97, 384);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(416, 15);
            this.lblComment2.TabIndex = 16;
            this.lblComment2.Text = "４．卒業見込証明書に印刷する発行番号を入力してください。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(319, 24);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(355, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "クラス毎に卒業見込証明書を一括印刷します";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(322, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(355, 30);
            this.label2.TabIndex = 1;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(325, 18);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(355, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 89);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 424);
            this.label4.TabIndex = 3;
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new System.Drawing.Point(220, 157);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new System.Drawing.Size(204, 23);
            this.Cmb_Class.TabIndex = 7;
            // 
            // FormZ043MikomiPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.txt00Class);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txt02SotugyoYoteiWareki);
            this.Controls.Add(this.msk01SotugyoYoteiDate);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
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
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormZ043MikomiPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "卒業見込証明書一括印刷（クラス毎）";
            this.Load += new System.EventHandler(this.FormMikomiS03Print_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ043MikomiPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ043MikomiPrint_KeyPress);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
