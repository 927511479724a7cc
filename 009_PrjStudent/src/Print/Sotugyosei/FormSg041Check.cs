/*
 * Shows one graduate's details from _printData and asks for the English name, English department
 * name and citizenship. Printing then queries the Sotugyo table in SQLite for matching rows, adds
 * computed columns, fills a report template chosen by ReportSubNo and shows a modal print preview.
 * _printData must be assigned before the form is shown, because Load and the print handler read it
 * without a null check.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;
using jp.co.systembase.json;
using PrjStudent.Lib;
using PrjStudent.Print.Sotugyo;


namespace PrjStudent.Print.Sotugyosei
{
    public partial class FormSg041Check : Form
    {
        private string _PrPgName;
        private DataRow _dr;
        /// <summary>
        /// Replaced with a new instance on every print click, so this initial instance only serves
        /// until the first query.
        /// </summary>
        private Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();
        private string strSql;
        /// <summary>
        /// Rebuilt on each print click as a copy of the query result plus the extra columns the
        /// report reads.
        /// </summary>
        private DataTable wTable = new DataTable();
        DataTable printTable = new DataTable();
        ClsUtility cUtil = new ClsUtility();

        public FormSg041Check()
        {
            InitializeComponent();
        }
        /// <summary>
        /// フォーム立ち上げ
        /// </summary>
        /// <param name="pName"></param>
        public FormSg041Check(string pName)
        {
            InitializeComponent();
            _PrPgName = pName;
        }

        public DataRow pDr
        {
            set
            {
                _dr = value;
            }
            get
            {
                return _dr;
            }
        }

        /// <summary>
        /// データを印刷するための変数
        /// </summary>
        public ClsPrintData _printData { get; set; }

        /// <summary>
        /// Birthday is converted for display only; the query later uses the raw _printData.Birthday
        /// string. The English name always starts blank, so the user must type it before printing.
        /// </summary>
        private void FormSg041Check_Load(object sender, EventArgs e)
        {
            txt00Code.Text = _printData.StudentCD;
            txt01Name.Text = _printData.Name;
            txt02Gakka.Text = _printData.G_gakka;
            txt03Gakunen.Text = _printData.Gakunen;
            txt04Birthday.Text = ClsUtility.SeirekiToWarekiKanji(_printData.Birthday);
            txtEnglishName.Text = ""; //名前は空白
            txtcitizenship.Text = _printData.G_citizenship; //未入力でも表示
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }

        private static string SqlEscape(string value)
        {
            // Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. O'Neil
            // becomes O''Neil; null is returned as null, which concatenation turns into an empty
            // string.
            return value == null ? null : value.Replace("'", "''");
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // ●はエラーチェック 20220418
            if (string.IsNullOrEmpty(this.txtEnglishName.Text))
            {
                MessageBox.Show("英字生徒氏名を入力して下さい", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                this.txtEnglishName.Focus();
                return;
            }
            // txt02Gakka is not read-only, so the department name copied from G_gakka can be
            // overwritten with the English name before this check.
            if (string.IsNullOrEmpty(this.txt02Gakka.Text))
            {
                MessageBox.Show("英字学科名を入力して下さい", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                this.txt02Gakka.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.txtcitizenship.Text))
            {
                MessageBox.Show("英字国籍名を入力して下さい", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                this.txtcitizenship.Focus();
                return;
            }
            // ●はエラーチェック 20220418

            using (var conn = new System.Data.SQLite.SQLiteConnection())
            {
                // A null shared-ledger path means the main database is queried; otherwise the
                // shared graduate ledger is used and the title bar says so.
                if(Ini.StaticDB.DBSotugyouPathName == null)
                {
                    conn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                }
                else
                {
                    //卒業台帳が共有の場合のタイトルバーへの記載方法
                    this.Text = this.Text + " 参照先【 共有卒業台帳 】";
                    conn.ConnectionString = "Data Source = " + Ini.StaticDB.DBSotugyouPathName;
                }
                // The connection stays open until the using block ends, which is after the modal
                // preview closes.
                conn.Open();

                strSql = "select *";
                strSql += " from Sotugyo";
                // An empty student code matches rows whose SeitoCode is empty or null, e.g. ""
                // gives (SeitoCode = '' Or SeitoCode Is Null), while A01 gives SeitoCode ='A01'.
                strSql += " where " + (this._printData.StudentCD == "" ? "(SeitoCode = '' Or SeitoCode Is Null)" : "SeitoCode =" + "'" + SqlEscape(this._printData.StudentCD) + "'");
                strSql += " and Name=" + "'" + SqlEscape(this._printData.Name) + "'";
                // An empty birthday matches only rows where BirthdaySeireki is null, not rows
                // holding an empty string.
                string strCast = (this._printData.Birthday == "" ? " and BirthdaySeireki Is Null" : " and BirthdaySeireki =" + "'" + SqlEscape(this._printData.Birthday) + "'");
                strSql += strCast;

                cDbW = new Lib.ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();
                // Working on a copy lets the added columns go in without touching the table held
                // by cDbW.
                wTable = cDbW.pTable.Copy();

                //実行に必要な項目
                wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                // These two columns exist only for report 51, and the loop writes them only under
                // the same condition; changing one test without the other makes the row writes
                // fail on a missing column.
                if (_printData.ReportNo == 51)
                {
                    wTable.Columns.Add("HakkoNoCast", typeof(string));
                    wTable.Columns.Add("SotugyodayCast", typeof(DateTime));
                }
                wTable.Columns.Add("Pic", typeof(int));
                wTable.Columns.Add("e_gakka", typeof(string));
                wTable.Columns.Add("EnglishName", typeof(string));

                // 生年月日(暦)
                DateTime wDt;
                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    // A birthday that does not parse is stored as DBNull rather than a default
                    // date.
                    if (DateTime.TryParse(wTable.Rows[i]["BirthdaySeireki"].ToString(), out wDt))
                    {
                        wTable.Rows[i]["SeirekiBirthDayCast"] = wDt;
                    }
                    else
                    {
                        wTable.Rows[i]["SeirekiBirthDayCast"] = DBNull.Value;
                    }

                    // 卒業証書記録用
                    if (_printData.ReportNo == 51)
                    {
                        bool blRet = false;
                        int cnt = 0;
                        // The issue number counts up from HakkoNo across rows only when PrtHakko
                        // is set and HakkoNo parses, e.g. HakkoNo 100 over three rows gives 100,
                        // 101, 102; otherwise the column is left null.
                        if (_printData.PrtHakko)
                        {
                            if (_printData.HakkoNo != null)
                            {
                                try
                                {
                                    cnt = int.Parse(_printData.HakkoNo);
                                    blRet = true;
                                }
                                catch (FormatException)
                                {
                                    cnt = 0;
                                    blRet = false;
                                }
                            }
                        }

                        if (blRet)
                        {
                            wTable.Rows[i]["HakkoNoCast"] = (cnt + i).ToString();
                        }
                        else
                        {
                            wTable.Rows[i]["HakkoNoCast"] = null;
                        }

                        // 卒業年月日
                        DateTime wDt2;
                        // The TryParse result is ignored, so an unparsable graduation date is
                        // stored as DateTime.MinValue, not DBNull.
                        DateTime.TryParse(wTable.Rows[i]["SotugyoYMDSeireki"].ToString(), out wDt2);
                        wTable.Rows[i]["SotugyodayCast"] = wDt2;
                    }
                    wTable.Rows[i]["Pic"] = i;
                    // Every row gets the same typed English name and department name.
                    wTable.Rows[i]["EnglishName"] = this.txtEnglishName.Text; //追加
                    wTable.Rows[i]["e_gakka"] = this.txt02Gakka.Text; //追加（英字学科名）
                }

                // Written back before CreateGlobalScopeAdd so the report's global scope sees the
                // edited citizenship.
                _printData.G_citizenship = this.txtcitizenship.Text;
                ClsReportFactory cRf = new ClsReportFactory();
                IReport iRep = cRf.CreateReportInstance(_printData.ReportNo);
                long _subNo = _printData.ReportSubNo;
                // Sub-number 1 selects the English template; 2 and every other value select the
                // same other template.
                switch (_subNo)
                {
                    case 1:
                        iRep._reportPathName = @"report\卒業証明書（英語）.rrpt";         //英文（informal_english）

                        break;
                    case 2:
                        iRep._reportPathName = @"report\卒業証明書.rrpt";         //通知受取人用                        

                        break;
                    default:
                        iRep._reportPathName = @"report\卒業証明書.rrpt";         //通知受取用
                        break;

                }


                // The template path must be set on iRep before this line, since GetReportPathName
                // supplies the JSON file that is read.
                Report report = new Report(Json.Read(iRep.GetReportPathName()));
                iRep.Report = report;

                // Runs after iRep.Report is assigned and before Fill, so the report's global
                // values are in place when data is filled.
                iRep.CreateGlobalScopeAdd(_printData);


                report = iRep.Report;

                ClsPrintGlobal.PrintData_SpaceToNull(wTable);
                report.Fill(new ReportDataSource(wTable));

                ReportPages pages = report.GetPages();
                Printer pRend = new Printer(pages);

                // The form is hidden rather than closed while the preview dialog is open.
                this.Hide();
                FmPrintPreview prevFrm = new FmPrintPreview(pRend);
                prevFrm.StartUpZoomFit = true;

                prevFrm.ShowDialog();

            }
        }

        private void btnKensaku_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Enter on the print button moves focus to the next control, and Shift+Enter to
                // the previous one, wrapping around.
                bool bTab = (e.KeyData & Keys.Shift) == Keys.Shift ? false : true;
                this.SelectNextControl(this.ActiveControl, bTab, true, true, true);
            }
        }
    }
}
