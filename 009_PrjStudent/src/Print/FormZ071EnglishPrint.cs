/*
 * Collects search conditions and print options for an English-language student certificate, then
 * queries the SQLite student table joined to the department table. On load it fills the issue date
 * from today and the expected graduation date from the configured graduation month and day,
 * choosing first or second term for some courses. The search button checks the two dates and
 * builds the WHERE clause through Setuzokusi, which shares the strSql field and the chek flag with
 * the click handler. It runs the query through ClsDbSql2 on an open connection and fills a
 * ClsPrintData. A single hit goes straight to a check form, and any other count goes to a
 * selection form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.Lib;
using PrjStudent.Print.Sotugyo;
using PrjStudent.Ini;
using System.Data.SQLite;

namespace PrjStudent.Print
{
    public class FormZ071EnglishPrint : Form
    {
        /// <summary>
        /// Replaced by a new instance on every search, so this first instance is only a placeholder
        /// until the first query.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Holds a copy of the last query result, which is passed to the selection form when the
        /// result is not exactly one row.
        /// </summary>
        private DataTable wTable = new DataTable();
        /// <summary>
        /// Built up across btnKensaku_Click and Setuzokusi, so only one search may build it at a
        /// time.
        /// </summary>
        private string strSql;
        /// <summary>
        /// Working copies of the class range bounds that HaniSiteiChk reorders in place.
        /// </summary>
        private string FrKoumoku;
        private string ToKoumoku;
        private ctl.TextBoxEx txt07SotugyoYoteiWareki;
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
        private ctl.TextBoxEx txt06HakkoWareki;
        private MaskedTextBox msk00HakkoDate;
        private Label lblHakkoDate;
        private TextBox txt08HakkoNo;
        private Label lblHakkoNo;
        private Label label9;
        private TextBox txt03Class_To;
        private TextBox txt02Class_Fr;
        private Label lblClass;
        private TextBox txt05Gakka;
        private Label lblGakka;
        private TextBox txt04Name;
        private Label lblName;
        private TextBox txt01Kana;
        private Label lblKana;
        private TextBox txt00Code;
        private Label lbl01Code;
        private Label lblComment4;
        private Label lblComment2;
        private Label lblComment1;
        private Label lblTitle;
        private Label label2;
        private Label label1;
        private Label label4;
        private RadioButton rd_Kouki;
        private RadioButton rd_Zenki;
        private GroupBox gb_SotugyouKubun;
        /// <summary>
        /// Stays 0 until the first condition is added, so Setuzokusi emits " where " once and " and
        /// " after that; it is reset at the start of each search.
        /// </summary>
        private int chek = 0;
        private IContainer components = null;

        public FormZ071EnglishPrint()
        {
            InitializeComponent();
        }

        private void FormZ071EnglishPrint_Load(object sender, EventArgs e)
        {
            //初期値セット
            chk00HakkoNo.Checked = true;
            // All three print options start checked, which also makes the issue date required by
            // the search button's first check.
            chk01Hakko.Checked = true;
            chk02Koucyo.Checked = true;

            //和暦を今日の日付から取得する
            msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
            txt06HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");

            //和暦を今年度の卒業予定日から取得する
            int year = (DateTime.Now.Month < 4) ? DateTime.Now.Year : DateTime.Now.AddYears(1).Year;

            //年度と卒業日(前期・後期)より、卒業予定日及び和暦に変換したものをそれぞれセットする
            string wYMD = year.ToString() + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");

            // Set before the switch so that a course value matching no case still gets the
            // first-term date.
            msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(wYMD);
            txt07SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(wYMD);

            // Full-time or empty course hides the term choice and keeps the first-term date. The
            // two other named courses show the group box and pick the date from whichever radio
            // button is checked.
            switch (ClsGlobalVar._course)
            {
                case "全日制":
                case "":
                    gb_SotugyouKubun.Visible = false;
                    //年度と卒業日(前期・後期)より、卒業予定日及び和暦に変換したものをそれぞれセットする
                    wYMD = year.ToString() + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");
                    msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(wYMD);
                    txt07SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(wYMD);
                    break;
                case "定時制":
                case "通信制":
                    // Sets the radio state before it is read just below; the date is computed only
                    // here from that state.
                    ClsPrintGlobal.SotugyouKubun_Set(rd_Zenki, rd_Kouki, true);
                    gb_SotugyouKubun.Visible = true;
                    if (rd_Zenki.Checked)
                    {
                        //年度と卒業日(前期・後期)より、卒業予定日及び和暦に変換したものをそれぞれセットする
                        wYMD = year.ToString() + "/" + ClsGlobalVar._sotuMonth_Zenki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Zenki.ToString("00");
                        msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(wYMD);
                        txt07SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(wYMD);
                    }
                    else
                    {
                        //年度と卒業日(前期・後期)より、卒業予定日及び和暦に変換したものをそれぞれセットする
                        wYMD = year.ToString() + "/" + ClsGlobalVar._sotuMonth_Kouki.ToString("00") + "/" + ClsGlobalVar._sotuDay_Kouki.ToString("00");
                        msk01SotugyoYoteiDate.Text = ClsUtility.SeirekiToWarekiSlash(wYMD);
                        txt07SotugyoYoteiWareki.Text = ClsUtility.GetTodayGengoShortName(wYMD);
                    }
                    break;
                default:
                    break;
            }

        }

        //終了ボタン
        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposes the form directly, which also closes it.
            this.Dispose();
        }

        //検索ボタン
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            //発行日付
            string Target_Date = this.msk00HakkoDate.Text.Replace("/", "").Trim();
            // Removing the mask separators and trimming turns an untouched mask into an empty
            // string. The issue date is required only while its print box is checked.
            if (Target_Date == "" && this.chk01Hakko.Checked == true)
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            //卒業予定日
            Target_Date = this.msk01SotugyoYoteiDate.Text.Replace("/", "").Trim();
            // The expected graduation date is always required, because it is converted and passed
            // on for every search.
            if (Target_Date == "")
            {
                MessageBox.Show("卒業予定日が設定されていません", "入力エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // ShowDialog blocks inside this block, so the connection stays open until the next
            // form closes.
            using (var oConn = new SQLiteConnection())
            {
                //ConnectionStringプロパティを初期化
                oConn.ConnectionString = "Data Source = " + StaticDB.DBPathName;

                //DBへ接続
                oConn.Open();

                //データ取得
                chek = 0;
                // The Japanese aliases are the column names read back from the first row further
                // down. LEFT JOIN keeps students whose department has no Gakka row, and their
                // English department name comes back null.
                strSql = "select SeitoCode as 生徒コード,SeitoDaicyo.Gakka as 学科,Gakunen as 学年,Class as クラス";
                strSql = strSql + ",SyssekiNo as 出席番号,SeitoDaicyo.Name as 名前,SeirekiBirthDay as 誕生日,e_Gakka as 英字学科";
                strSql = strSql + " from SeitoDaicyo";
                strSql = strSql + " Left join  Gakka";
                strSql = strSql + " on SeitoDaicyo.Gakka = Gakka.Name ";

                //生徒コード
                if (txt00Code.Text != "")
                {
                    // Each optional condition calls Setuzokusi first so the right joining keyword
                    // comes before it.
                    Setuzokusi();
                    strSql = strSql + "SeitoCode = '" + EscapeSql(txt00Code.Text.Trim()) + "'";
                }
                //ふりがな
                if (txt01Kana.Text != "")
                {
                    Setuzokusi();
                    // Prefix match. EscapeSql only doubles quotes, so % and _ typed by the user
                    // still act as LIKE wildcards.
                    strSql = strSql + "NameKana LIKE '" + EscapeSql(txt01Kana.Text.Trim()) + "%'";
                }
                //氏名
                if (txt04Name.Text != "")
                {
                    Setuzokusi();
                    strSql = strSql + "SeitoDaicyo.Name LIKE '" + EscapeSql(txt04Name.Text.Trim()) + "%'";
                }
                //学科
                if (txt05Gakka.Text != "")
                {
                    Setuzokusi();
                    strSql = strSql + "Gakka LIKE '" + EscapeSql(txt05Gakka.Text.Trim()) + "%'";
                }
                //クラス指定
                if (txt02Class_Fr.Text != "" || txt03Class_To.Text != "")
                {
                    Setuzokusi();
                    // The range is normalised through the shared fields and written back to the
                    // boxes, so the user sees the bounds that were actually used.
                    this.FrKoumoku = this.txt02Class_Fr.Text;
                    this.ToKoumoku = this.txt03Class_To.Text;
                    HaniSiteiChk();
                    this.txt02Class_Fr.Text = this.FrKoumoku;
                    this.txt03Class_To.Text = this.ToKoumoku;

                    // BETWEEN compares the class values as text.
                    strSql = strSql + "Class between '" + EscapeSql(txt02Class_Fr.Text.Trim())
                        + "' and '" + EscapeSql(txt03Class_To.Text.Trim()) + "'";
                }
                //在学中
                Setuzokusi();
                // Added unconditionally, so the statement always has a WHERE clause even when no
                // box is filled in.
                strSql = strSql + " ZaigakuCD = '在学'";
                switch (ClsGlobalVar._course)
                {
                    case "全日制":
                    case "":
                        // For full-time or empty course, only students in the grade stored as
                        // MaxGakunen in Kanri are included.
                        strSql = strSql + " and Gakunen = (select MaxGakunen from Kanri)";
                        break;
                    default:
                        break;
                }

                //ソートする
                strSql += ClsGlobalVar._sortSqlKey;

                //SQL実行
                cDbW = new ClsDbSql2(strSql);

                // The query runs on the connection opened above, and read fills pTable, which is
                // copied next.
                cDbW.pConn = oConn;

                cDbW.read();

                //SQLの結果を保存
                wTable = cDbW.pTable.Copy();

                //生徒選択画面以外で使用するパラメータをセットする
                ClsPrintData printData = new ClsPrintData();
                // Everything below is the data that the next screens need besides the student row.
                printData.ReportNo = 7;
                printData.HakkoNo = this.txt08HakkoNo.Text;
                string gengo = ClsUtility.GetGengoShortNameToWago(this.txt06HakkoWareki.Text);
                // The one-letter prefix is mapped by GetGengoShortNameToWago and prefixed to the
                // masked text, then converted and formatted as yyyy/MM/dd.
                printData.HakkoYMD = ClsUtility.WarekiToSeireki(gengo + this.msk00HakkoDate.Text).ToString("yyyy/MM/dd");
                printData.PrtHakko = this.chk00HakkoNo.Checked;
                printData.PrtHakkoYMD = this.chk01Hakko.Checked;
                printData.Prtkoucyo = this.chk02Koucyo.Checked;
                printData.GengoDay = ClsUtility.GetTodayGengo();
                gengo = ClsUtility.GetGengoShortNameToWago(this.txt07SotugyoYoteiWareki.Text);
                printData.SotugyoYMD = ClsUtility.WarekiToSeireki(gengo + this.msk01SotugyoYoteiDate.Text).ToString("yyyy/MM/dd");
                printData.Katei = ClsGlobalVar._course;
                printData.G_name = ClsGlobalVar._schoolName;
                printData.G_daihyo = ClsGlobalVar._headmasterName;
                printData.G_schoolname = ClsGlobalVar._e_schoolName;
                printData.G_address = ClsGlobalVar._e_address;
                printData.G_Tel = ClsGlobalVar._tel;
                printData.G_headmasterName = ClsGlobalVar._e_headmasterName;
                printData.G_Postno = ClsGlobalVar._postNo;
                printData.G_citizenship = "Japanese";
                // A course value matching no case leaves G_course unset.
                switch (ClsGlobalVar._course)
                {
                    case "":
                        printData.G_course = "";
                        break;
                    case "全日制":
                        printData.G_course = "Full-Time";
                        break;
                    case "通信制":
                        printData.G_course = "Correspondence";
                        break;
                    case "定時制":
                        printData.G_course = "Part‐Time";
                        break;
                    default:
                        break;
                }

                //対象データが 1件だけなら生徒選択画面へ行かず生徒確認画面へ行く
                if (wTable.Rows.Count == 1)
                {
                    // This form is hidden before the modal form opens, and this handler does not
                    // show it again afterwards.
                    this.Hide();
                    var frmC = new FormZ071StCheck("Sotugyo");
                    // These lookups rely on the aliases in the SELECT; renaming an alias there
                    // breaks them.
                    printData.StudentCD = wTable.Rows[0]["生徒コード"].ToString();
                    printData.Gakunen = wTable.Rows[0]["学年"].ToString();
                    printData.Gakka = wTable.Rows[0]["学科"].ToString();
                    printData.Birthday = wTable.Rows[0]["誕生日"].ToString();
                    printData.Name = wTable.Rows[0]["名前"].ToString();
                    printData.G_gakka = wTable.Rows[0]["英字学科"].ToString();
                    frmC._printData = printData;
                    frmC.ShowDialog();
                }
                else
                {
                    // Zero rows also take this branch, so the selection form receives an empty
                    // table.
                    this.Hide();
                    var frm = new FormZ001StSelect("Sotugyo");
                    frm.pTable = wTable;
                    frm._printData = printData;
                    frm.ShowDialog();
                }

            }
        }

        private static string EscapeSql(string value)
        {
            // Doubling each single quote keeps the value inside its quoted SQL literal.
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Depends on chek being reset before the first condition of a query; otherwise the first
        /// condition would start with " and ".
        /// </summary>
        private void Setuzokusi()
        {
            if (chek == 0)
            {
                strSql = strSql + " where ";
                chek = 1;
            }
            else
            {
                strSql = strSql + " and ";
            }
        }

        /// <summary>
        /// Fills an empty bound from the other one and puts reversed bounds in order. ("", "3")
        /// gives 3 to 3, ("5", "") gives 5 to 5, ("5", "2") is swapped to 2 to 5, and equal bounds
        /// stay as they are.
        /// </summary>
        private void HaniSiteiChk()
        {
            int intKekka = FrKoumoku.CompareTo(ToKoumoku);
            if (intKekka == -1)
            {
                if (FrKoumoku.Trim() == "")
                {
                    FrKoumoku = ToKoumoku;
                }
            }
            else if (intKekka == 1)
            {
                if (ToKoumoku.Trim() == "")
                {
                    ToKoumoku = FrKoumoku;
                }
                else
                {
                    string swapKoumoku = ToKoumoku;
                    ToKoumoku = FrKoumoku;
                    FrKoumoku = swapKoumoku;
                }
            }
        }

        //msk00HakkoDate、バリデートチェック
        private void msk00HakkoDate_Validating(object sender, CancelEventArgs e)
        {
            // Validation is skipped when focus moves to the back button, so the user can leave
            // with an invalid date.
            if (this.ActiveControl.Name == "btnEnd")
            { }
            else
            {
                string gengo = ClsUtility.GetGengoShortNameToWago(this.txt06HakkoWareki.Text);
                //未入力は抜ける
                if (gengo == "")
                {
                    return;
                }

                if (!ClsUtility.WarekiDateChk(gengo + this.msk00HakkoDate.Text))
                {
                    MessageBox.Show("発行日付の入力が誤っています", "入力エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // Cancelling keeps focus in the box until the date is valid.
                    e.Cancel = true;
                }
            }
        }

        //msk01SotugyoYoteiDate、バリデートチェック
        private void msk01SotugyoYoteiDate_Validating(object sender, CancelEventArgs e)
        {
            // Same rule as the issue date: leaving for the back button skips the check.
            if (this.ActiveControl.Name == "btnEnd")
            { }
            else
            {
                string gengo = ClsUtility.GetGengoShortNameToWago(this.txt07SotugyoYoteiWareki.Text);
                //未入力は抜ける
                if (gengo == "")
                {
                    return;
                }

                // The prefix letter and the masked text are joined into one string and checked
                // together.
                if (!ClsUtility.WarekiDateChk(gengo + this.msk01SotugyoYoteiDate.Text))
                {
                    MessageBox.Show("卒業予定日の入力が誤っています", "入力エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    e.Cancel = true;
                }
            }
        }

        private void FormZ071EnglishPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // Enter moves focus to the next control and Shift+Enter to the previous one; this
                // works because KeyPreview lets the form see keys first.
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }
        }

        private void txt06HakkoWareki_Validated(object sender, EventArgs e)
        {
            // Upper-cases the prefix letter after validation, matching the box's upper-case
            // CharacterCasing.
            this.txt06HakkoWareki.Text = this.txt06HakkoWareki.Text.ToUpper();
        }

        private void txt07SotugyoYoteiWareki_Validated(object sender, EventArgs e)
        {
            this.txt07SotugyoYoteiWareki.Text = this.txt07SotugyoYoteiWareki.Text.ToUpper();
        }

        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            // Selecting all text on entry lets typing replace the whole date.
            msk00HakkoDate.Focus();
            msk00HakkoDate.SelectAll();
        }

        private void msk01SotugyoYoteiDate_Enter(object sender, EventArgs e)
        {
            msk01SotugyoYoteiDate.Focus();
            msk01SotugyoYoteiDate.SelectAll();
        }

        private void FormZ071EnglishPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
                e.Handled = true; //ビープ音がならないようにする
        }

        protected override void Dispose(bool disposing)
        {
            // Only the container is disposed here; the base call disposes the form and its child
            // controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and places the controls, sets KeyPreview, and wires the load, key, button,
        /// date-box Enter and Validating handlers.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormZ071EnglishPrint));
            this.txt07SotugyoYoteiWareki = new ctl.TextBoxEx();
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
            this.txt06HakkoWareki = new ctl.TextBoxEx();
            this.msk00HakkoDate = new MaskedTextBox();
            this.lblHakkoDate = new Label();
            this.txt08HakkoNo = new TextBox();
            this.lblHakkoNo = new Label();
            this.label9 = new Label();
            this.txt03Class_To = new TextBox();
            this.txt02Class_Fr = new TextBox();
            this.lblClass = new Label();
            this.txt05Gakka = new TextBox();
            this.lblGakka = new Label();
            this.txt04Name = new TextBox();
            this.lblName = new Label();
            this.txt01Kana = new TextBox();
            this.lblKana = new Label();
            this.txt00Code = new TextBox();
            this.lbl01Code = new Label();
            this.lblComment4 = new Label();
            this.lblComment2 = new Label();
            this.lblComment1 = new Label();
            this.lblTitle = new Label();
            this.label2 = new Label();
            this.label1 = new Label();
            this.label4 = new Label();
            this.rd_Kouki = new RadioButton();
            this.rd_Zenki = new RadioButton();
            this.gb_SotugyouKubun = new GroupBox();
            this.gb_SotugyouKubun.SuspendLayout();
            this.SuspendLayout();
            // 
            // txt07SotugyoYoteiWareki
            // 
            this.txt07SotugyoYoteiWareki.CharacterCasing = CharacterCasing.Upper;
            this.txt07SotugyoYoteiWareki.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt07SotugyoYoteiWareki.ImeMode = ImeMode.Disable;
            this.txt07SotugyoYoteiWareki.Location = new Point(221, 366);
            this.txt07SotugyoYoteiWareki.MaxLength = 1;
            this.txt07SotugyoYoteiWareki.Name = "txt07SotugyoYoteiWareki";
            this.txt07SotugyoYoteiWareki.Size = new Size(18, 23);
            this.txt07SotugyoYoteiWareki.TabIndex = 218;
            this.txt07SotugyoYoteiWareki.Text = "H";
            this.txt07SotugyoYoteiWareki.TextAlign = HorizontalAlignment.Right;
            // 
            // msk01SotugyoYoteiDate
            // 
            this.msk01SotugyoYoteiDate.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.msk01SotugyoYoteiDate.Location = new Point(243, 366);
            this.msk01SotugyoYoteiDate.Mask = "00/00/00";
            this.msk01SotugyoYoteiDate.Name = "msk01SotugyoYoteiDate";
            this.msk01SotugyoYoteiDate.Size = new Size(79, 22);
            this.msk01SotugyoYoteiDate.TabIndex = 219;
            this.msk01SotugyoYoteiDate.Enter += new EventHandler(this.msk01SotugyoYoteiDate_Enter);
            this.msk01SotugyoYoteiDate.Validating += new CancelEventHandler(this.msk01SotugyoYoteiDate_Validating);
            // 
            // label5
            // 
            this.label5.BackColor = Color.Navy;
            this.label5.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = Color.White;
            this.label5.Location = new Point(114, 366);
            this.label5.Name = "label5";
            this.label5.Size = new Size(100, 23);
            this.label5.TabIndex = 217;
            this.label5.Text = "卒業予定日";
            this.label5.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label6.ImageAlign = ContentAlignment.MiddleLeft;
            this.label6.Location = new Point(99, 336);
            this.label6.Name = "label6";
            this.label6.Size = new Size(244, 15);
            this.label6.TabIndex = 237;
            this.label6.Text = "３．卒業予定日を入力してください。";
            // 
            // chk02Koucyo
            // 
            this.chk02Koucyo.BackColor = Color.LightGoldenrodYellow;
            this.chk02Koucyo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk02Koucyo.Location = new Point(684, 366);
            this.chk02Koucyo.Name = "chk02Koucyo";
            this.chk02Koucyo.Size = new Size(191, 24);
            this.chk02Koucyo.TabIndex = 225;
            this.chk02Koucyo.Text = "校長名を印刷する";
            this.chk02Koucyo.UseVisualStyleBackColor = false;
            // 
            // chk00HakkoNo
            // 
            this.chk00HakkoNo.BackColor = Color.LightGoldenrodYellow;
            this.chk00HakkoNo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk00HakkoNo.Location = new Point(684, 289);
            this.chk00HakkoNo.Name = "chk00HakkoNo";
            this.chk00HakkoNo.Size = new Size(191, 24);
            this.chk00HakkoNo.TabIndex = 223;
            this.chk00HakkoNo.Text = "発行番号を印刷する";
            this.chk00HakkoNo.UseVisualStyleBackColor = false;
            // 
            // chk01Hakko
            // 
            this.chk01Hakko.BackColor = Color.LightGoldenrodYellow;
            this.chk01Hakko.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.chk01Hakko.Location = new Point(684, 327);
            this.chk01Hakko.Name = "chk01Hakko";
            this.chk01Hakko.Size = new Size(191, 24);
            this.chk01Hakko.TabIndex = 224;
            this.chk01Hakko.Text = "発行年月を印刷する";
            this.chk01Hakko.UseVisualStyleBackColor = false;
            // 
            // label3
            // 
            this.label3.BackColor = Color.MistyRose;
            this.label3.BorderStyle = BorderStyle.FixedSingle;
            this.label3.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label3.ImageAlign = ContentAlignment.MiddleLeft;
            this.label3.Location = new Point(652, 250);
            this.label3.Name = "label3";
            this.label3.Size = new Size(250, 20);
            this.label3.TabIndex = 222;
            this.label3.Text = "※チェックを外すと印刷されません。";
            this.label3.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new Size(150, 35);
            this.btnEnd.TabIndex = 227;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new Size(150, 35);
            this.btnKensaku.TabIndex = 226;
            this.btnKensaku.Text = "検　索";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = Color.CornflowerBlue;
            this.label21.Location = new Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new Size(150, 35);
            this.label21.TabIndex = 234;
            // 
            // label22
            // 
            this.label22.BackColor = Color.Salmon;
            this.label22.Location = new Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new Size(150, 35);
            this.label22.TabIndex = 235;
            // 
            // txt06HakkoWareki
            // 
            this.txt06HakkoWareki.CharacterCasing = CharacterCasing.Upper;
            this.txt06HakkoWareki.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt06HakkoWareki.ImeMode = ImeMode.Disable;
            this.txt06HakkoWareki.Location = new Point(221, 280);
            this.txt06HakkoWareki.MaxLength = 1;
            this.txt06HakkoWareki.Name = "txt06HakkoWareki";
            this.txt06HakkoWareki.Size = new Size(18, 23);
            this.txt06HakkoWareki.TabIndex = 215;
            this.txt06HakkoWareki.Text = "H";
            this.txt06HakkoWareki.TextAlign = HorizontalAlignment.Right;
            // 
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new Point(243, 280);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new Size(79, 22);
            this.msk00HakkoDate.TabIndex = 216;
            this.msk00HakkoDate.Enter += new EventHandler(this.msk00HakkoDate_Enter);
            this.msk00HakkoDate.Validating += new CancelEventHandler(this.msk00HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = Color.Navy;
            this.lblHakkoDate.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = Color.White;
            this.lblHakkoDate.Location = new Point(114, 280);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new Size(100, 23);
            this.lblHakkoDate.TabIndex = 214;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt08HakkoNo
            // 
            this.txt08HakkoNo.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt08HakkoNo.Location = new Point(219, 460);
            this.txt08HakkoNo.Name = "txt08HakkoNo";
            this.txt08HakkoNo.Size = new Size(132, 22);
            this.txt08HakkoNo.TabIndex = 221;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = Color.Navy;
            this.lblHakkoNo.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = Color.White;
            this.lblHakkoNo.Location = new Point(112, 460);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new Size(100, 23);
            this.lblHakkoNo.TabIndex = 220;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label9
            // 
            this.label9.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label9.Location = new Point(803, 151);
            this.label9.Name = "label9";
            this.label9.Size = new Size(25, 22);
            this.label9.TabIndex = 208;
            this.label9.Text = "～";
            this.label9.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt03Class_To
            // 
            this.txt03Class_To.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt03Class_To.Location = new Point(835, 151);
            this.txt03Class_To.Name = "txt03Class_To";
            this.txt03Class_To.Size = new Size(40, 22);
            this.txt03Class_To.TabIndex = 209;
            // 
            // txt02Class_Fr
            // 
            this.txt02Class_Fr.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt02Class_Fr.Location = new Point(756, 151);
            this.txt02Class_Fr.Name = "txt02Class_Fr";
            this.txt02Class_Fr.Size = new Size(40, 22);
            this.txt02Class_Fr.TabIndex = 207;
            // 
            // lblClass
            // 
            this.lblClass.BackColor = Color.Navy;
            this.lblClass.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = Color.White;
            this.lblClass.Location = new Point(649, 151);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new Size(100, 23);
            this.lblClass.TabIndex = 206;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt05Gakka
            // 
            this.txt05Gakka.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt05Gakka.Location = new Point(488, 190);
            this.txt05Gakka.Name = "txt05Gakka";
            this.txt05Gakka.Size = new Size(132, 22);
            this.txt05Gakka.TabIndex = 213;
            // 
            // lblGakka
            // 
            this.lblGakka.BackColor = Color.Navy;
            this.lblGakka.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblGakka.ForeColor = Color.White;
            this.lblGakka.Location = new Point(381, 190);
            this.lblGakka.Name = "lblGakka";
            this.lblGakka.Size = new Size(100, 23);
            this.lblGakka.TabIndex = 212;
            this.lblGakka.Text = "学　　科";
            this.lblGakka.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt04Name
            // 
            this.txt04Name.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt04Name.Location = new Point(221, 190);
            this.txt04Name.Name = "txt04Name";
            this.txt04Name.Size = new Size(132, 22);
            this.txt04Name.TabIndex = 211;
            // 
            // lblName
            // 
            this.lblName.BackColor = Color.Navy;
            this.lblName.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblName.ForeColor = Color.White;
            this.lblName.Location = new Point(114, 190);
            this.lblName.Name = "lblName";
            this.lblName.Size = new Size(100, 23);
            this.lblName.TabIndex = 210;
            this.lblName.Text = "生徒氏名";
            this.lblName.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt01Kana
            // 
            this.txt01Kana.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt01Kana.ImeMode = ImeMode.On;
            this.txt01Kana.Location = new Point(488, 151);
            this.txt01Kana.Name = "txt01Kana";
            this.txt01Kana.Size = new Size(132, 22);
            this.txt01Kana.TabIndex = 205;
            // 
            // lblKana
            // 
            this.lblKana.BackColor = Color.Navy;
            this.lblKana.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lblKana.ForeColor = Color.White;
            this.lblKana.Location = new Point(381, 151);
            this.lblKana.Name = "lblKana";
            this.lblKana.Size = new Size(100, 23);
            this.lblKana.TabIndex = 204;
            this.lblKana.Text = "ふりがな";
            this.lblKana.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txt00Code
            // 
            this.txt00Code.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txt00Code.ImeMode = ImeMode.Disable;
            this.txt00Code.Location = new Point(221, 151);
            this.txt00Code.Name = "txt00Code";
            this.txt00Code.Size = new Size(132, 22);
            this.txt00Code.TabIndex = 203;
            // 
            // lbl01Code
            // 
            this.lbl01Code.BackColor = Color.Navy;
            this.lbl01Code.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.lbl01Code.ForeColor = Color.White;
            this.lbl01Code.Location = new Point(114, 151);
            this.lbl01Code.Name = "lbl01Code";
            this.lbl01Code.Size = new Size(100, 23);
            this.lbl01Code.TabIndex = 202;
            this.lbl01Code.Text = "生徒コード";
            this.lbl01Code.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new Point(99, 250);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new Size(324, 15);
            this.lblComment4.TabIndex = 233;
            this.lblComment4.Text = "２．卒業証明書の発行日付を入力してください。";
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new Point(97, 425);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new Size(384, 15);
            this.lblComment2.TabIndex = 232;
            this.lblComment2.Text = "４．卒業証明書に印刷する発行番号を入力してください。";
            // 
            // lblComment1
            // 
            this.lblComment1.AutoSize = true;
            this.lblComment1.Font = new Font("ＭＳ Ｐゴシック", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblComment1.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment1.Location = new Point(99, 86);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new Size(497, 45);
            this.lblComment1.TabIndex = 231;
            this.lblComment1.Text = "１．下記の検索条件を入力してください。\r\n※生徒コードを入力する場合は、他の条件を入力する必要はありません。\r\n　 全てのデータを見る場合は、そのまま 【検索】 ボタンを押して下さい。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = Color.Navy;
            this.lblTitle.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = Color.White;
            this.lblTitle.Location = new Point(387, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(220, 30);
            this.lblTitle.TabIndex = 228;
            this.lblTitle.Text = "条件入力";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = Color.White;
            this.label2.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = Color.White;
            this.label2.Location = new Point(390, 20);
            this.label2.Name = "label2";
            this.label2.Size = new Size(220, 30);
            this.label2.TabIndex = 230;
            this.label2.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = Color.DodgerBlue;
            this.label1.Font = new Font("ＭＳ Ｐゴシック", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = Color.White;
            this.label1.Location = new Point(393, 17);
            this.label1.Name = "label1";
            this.label1.Size = new Size(220, 30);
            this.label1.TabIndex = 229;
            this.label1.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = BorderStyle.Fixed3D;
            this.label4.Location = new Point(54, 65);
            this.label4.Name = "label4";
            this.label4.Size = new Size(887, 477);
            this.label4.TabIndex = 236;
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
            this.rd_Kouki.Text = "後　期";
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
            this.rd_Zenki.Text = "前　期";
            this.rd_Zenki.UseVisualStyleBackColor = true;
            // 
            // gb_SotugyouKubun
            // 
            this.gb_SotugyouKubun.BackColor = Color.LightGreen;
            this.gb_SotugyouKubun.Controls.Add(this.rd_Kouki);
            this.gb_SotugyouKubun.Controls.Add(this.rd_Zenki);
            this.gb_SotugyouKubun.Font = new Font("MS UI Gothic", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.gb_SotugyouKubun.Location = new Point(369, 339);
            this.gb_SotugyouKubun.Name = "gb_SotugyouKubun";
            this.gb_SotugyouKubun.Size = new Size(241, 51);
            this.gb_SotugyouKubun.TabIndex = 238;
            this.gb_SotugyouKubun.TabStop = false;
            this.gb_SotugyouKubun.Text = "卒業区分";
            // 
            // FormZ071EnglishPrint
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(994, 613);
            this.Controls.Add(this.gb_SotugyouKubun);
            this.Controls.Add(this.txt07SotugyoYoteiWareki);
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
            this.Controls.Add(this.txt06HakkoWareki);
            this.Controls.Add(this.msk00HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.txt08HakkoNo);
            this.Controls.Add(this.lblHakkoNo);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.txt03Class_To);
            this.Controls.Add(this.txt02Class_Fr);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.txt05Gakka);
            this.Controls.Add(this.lblGakka);
            this.Controls.Add(this.txt04Name);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.txt01Kana);
            this.Controls.Add(this.lblKana);
            this.Controls.Add(this.txt00Code);
            this.Controls.Add(this.lbl01Code);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblComment2);
            this.Controls.Add(this.lblComment1);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormZ071EnglishPrint";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力画面（卒業証明書英字（個人別））";
            this.KeyPreview = true;
            this.Load += new EventHandler(this.FormZ071EnglishPrint_Load);
            this.KeyDown += new KeyEventHandler(this.FormZ071EnglishPrint_KeyDown);
            this.KeyPress += new KeyPressEventHandler(this.FormZ071EnglishPrint_KeyPress);
            this.gb_SotugyouKubun.ResumeLayout(false);
            this.gb_SotugyouKubun.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
