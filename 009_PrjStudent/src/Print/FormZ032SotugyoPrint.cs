/*
 * Bulk-prints a certificate for the enrolled students in SeitoDaicyo, with one report detail row
 * per student, and shows the result in a print preview. On load the form fills an issue date and a
 * graduation date; each date is a one-letter era box paired with a "00/00/00" masked box. The
 * graduation date is built from the school year and the month/day pair configured for the course
 * type. The print button checks that both dates are filled, queries the students, and adds derived
 * columns for issue number, birthday and graduation date. It then passes that table, together with
 * a ClsPrintData header built from the form and global settings, to the report engine. Validating
 * handlers reject bad dates unless focus is moving to the back button.
 */
using System.Windows.Forms;

namespace PrjStudent.Print
{
    public class FormZ032SotugyoPrint : Form
    {
        /// <summary>
        /// 全日制・通信制、対象者抽出方法
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private string strSql;

        /// <summary>
        /// 卒業予定日
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private PrjStudent.ctl.TextBoxEx txt01SotugyoYoteiWareki;

        /// <summary>
        /// 卒業予定日
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private System.Windows.Forms.MaskedTextBox msk01SotugyoYoteiDate;

        /// <summary>
        /// 卒業予定日
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private Label label5;

        /// <summary>
        /// 卒業予定日
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private Label label6;

        /// <summary>
        /// 校長名を印刷する
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応（チェックボックス追加）</para> 
        /// </history>
        private System.Windows.Forms.CheckBox chk02Koucyo;

        /// <summary>
        /// 発行番号を印刷する
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応（チェックボックス追加）</para> 
        /// </history>
        private System.Windows.Forms.CheckBox chk00HakkoNo;

        /// <summary>
        /// 発行年月を印刷する
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応（チェックボックス追加）</para> 
        /// </history>
        private System.Windows.Forms.CheckBox chk01Hakko;
        private Label label3;
        private Button btnEnd;
        private Button btnKensaku;
        private Label label21;
        private Label label22;

        /// <summary>
        /// 発行日付
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private PrjStudent.ctl.TextBoxEx txt00HakkoWareki;

        /// <summary>
        /// 発行日付
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private System.Windows.Forms.MaskedTextBox msk00HakkoDate;

        /// <summary>
        /// 発行日付
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private Label lblHakkoDate;

        /// <summary>
        /// 発行番号
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private System.Windows.Forms.TextBox txt03HakkoNo;

        /// <summary>
        /// 発行番号
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private Label lblHakkoNo;
        private Label lblComment4;
        private Label lblComment2;
        private Label lblTitle;
        private Label label2;
        private Label label1;
        private Label label4;
        /// <summary>
        /// Hidden on load for full-time or empty course and shown for part-time or correspondence;
        /// for any other course value, Load returns early and the group keeps its designer default
        /// of visible.
        /// </summary>
        private System.Windows.Forms.GroupBox gb_SotugyouKubun;
        /// <summary>
        /// The checked radio button is read only once, during Load, to choose the Kouki or Zenki
        /// month/day; changing it afterwards does not recompute the graduation date box.
        /// </summary>
        private System.Windows.Forms.RadioButton rd_Kouki;
        private System.Windows.Forms.RadioButton rd_Zenki;

        /// <summary>
        /// 帳票データクラス
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        public ClsPrintData _printData { get; set; }

        /// <summary>
        /// 卒業予定データ取得用
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();

        /// <summary>
        /// 帳票データコンバート用
        /// </summary>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        System.Data.DataTable wTable = new System.Data.DataTable();

        private System.ComponentModel.IContainer components = null;

        public FormZ032SotugyoPrint()
        {
            InitializeComponent();
        }
        /// <summary>
        /// The two Validating handlers skip their checks while this button is the active control,
        /// so the user can leave even with an invalid date still in a box.
        /// </summary>
        private void btnEnd_Click(object sender, System.EventArgs e)
        {
            this.Dispose();
        }

        /// <summary>
        /// 画面のロードイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private void FormSotugyoS02Print_Load(System.Object sender, System.EventArgs e)
        {
            // チェックボックス初期化
            this.chk00HakkoNo.Checked = true;
            this.chk01Hakko.Checked = true;
            this.chk02Koucyo.Checked = true;

            // 画面表示用　発行日付（校長）
            this.msk00HakkoDate.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiSlash("");
            this.txt00HakkoWareki.Text = PrjStudent.Lib.ClsUtility.GetTodayGengoShortName("");

            // 画面表示用　卒業予定日
            // 卒業式前日の日付履歴の設定
            int wYear; string strGakusyuNen;
            // Dates from April onward belong to a school year that ends next calendar year. For
            // example, in November 2024 wYear is 2025, and in February 2025 wYear is also 2025.
            if (System.DateTime.Now.Month >= 4) {
                // 3月以前 （今年度の年）
                // 3月以降 （来年度の年）
                wYear = System.DateTime.Now.AddYears(1).Year;
            } else {
                wYear = System.DateTime.Now.Year;
            }

            // 通常の在学
            strGakusyuNen = wYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");
            this.msk01SotugyoYoteiDate.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiSlash(strGakusyuNen);
            this.txt01SotugyoYoteiWareki.Text = PrjStudent.Lib.ClsUtility.GetTodayGengoShortName(strGakusyuNen);

            // 卒業区分処理
            switch (ClsGlobalVar._course) {
                // An empty course value is handled the same as full-time, both here and in the
                // print query.
                case "":
                case "全日制":
                    //全日制     

                    // 区分は非表示
                    this.gb_SotugyouKubun.Visible = false;

                    strGakusyuNen = wYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");
                    this.msk01SotugyoYoteiDate.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiSlash(strGakusyuNen);
                    this.txt01SotugyoYoteiWareki.Text = PrjStudent.Lib.ClsUtility.GetTodayGengoShortName(strGakusyuNen);

                    break;
                case "定時制":
                case "通信制":
                    // 卒業区分表示設定
                    PrjStudent.Print.Sotugyo.ClsPrintGlobal.SotugyouKubun_Set(this.rd_Zenki, this.rd_Kouki, true);

                    // 卒業式区分群
                    this.gb_SotugyouKubun.Visible = true;

                    if (this.rd_Zenki.Checked) {
                        strGakusyuNen = wYear + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");
                        this.msk01SotugyoYoteiDate.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiSlash(strGakusyuNen);
                        this.txt01SotugyoYoteiWareki.Text = PrjStudent.Lib.ClsUtility.GetTodayGengoShortName(strGakusyuNen);
                    } else {

                        strGakusyuNen = wYear + "/" + ClsGlobalVar._sotuMonth_Kouki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Kouki.ToString("00");
                        this.msk01SotugyoYoteiDate.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiSlash(strGakusyuNen);
                        this.txt01SotugyoYoteiWareki.Text = PrjStudent.Lib.ClsUtility.GetTodayGengoShortName(strGakusyuNen);
                    }
                    break;
                // Leaves the Zenki date set above in place and skips the visibility change for the
                // group box.
                default:
                    // 施設のコース区分がおかしい場合戻す
                    return;
            }
        }

        /// <summary>
        /// 検索処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private void btnKensaku_Click(System.Object sender, System.EventArgs e)
        {
            ////////////
            ///// 入力チェック

            // 発行日付チェック
            // 最初に入力のチェックを行います
            string wHakkoAD = this.msk00HakkoDate.Text.Replace("/", "").Trim();
            // With the default mask format the literals stay in Text, so an empty box reads as "
            // /  /". Stripping the slashes and trimming turns that into "". A partly filled box
            // still passes this check.
            if (wHakkoAD == "") {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            string wSotugyouday = this.msk01SotugyoYoteiDate.Text.Replace("/", "").Trim();
            if (wSotugyouday == "") {
                MessageBox.Show("卒業予定日が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // DBオープン
            using (System.Data.SQLite.SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection()) {
                conn.ConnectionString = "Data Source = " + PrjStudent.Ini.StaticDB.DBPathName;
                conn.Open();

                // 処理のSQL文取得
                strSql = "select *";
                strSql += " from SeitoDaicyo";
                // Only enrolled students are selected; every course also gets the sort fragment
                // appended at the end.
                strSql += " Where ZaigakuCD = '在学'";
                switch (ClsGlobalVar._course) {
                    case "":
                    case "全日制":
                        // 全日制用（３．詳細設計書
                        strSql += " and Gakunen = (select MaxGakunen from Kanri)";
                        break;
                    case "通信制":
                        break;
                    case "定時制":
                        break;
                }

                // Appended without a separator, so the global sort fragment must begin with its
                // own leading space.
                strSql += ClsGlobalVar._sortSqlKey;

                // データベースアクセスクラス
                cDbW = new PrjStudent.Lib.ClsDbSql2(strSql);
                cDbW.pConn = conn;

                // SELECT系のSQL文(スキーマ取得用）
                cDbW.read();
                // The copy is detached from the query object's table, so the columns added below
                // change only wTable.
                wTable = cDbW.pTable.Copy();

                // Returning here still closes the connection through the using block, and no
                // report is built.
                if (wTable.Rows.Count == 0) {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                //帳票データの作成
                ClsPrintData printData = new ClsPrintData();

                // 帳票フォーム番号
                printData.ReportNo = 3;

                // 校長名の西暦変換
                string strGengo = PrjStudent.Lib.ClsUtility.GetGengoShortNameToWago(this.txt00HakkoWareki.Text);
                // The era name derived from the letter box is prefixed to the masked text,
                // converted to a western date and stored as "yyyy/MM/dd".
                printData.HakkoYMD = PrjStudent.Lib.ClsUtility.WarekiToSeireki(strGengo + this.msk00HakkoDate.Text).ToString("yyyy/MM/dd");

                // 発行番号・発行日付・校長の印刷有無
                printData.PrtHakko = this.chk00HakkoNo.Checked;
                printData.PrtHakkoYMD = this.chk01Hakko.Checked;
                printData.Prtkoucyo = this.chk02Koucyo.Checked;

                // 元号・１日
                printData.GengoDay = PrjStudent.Lib.ClsUtility.GetTodayGengo();

                // 卒業予定日時
                string strSotugyouYMD = PrjStudent.Lib.ClsUtility.GetGengoShortNameToWago(this.txt01SotugyoYoteiWareki.Text);
                // Built the same way as the issue date; every detail row later gets this same
                // value in SotugyodayCast.
                printData.SotugyoYMD = PrjStudent.Lib.ClsUtility.WarekiToSeireki(strSotugyouYMD + this.msk01SotugyoYoteiDate.Text).ToString("yyyy/MM/dd");

                printData.Katei = ClsGlobalVar._course;

                // 学校名
                printData.G_name = ClsGlobalVar._schoolName;
                printData.G_daihyo = ClsGlobalVar._headmasterName;

                // 発行番号用カラム作成
                wTable.Columns.Add("HakkoNoCast", typeof(string));

                wTable.Columns.Add("SeirekiBirthDayCast", typeof(System.DateTime));
                wTable.Columns.Add("SotugyodayCast", typeof(System.DateTime));

                // 発行番号の設定確認
                bool _hakko = false;
                int _hakkoNo = 0;
                // A number is assigned only when the checkbox is ticked and the text parses as an
                // int. Empty or non-numeric text leaves _hakko false, so every row gets a null
                // issue number.
                if (this.chk00HakkoNo.Checked == true) {
                    // チェック環境時かつNull以外
                    if (this.txt03HakkoNo.Text != null) {
                        // 数字に変換できるの？
                        _hakko = int.TryParse(this.txt03HakkoNo.Text, out _hakkoNo);

                        // できないなら数字じゃない ０で一旦補填
                        if (_hakko == false) {
                            _hakkoNo = 0;
                        }
                    }
                }

                // Rows keep the query's sort order, and the issue numbers follow that order.
                for (int i = 0; i <= wTable.Rows.Count - 1; ++i) {
                    // 生年月日を日付変換
                    System.DateTime _birthDay = default(System.DateTime);
                    // If the stored birthday does not parse, TryParse leaves DateTime.MinValue,
                    // and that value is written.
                    System.DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out _birthDay);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = _birthDay;

                    // 発行番号の設定
                    if (_hakko == true) {
                        // Numbers run consecutively from the entered value. For example, "100"
                        // with three rows gives "100", "101" and "102". In the default unchecked
                        // context, a start near int.MaxValue wraps to negative numbers.
                        wTable.Rows[i]["HakkoNoCast"] = (_hakkoNo + i).ToString();
                    } else {
                        wTable.Rows[i]["HakkoNoCast"] = null;
                    }

                    // 卒業予定日の設定
                    _birthDay = default(System.DateTime);
                    // Re-parses the same "yyyy/MM/dd" header string on each pass; a parse failure
                    // would store DateTime.MinValue.
                    System.DateTime.TryParse(printData.SotugyoYMD.ToString(), out _birthDay);
                    wTable.Rows[i]["SotugyodayCast"] = _birthDay;
                }


                jp.co.systembase.report.Report report;

                // 帳票サーバ作成
                ClsReportFactory objFactory = new ClsReportFactory();

                // 帳票サービスインスタンス作成
                IReport iReport = objFactory.CreateReportInstance(printData.ReportNo);

                // 帳票オブジェクト作成
                report = new jp.co.systembase.report.Report(jp.co.systembase.json.Json.Read(iReport.GetReportPathName()));
                iReport.Report = report;

                // 帳票グローバルスコープ追加
                iReport.CreateGlobalScopeAdd(printData);

                // 帳票出力
                report = iReport.Report;

                // PrintDataのNull、Spaceを空白に変換
                Sotugyo.ClsPrintGlobal.PrintData_SpaceToNull(this.wTable);

                // データバインド
                report.Fill(new jp.co.systembase.report.data.ReportDataSource(this.wTable));

                // ページオブジェクト作成
                jp.co.systembase.report.ReportPages pages = report.GetPages();

                // 帳票プリンタ出力用オブジェクト作成
                jp.co.systembase.report.renderer.gdi.Printer printer = new jp.co.systembase.report.renderer.gdi.Printer(pages);
                // The form is hidden before the modal preview, and this method does not show it
                // again.
                this.Hide();

                // 印刷プレビュー画面起動
                jp.co.systembase.report.renderer.gdi.FmPrintPreview pp = new jp.co.systembase.report.renderer.gdi.FmPrintPreview(printer);
                pp.StartUpZoomFit = true;

                // ShowDialog blocks until the preview closes; the database connection stays open
                // until then because this call is inside the using block.
                pp.ShowDialog();
            }
        }

        /// <summary>
        /// 入力チェック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private void msk00HakkoDate_Validating(System.Object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Skips validation when focus is moving to the back button, so the form can be closed
            // with a bad date.
            if (this.ActiveControl.Name == this.btnEnd.Name)
                return;

            string strGengo = PrjStudent.Lib.ClsUtility.GetGengoShortNameToWago(this.txt00HakkoWareki.Text);
            // When the era lookup returns an empty string, the date is accepted without the
            // calendar check.
            if (strGengo == "")
                return;
            if (!PrjStudent.Lib.ClsUtility.WarekiDateChk(strGengo + this.msk00HakkoDate.Text)) {
                MessageBox.Show("発行日付の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                // Cancelling keeps focus in the box until the date passes the check.
                e.Cancel = true;
            }
        }

        /// <summary>
        /// 入力チェック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <history>
        /// <para>2019/01/12 東京都準拠対応</para> 
        /// </history>
        private void msk01SotugyoYoteiDate_Validating(System.Object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this.ActiveControl.Name == this.btnEnd.Name)
                return;

            string strGengo = PrjStudent.Lib.ClsUtility.GetGengoShortNameToWago(this.txt01SotugyoYoteiWareki.Text);
            if (strGengo == "")
                return;
            if (!PrjStudent.Lib.ClsUtility.WarekiDateChk(strGengo + this.msk01SotugyoYoteiDate.Text)) {
                MessageBox.Show("卒業予定日の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        private void FormZ032SotugyoPrint_KeyDown(object sender, KeyEventArgs e)
        {
            //メッセージはキャンセルしない
            if (e.KeyCode == Keys.Return) {
                // KeyPreview is set, so the form sees Enter first: Enter moves focus forward, and
                // Shift+Enter moves it backward, wrapping around and including nested controls.
                this.SelectNextControl(this.ActiveControl, !((e.KeyData & Keys.Shift) == Keys.Shift), true, true, true);
            }
        }

        private void txt00HakkoWareki_Validated(object sender, System.EventArgs e)
        {
            // Upper-cases the text again after validation, which also covers text that was set in
            // code rather than typed.
            this.txt00HakkoWareki.Text = this.txt00HakkoWareki.Text.ToUpper();
        }

        private void txt01SotugyoYoteiWareki_Validated(object sender, System.EventArgs e)
        {
            this.txt01SotugyoYoteiWareki.Text = this.txt01SotugyoYoteiWareki.Text.ToUpper();
        }

        private void msk00HakkoDate_Enter(object sender, System.EventArgs e)
        {
            // Selects the whole masked text on entry, so typing overwrites the complete date
            // instead of inserting into it.
            this.msk00HakkoDate.Focus();
            this.msk00HakkoDate.SelectAll();
        }

        private void msk01SotugyoYoteiDate_Enter(object sender, System.EventArgs e)
        {
            this.msk01SotugyoYoteiDate.Focus();
            this.msk01SotugyoYoteiDate.SelectAll();
        }

        //■エンターキーによるフォーカス移動を"のみ"抑止する
        //※他のキーが必要なら都度「|| e.KeyChar == ""」を追記
        private void FormZ032SotugyoPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r') {
                // Marks the carriage return as handled, so the focused control does not also
                // process Enter after KeyDown has moved focus.
                e.Handled = true;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both era boxes allow one upper-case character and start as "H" until Load overwrites
        /// them. Both date boxes use the "00/00/00" mask. Tab order runs issue date, graduation
        /// date, issue number, then the checkboxes and buttons.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ032SotugyoPrint));
            this.txt01SotugyoYoteiWareki = new PrjStudent.ctl.TextBoxEx();
            this.msk01SotugyoYoteiDate = new System.Windows.Forms.MaskedTextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.chk02Koucyo = new System.Windows.Forms.CheckBox();
            this.chk00HakkoNo = new System.Windows.Forms.CheckBox();
            this.chk01Hakko = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.txt00HakkoWareki = new PrjStudent.ctl.TextBoxEx();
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
            this.gb_SotugyouKubun = new System.Windows.Forms.GroupBox();
            this.rd_Kouki = new System.Windows.Forms.RadioButton();
            this.rd_Zenki = new System.Windows.Forms.RadioButton();
            this.gb_SotugyouKubun.SuspendLayout();
            this.SuspendLayout();
            // 
            // txt01SotugyoYoteiWareki
            // 
            this.txt01SotugyoYoteiWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt01SotugyoYoteiWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01SotugyoYoteiWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt01SotugyoYoteiWareki.Location = new System.Drawing.Point(219, 236);
            this.txt01SotugyoYoteiWareki.MaxLength = 1;
            this.txt01SotugyoYoteiWareki.Name = "txt01SotugyoYoteiWareki";
            this.txt01SotugyoYoteiWareki.Size = new System.Drawing.Size(18, 23);
            this.txt01SotugyoYoteiWareki.TabIndex = 5;
            this.txt01SotugyoYoteiWareki.Text = "H";
            this.txt01SotugyoYoteiWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt01SotugyoYoteiWareki.Validated += new System.EventHandler(this.txt01SotugyoYoteiWareki_Validated);
            // 
            // msk01SotugyoYoteiDate
            // 
            this.msk01SotugyoYoteiDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk01SotugyoYoteiDate.Location = new System.Drawing.Point(243, 236);
            this.msk01SotugyoYoteiDate.Mask = "00/00/00";
            this.msk01SotugyoYoteiDate.Name = "msk01SotugyoYoteiDate";
            this.msk01SotugyoYoteiDate.Size = new System.Drawing.Size(79, 22);
            this.msk01SotugyoYoteiDate.TabIndex = 6;
            this.msk01SotugyoYoteiDate.Enter += new System.EventHandler(this.msk01SotugyoYoteiDate_Enter);
            this.msk01SotugyoYoteiDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk01SotugyoYoteiDate_Validating);
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Navy;
            this.label5.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(114, 236);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(100, 23);
            this.label5.TabIndex = 4;
            this.label5.Text = "卒業予定日";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label6.Location = new System.Drawing.Point(99, 206);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(244, 15);
            this.label6.TabIndex = 236;
            this.label6.Text = "２．卒業予定日を入力してください。";
            // 
            // chk02Koucyo
            // 
            this.chk02Koucyo.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk02Koucyo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk02Koucyo.Location = new System.Drawing.Point(684, 236);
            this.chk02Koucyo.Name = "chk02Koucyo";
            this.chk02Koucyo.Size = new System.Drawing.Size(191, 24);
            this.chk02Koucyo.TabIndex = 12;
            this.chk02Koucyo.Text = "校長名を印刷する";
            this.chk02Koucyo.UseVisualStyleBackColor = false;
            // 
            // chk00HakkoNo
            // 
            this.chk00HakkoNo.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk00HakkoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk00HakkoNo.Location = new System.Drawing.Point(684, 159);
            this.chk00HakkoNo.Name = "chk00HakkoNo";
            this.chk00HakkoNo.Size = new System.Drawing.Size(191, 24);
            this.chk00HakkoNo.TabIndex = 10;
            this.chk00HakkoNo.Text = "発行番号を印刷する";
            this.chk00HakkoNo.UseVisualStyleBackColor = false;
            // 
            // chk01Hakko
            // 
            this.chk01Hakko.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk01Hakko.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk01Hakko.Location = new System.Drawing.Point(684, 197);
            this.chk01Hakko.Name = "chk01Hakko";
            this.chk01Hakko.Size = new System.Drawing.Size(191, 24);
            this.chk01Hakko.TabIndex = 11;
            this.chk01Hakko.Text = "発行年月を印刷する";
            this.chk01Hakko.UseVisualStyleBackColor = false;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.MistyRose;
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label3.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label3.Location = new System.Drawing.Point(652, 120);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(250, 20);
            this.label3.TabIndex = 9;
            this.label3.Text = "※チェックを外すと印刷されません。";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 439);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 14;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 439);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 13;
            this.btnKensaku.Text = "印　刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 436);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 227;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 436);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 228;
            // 
            // txt00HakkoWareki
            // 
            this.txt00HakkoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt00HakkoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00HakkoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt00HakkoWareki.Location = new System.Drawing.Point(219, 150);
            this.txt00HakkoWareki.MaxLength = 1;
            this.txt00HakkoWareki.Name = "txt00HakkoWareki";
            this.txt00HakkoWareki.Size = new System.Drawing.Size(18, 23);
            this.txt00HakkoWareki.TabIndex = 2;
            this.txt00HakkoWareki.Text = "H";
            this.txt00HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt00HakkoWareki.Validated += new System.EventHandler(this.txt00HakkoWareki_Validated);
            // 
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new System.Drawing.Point(243, 150);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk00HakkoDate.TabIndex = 3;
            this.msk00HakkoDate.Enter += new System.EventHandler(this.msk00HakkoDate_Enter);
            this.msk00HakkoDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk00HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = System.Drawing.Color.White;
            this.lblHakkoDate.Location = new System.Drawing.Point(114, 150);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoDate.TabIndex = 1;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt03HakkoNo
            // 
            this.txt03HakkoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt03HakkoNo.Location = new System.Drawing.Point(219, 330);
            this.txt03HakkoNo.Name = "txt03HakkoNo";
            this.txt03HakkoNo.Size = new System.Drawing.Size(132, 22);
            this.txt03HakkoNo.TabIndex = 8;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoNo.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = System.Drawing.Color.White;
            this.lblHakkoNo.Location = new System.Drawing.Point(112, 330);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoNo.TabIndex = 7;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 120);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(324, 15);
            this.lblComment4.TabIndex = 226;
            this.lblComment4.Text = "１．卒業証明書の発行日付を入力してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new System.Drawing.Point(97, 295);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(384, 15);
            this.lblComment2.TabIndex = 225;
            this.lblComment2.Text = "３．卒業証明書に印刷する発行番号を入力してください。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(335, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(323, 30);
            this.lblTitle.TabIndex = 221;
            this.lblTitle.Text = "全員分の卒業証明書を一括印刷します";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(338, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(323, 30);
            this.label2.TabIndex = 223;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(341, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(323, 30);
            this.label1.TabIndex = 222;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 88);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 319);
            this.label4.TabIndex = 230;
            // 
            // gb_SotugyouKubun
            // 
            this.gb_SotugyouKubun.BackColor = System.Drawing.Color.LightGreen;
            this.gb_SotugyouKubun.Controls.Add(this.rd_Kouki);
            this.gb_SotugyouKubun.Controls.Add(this.rd_Zenki);
            this.gb_SotugyouKubun.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.gb_SotugyouKubun.Location = new System.Drawing.Point(377, 221);
            this.gb_SotugyouKubun.Name = "gb_SotugyouKubun";
            this.gb_SotugyouKubun.Size = new System.Drawing.Size(241, 51);
            this.gb_SotugyouKubun.TabIndex = 237;
            this.gb_SotugyouKubun.TabStop = false;
            this.gb_SotugyouKubun.Text = "卒業区分";
            // 
            // rd_Kouki
            // 
            this.rd_Kouki.AutoSize = true;
            this.rd_Kouki.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rd_Kouki.Location = new System.Drawing.Point(137, 19);
            this.rd_Kouki.Name = "rd_Kouki";
            this.rd_Kouki.Size = new System.Drawing.Size(69, 20);
            this.rd_Kouki.TabIndex = 1;
            this.rd_Kouki.TabStop = true;
            this.rd_Kouki.Text = "後　期";
            this.rd_Kouki.UseVisualStyleBackColor = true;
            // 
            // rd_Zenki
            // 
            this.rd_Zenki.AutoSize = true;
            this.rd_Zenki.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rd_Zenki.Location = new System.Drawing.Point(34, 19);
            this.rd_Zenki.Name = "rd_Zenki";
            this.rd_Zenki.Size = new System.Drawing.Size(69, 20);
            this.rd_Zenki.TabIndex = 0;
            this.rd_Zenki.TabStop = true;
            this.rd_Zenki.Text = "前　期";
            this.rd_Zenki.UseVisualStyleBackColor = true;
            // 
            // FormZ032SotugyoPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 492);
            this.Controls.Add(this.gb_SotugyouKubun);
            this.Controls.Add(this.txt01SotugyoYoteiWareki);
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
            this.Controls.Add(this.txt00HakkoWareki);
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
            this.Name = "FormZ032SotugyoPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "卒業証明書一括印刷（卒業証明書（全員分））";
            this.Load += new System.EventHandler(this.FormSotugyoS02Print_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ032SotugyoPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ032SotugyoPrint_KeyPress);
            this.gb_SotugyouKubun.ResumeLayout(false);
            this.gb_SotugyouKubun.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
