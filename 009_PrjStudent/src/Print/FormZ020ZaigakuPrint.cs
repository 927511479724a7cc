/*
 * Collects search conditions and issue settings for a certificate, builds a SELECT over
 * SeitoDaicyo from the filled fields, and passes the result and a ClsPrintData to a follow-up
 * dialog. btnKensaku_Click drives the flow: it requires an issue date, opens an SQLite connection,
 * and appends conditions through Setuzokusi, which uses chek to choose " where " or " and ". It
 * normalizes from/to ranges through HaniSiteiChk, using FrKoumoku and ToKoumoku as shared in/out
 * fields, then reads with ClsDbSql2. One matching row opens FormZ000StCheck with that student
 * filled in, and any other count opens FormZ001StSelect with the whole table.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PrjStudent.Ini;
using PrjStudent.ctl;

namespace PrjStudent.Print
{
    public partial class FormZ020ZaigakuPrint : Form
    {
        /// <summary>
        /// SQL text rebuilt from scratch on each search and extended by btnKensaku_Click and
        /// Setuzokusi.
        /// </summary>
        private string strSql;
        /// <summary>
        /// FrKoumoku and ToKoumoku carry one range into HaniSiteiChk and its result back out; the
        /// caller loads both, calls, then copies both back.
        /// </summary>
        private string FrKoumoku;
        private string ToKoumoku;
        private CheckBox chk00Hakko;
        private Label label3;
        private Button btnEnd;
        private Button btnKensaku;
        private Label label21;
        private Label label22;
        private TextBoxEx txt10HakkoWareki;
        private MaskedTextBox msk01HakkoDate;
        private Label lblHakkoDate;
        private TextBox txt08HakkoNo;
        private Label lblHakkoNo;
        private Label label9;
        private Label lblKara1;
        private TextBox txt07Class_To;
        private TextBox txt03Gakunen_To;
        private TextBox txt06Class_Fr;
        private Label lblClass;
        private TextBox txt05Gakka;
        private Label lblGakka;
        private TextBox txt04Name;
        private Label lblName;
        private TextBox txt02Gakunen_Fr;
        private Label lblGakunen;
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
        private Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();
        private DataTable wTable = new DataTable();
        /// <summary>
        /// Stays 0 until the first condition is appended; Setuzokusi then sets it to 1. Each search
        /// resets it so the first clause again gets " where ".
        /// </summary>
        private int chek = 0;
        private Label label4;
        private CheckBox chk00GakunenTsu;

        public FormZ020ZaigakuPrint()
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
        /// Sets defaults on open: issue printing on, today's date in masked era form, and today's
        /// era letter. The extra grade checkbox shows only when the global course matches the
        /// literal here.
        /// </summary>
        private void FormZaigakuPrint_Load(object sender, EventArgs e)
        {
            this.chk00Hakko.Checked = true;
            this.msk01HakkoDate.Text = Lib.ClsUtility.SeirekiToWarekiSlash("");
            this.txt10HakkoWareki.Text = Lib.ClsUtility.GetTodayGengoShortName("");
            if (ClsGlobalVar._course == "通信制")
            {
                this.chk00GakunenTsu.Visible = true;
            }
            else
            {
                this.chk00GakunenTsu.Visible = false;
            }
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // Stripping slashes and trimming makes an untouched mask count as empty, so the search
            // stops with an error.
            if (this.msk01HakkoDate.Text.Replace("/", "").Trim() == "")
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            else
            {
                using (System.Data.SQLite.SQLiteConnection sqLiteConnection = new System.Data.SQLite.SQLiteConnection())
                {
                    sqLiteConnection.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                    sqLiteConnection.Open();
                    this.chek = 0;
                    // The Japanese column aliases are the keys read back from wTable when one row
                    // is found, so renaming an alias breaks those lookups.
                    this.strSql = "select SeitoCode as 生徒コード,Gakka as 学科,Gakunen as 学年,Class as クラス";
                    this.strSql += ",SyssekiNo as 出席番号,Name as 名前,SeirekiBirthDay as 誕生日";
                    this.strSql += " from SeitoDaicyo";
                    // Each non-empty field adds one condition. The code must match exactly, while
                    // kana, name and department use prefix LIKE with a trailing %.
                    if (this.txt00Code.Text != "")
                    {
                        this.Setuzokusi();
                        this.strSql = this.strSql + "SeitoCode = '" + EscapeSql(this.txt00Code.Text.Trim()) + "'";
                    }
                    if (this.txt01Kana.Text != "")
                    {
                        this.Setuzokusi();
                        this.strSql = this.strSql + "NameKana LIKE '" + EscapeSql(this.txt01Kana.Text.Trim()) + "%'";
                    }
                    if (this.txt04Name.Text != "")
                    {
                        this.Setuzokusi();
                        this.strSql = this.strSql + "Name LIKE '" + EscapeSql(this.txt04Name.Text.Trim()) + "%'";
                    }
                    if (this.txt05Gakka.Text != "")
                    {
                        this.Setuzokusi();
                        this.strSql = this.strSql + "Gakka LIKE '" + EscapeSql(this.txt05Gakka.Text.Trim()) + "%'";
                    }
                    // Either bound alone starts a range. HaniSiteiChk fills a blank bound or swaps
                    // reversed ones, and the result is written back into the boxes so the user
                    // sees the range that was searched.
                    if (this.txt02Gakunen_Fr.Text != "" || this.txt03Gakunen_To.Text != "")
                    {
                        this.Setuzokusi();
                        this.FrKoumoku = this.txt02Gakunen_Fr.Text;
                        this.ToKoumoku = this.txt03Gakunen_To.Text;
                        this.HaniSiteiChk();
                        this.txt02Gakunen_Fr.Text = this.FrKoumoku;
                        this.txt03Gakunen_To.Text = this.ToKoumoku;
                        this.strSql = this.strSql + "Gakunen between '" + EscapeSql(this.txt02Gakunen_Fr.Text.Trim()) + "' and '" + EscapeSql(this.txt03Gakunen_To.Text.Trim()) + "'";
                    }
                    if (this.txt06Class_Fr.Text != "" || this.txt07Class_To.Text != "")
                    {
                        this.Setuzokusi();
                        this.FrKoumoku = this.txt06Class_Fr.Text;
                        this.ToKoumoku = this.txt07Class_To.Text;
                        this.HaniSiteiChk();
                        this.txt06Class_Fr.Text = this.FrKoumoku;
                        this.txt07Class_To.Text = this.ToKoumoku;
                        this.strSql = this.strSql + "Class between '" + EscapeSql(this.txt06Class_Fr.Text.Trim()) + "' and '" + EscapeSql(this.txt07Class_To.Text.Trim()) + "'";
                    }

                    // The sort suffix must come after every condition, so it is appended last.
                    this.strSql += ClsGlobalVar._sortSqlKey;

                    // The connection must be set before read(); the table is copied with
                    // DataTable.Copy so wTable keeps the rows apart from cDbW.
                    this.cDbW =new Lib.ClsDbSql2(strSql);
                    this.cDbW.pConn = sqLiteConnection;
                        this.cDbW.read();
                        this.wTable = this.cDbW.pTable.Copy();
                        ClsPrintData _printData = new ClsPrintData();
                        _printData.ReportNo = 2L;
                        _printData.HakkoNo = this.txt08HakkoNo.Text;
                        // The era letter is turned into its era name and prefixed to the masked
                        // date, converted to a Gregorian date, then formatted as yyyy/MM/dd.
                        string GengoName = Lib.ClsUtility.GetGengoShortNameToWago(this.txt10HakkoWareki.Text);
                        _printData.HakkoYMD = Lib.ClsUtility.WarekiToSeireki(GengoName + this.msk01HakkoDate.Text).ToString("yyyy/MM/dd");
                        _printData.PrtHakko = this.chk00Hakko.Checked;
                        // PrnGakunenTsu is assigned only for the matching course; for others this
                        // code leaves it unset.
                        if (ClsGlobalVar._course == "通信制")
                        {
                            _printData.PrnGakunenTsu = this.chk00GakunenTsu.Checked;
                        }
                        _printData.GengoDay = Lib.ClsUtility.GetTodayGengo();
                        _printData.Katei = ClsGlobalVar._course;
                        _printData.G_name = ClsGlobalVar._schoolName;
                        _printData.G_jyuusyo = ClsGlobalVar._address;
                        _printData.G_daihyo = ClsGlobalVar._headmasterName;
                        // Zero rows also take the else branch, so the selection form opens with an
                        // empty table. Both branches hide this form and block in ShowDialog, and
                        // nothing here shows it again.
                        if (this.wTable.Rows.Count == 1)
                        {
                            this.Hide();
                            FormZ000StCheck formZ000StCheck = new FormZ000StCheck("Zaigaku");
                            _printData.StudentCD = this.wTable.Rows[0]["生徒コード"].ToString();
                            _printData.Gakunen = this.wTable.Rows[0]["学年"].ToString();
                            _printData.Gakka = this.wTable.Rows[0]["学科"].ToString();
                            _printData.Birthday = this.wTable.Rows[0]["誕生日"].ToString();
                            _printData.Name = this.wTable.Rows[0]["名前"].ToString();
                            formZ000StCheck._printData = _printData;
                            formZ000StCheck.ShowDialog();
                        }
                        else
                        {
                            this.Hide();
                            FormZ001StSelect formZ001StSelect = new FormZ001StSelect("Zaigaku");
                            formZ001StSelect.pTable = this.wTable;
                            formZ001StSelect._printData = _printData;
                            formZ001StSelect.ShowDialog();
                        }
                }
            }
        }

        /// <summary>
        /// Doubles single quotes so the value stays inside a quoted SQL literal; for example O'Neil
        /// becomes O''Neil. Null is returned unchanged.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }

        /// <summary>
        /// Appends " where " before the first condition and " and " before each later one, so it
        /// must be called before each condition text.
        /// </summary>
        private void Setuzokusi()
        {
            if (this.chek == 0)
            {
                this.strSql += " where ";
                this.chek = 1;
                return;
            }

            this.strSql += " and ";
        }

        /// <summary>
        /// Fills a blank bound from the other and swaps reversed bounds, comparing as strings.
        /// Example: From "3", To "" compares as 1, To is blank, so To becomes "3". From "", To "2"
        /// compares as -1, so From becomes "2". From "3", To "1" swaps to 1..3. Equal bounds are
        /// left as they are.
        /// </summary>
        private void HaniSiteiChk()
        {
            int num = this.FrKoumoku.CompareTo(this.ToKoumoku);
            if (num == -1)
            {
                if (this.FrKoumoku.Trim() == "")
                {
                    this.FrKoumoku = this.ToKoumoku;
                }
            }
            else if (num == 1)
            {
                if (this.ToKoumoku.Trim() == "")
                {
                    this.ToKoumoku = this.FrKoumoku;
                }
                else
                {
                    string toKoumoku = this.ToKoumoku;
                    this.ToKoumoku = this.FrKoumoku;
                    this.FrKoumoku = toKoumoku;
                }
            }
        }

        private void lblComment2_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Enter moves focus forward and Shift+Enter moves it back. The form sees these keys first
        /// because KeyPreview is set in the designer.
        /// </summary>
        private void FormZ020ZaigakuPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }
        }

        /// <summary>
        /// Selects the whole mask on entry so typing replaces the old date.
        /// </summary>
        private void msk01HakkoDate_Enter(object sender, EventArgs e)
        {
            this.msk01HakkoDate.Focus();
            this.msk01HakkoDate.SelectAll();
        }

        /// <summary>
        /// Forces the era letter to upper case after validation, the same casing the designer sets
        /// on the box.
        /// </summary>
        private void txt10HakkoWareki_Validated(object sender, EventArgs e)
        {
            this.txt10HakkoWareki.Text = this.txt10HakkoWareki.Text.ToUpper();
        }

        /// <summary>
        /// Marks the carriage return as handled so it does not reach the focused control after
        /// KeyDown has moved focus.
        /// </summary>
        private void FormZ020ZaigakuPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// If the era letter does not map to an era name, the check is skipped. Otherwise an
        /// invalid date shows an error and cancels validation, which keeps focus in the date box.
        /// </summary>
        private void msk01HakkoDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string wago = Lib.ClsUtility.GetGengoShortNameToWago(this.txt10HakkoWareki.Text);
            if (wago == "")
            {
                return;
            }
            if (!Lib.ClsUtility.WarekiDateChk(wago + this.msk01HakkoDate.Text))
            {
                MessageBox.Show("発行日付の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                e.Cancel = true;
            }
        }
    }
}
