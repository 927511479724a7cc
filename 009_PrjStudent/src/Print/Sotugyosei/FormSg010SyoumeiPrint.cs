/*
 * Collects search conditions and certificate print options for graduates, queries the Sotugyo
 * table in a SQLite database, and hands the matching rows to the next form. On load, three print
 * options are pre-checked and the issue date and era letter come from ClsUtility helpers. The
 * search button checks the issue date and the graduation-year pair, adds one condition through
 * ClsPrintUtility for each filled field, and runs the query with ClsDbSql2. It then fills a
 * ClsPrintData and opens FormSg034Check for a single match or FormZ001StSelect for several. With
 * KeyPreview on, the form handles Enter itself: KeyDown moves focus and KeyPress swallows the key.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Data.SQLite;

using PrjStudent.Lib;
using PrjStudent.Ini;
using PrjStudent.Print;

namespace PrjStudent.Print.Sotugyosei
{
    public partial class FormSg010SyoumeiPrint : Form
    {
        /// <summary>
        /// Rebuilt from the select clause on every search, so earlier conditions never carry over.
        /// </summary>
        string strSql = "";
        DataTable wTable = new DataTable();
        ClsDbSql2 cDbW = new ClsDbSql2();

        /// <summary>
        /// Working pair shared with HaniSiteiChk: the caller must set both before the call and read
        /// both back after it.
        /// </summary>
        string FrKoumoku = "";
        string ToKoumoku = "";

        public FormSg010SyoumeiPrint()
        {
            InitializeComponent();
        }

        private void FormSg01SyoumeiPrint_Load(object sender, EventArgs e)
        {
            // chk03Sotugyokou is not set here and keeps its unchecked default, so the school name
            // is left off unless the user ticks it.
            chk00HakkoNo.Checked = true;
            chk01Hakko.Checked = true;
            chk02Koucyo.Checked = true;

            msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
            txt08HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");

        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // Removing the slashes and trimming leaves an empty string when no digits were typed.
            // The date is only required when the issue date is to be printed.
            string wHakkoYMD = msk00HakkoDate.Text.Replace("/", "").Trim();
            if (wHakkoYMD == "" && chk01Hakko.Checked == true)
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The era letter and the year must be both filled or both empty; for example "H" with
            // a blank year is rejected.
            if ((txt06SotuWareki.Text != "" && txt07SotuNen.Text == "") || (txt06SotuWareki.Text == "" && txt07SotuNen.Text != ""))
            {
                MessageBox.Show("卒業年度の設定が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            /**********************
            * ＤＢコネクション取得 *
            **********************/
            using (SQLiteConnection wDbCon = new SQLiteConnection())
            {
                // A null shared-ledger path means the main database is searched. Otherwise the
                // shared one is opened and the title shows which source is in use.
                if (StaticDB.DBSotugyouPathName == null)
                {
                    wDbCon.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                }
                else
                {
                    this.Text = this.Text + " 参照先【 共有卒業台帳 】";
                    wDbCon.ConnectionString = "Data Source = " + StaticDB.DBSotugyouPathName;
                }
                // The using block closes this connection on every exit, including the early return
                // when no rows are found.
                wDbCon.Open();

                /**************
                * 生徒情報検索*
                **************/
                strSql = "select SeitoCode as 生徒コード,Gakka as 学科,Gakunen as 学年,Class as クラス";
                strSql += ",SyussekiNo as 出席番号,Name as 名前,BirthdaySeireki as 誕生日,Sotugyoko as 卒業校, Katei as 課程";
                strSql += " from Sotugyo";

                ClsPrintUtility cPrt = new ClsPrintUtility();
                // Single quotes are doubled to keep each value inside its SQL literal. The code
                // must match exactly, while kana, name and department are prefix matches via the
                // trailing %.
                if (this.txt00Code.Text != "")
                {
                    cPrt.DbSetuzokusi("SeitoCode = '" + this.txt00Code.Text.Trim().Replace("'", "''") + "'");
                }
                if (this.txt01Kana.Text != "")
                {
                    cPrt.DbSetuzokusi("NameKana LIKE '" + this.txt01Kana.Text.Trim().Replace("'", "''") + "%'");
                }
                if (this.txt04Name.Text != "")
                {
                    cPrt.DbSetuzokusi("Name LIKE '" + this.txt04Name.Text.Trim().Replace("'", "''") + "%'");
                }
                if (this.txt05Gakka.Text != "")
                {
                    cPrt.DbSetuzokusi("Gakka LIKE '" + this.txt05Gakka.Text.Trim().Replace("'", "''") + "%'");
                }

                // The range is normalized by HaniSiteiChk and written back to the text boxes, so
                // the user sees the swapped values. For example, from "3" to "1" becomes between
                // '1' and '3'. The comparison is textual, so "10" sorts before "9".
                if (this.txt02Class_Fr.Text != "" || this.txt03Class_To.Text != "")
                {
                    FrKoumoku = this.txt02Class_Fr.Text;
                    ToKoumoku = this.txt03Class_To.Text;
                    HaniSiteiChk();
                    this.txt02Class_Fr.Text = FrKoumoku;
                    this.txt03Class_To.Text = ToKoumoku;
                    cPrt.DbSetuzokusi("Class between '" + this.txt02Class_Fr.Text.Trim().Replace("'", "''") + "' and '" + this.txt03Class_To.Text.Trim().Replace("'", "''") + "'");
                }
                // The era condition is added only together with the year; the earlier check
                // guarantees both are present.
                if (this.txt07SotuNen.Text != "")
                {
                    cPrt.DbSetuzokusi("SotugyoNendoWa = '" + this.txt06SotuWareki.Text.Trim().Replace("'", "''") + "'");
                    cPrt.DbSetuzokusi("SotugyoNendo = '" + this.txt07SotuNen.Text.Trim().Replace("'", "''") + "'");
                }

                // GetWhere turns the collected conditions into the clause appended after the from
                // part.
                strSql += cPrt.GetWhere();
                strSql += " order by SotugyoNendo,Sotugyoko,SyosyoNo";   //結果のソート

                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = wDbCon;
                cDbW.read();
                // A copy of the result is kept in wTable so the rows stay available after the
                // reader object is replaced on the next search.
                wTable = cDbW.pTable.Copy();

                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                /*************************
                * 帳票印刷フォーム呼出し *
                *************************/
                ClsPrintData cPrtData = new ClsPrintData();

                // ReportSubNo picks between the layouts with and without the graduating school
                // name.
                cPrtData.ReportNo = 31;
                if (chk03Sotugyokou.Checked == true)
                {
                    cPrtData.ReportSubNo = 1;   //卒業高校名印刷あり
                }
                else
                {
                    cPrtData.ReportSubNo = 2;   //卒業高校名印刷なし
                }
                cPrtData.HakkoNo = this.txt09HakkoNo.Text;
                // The era letter is converted and prefixed to the masked date, then turned into a
                // Western date string such as 2019/04/01.
                string wGengouWago = ClsUtility.GetGengoShortNameToWago(this.txt08HakkoWareki.Text);
                cPrtData.HakkoYMD = ClsUtility.WarekiToSeireki(wGengouWago + this.msk00HakkoDate.Text).ToString("yyyy/MM/dd");
                cPrtData.PrtHakko = this.chk00HakkoNo.Checked;      //発行番号印刷を行うか
                cPrtData.PrtHakkoYMD = this.chk01Hakko.Checked;     //発行日付印刷を行うか
                cPrtData.Prtkoucyo = this.chk02Koucyo.Checked;      //校長名印刷を行うか

                cPrtData.G_name = ClsGlobalVar._schoolName;             //学校名
                cPrtData.G_daihyo = ClsGlobalVar._headmasterName;       //校長名

                // One row goes straight to the check form with that student's fields. Several rows
                // go to a selection form that receives the whole table. This form is hidden before
                // either modal dialog opens.
                if (wTable.Rows.Count == 1)
                {
                    this.Hide();
                    FormSg034Check frm = new FormSg034Check("Sotugyo2");
                    cPrtData.StudentCD = wTable.Rows[0]["生徒コード"].ToString();
                    cPrtData.Gakunen = wTable.Rows[0]["学年"].ToString();
                    cPrtData.Gakka = wTable.Rows[0]["学科"].ToString();
                    cPrtData.Birthday = wTable.Rows[0]["誕生日"].ToString();
                    cPrtData.Name = wTable.Rows[0]["名前"].ToString();
                    cPrtData.Katei = wTable.Rows[0]["課程"].ToString();
                    frm._printData = cPrtData;
                    frm.ShowDialog();
                }
                else
                {
                    this.Hide();
                    PrjStudent.Print.FormZ001StSelect frm = new PrjStudent.Print.FormZ001StSelect("Sotugyo2");
                    frm.pTable = wTable;
                    frm._printData = cPrtData;
                    frm.ShowDialog();
                }
            }
        }

        /****************************
        * 検索範囲指定チェック関数 *
        ****************************/
        private void HaniSiteiChk()
        {
            // Fills a blank bound from the other bound and swaps the bounds when they are
            // reversed. Equal values are left as they are.
            int chkKekka = FrKoumoku.CompareTo(ToKoumoku);
            if (chkKekka == -1)
            {
                //開始項目 < 終了項目 →　処理なし
                if (FrKoumoku.Trim() == "")
                {
                    // A blank start sorts first, so it takes the end value and the range becomes
                    // one class.
                    FrKoumoku = ToKoumoku;
                }
            }
            else if (chkKekka == 1)
            {
                //開始項目 > 終了項目 →　入替
                if (ToKoumoku.Trim() == "")
                {
                    ToKoumoku = FrKoumoku;
                }
                else
                {
                    string Tmp = ToKoumoku;
                    ToKoumoku = FrKoumoku;
                    FrKoumoku = Tmp;
                }
            }
        }

        /// <summary>
        /// Enterキー入力でカーソルを次のコントロールへ移動
        /// </summary>
        private void FormSg010SyoumeiPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // Shift+Enter moves backwards, and the search wraps around past the last control.
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }
        }

        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            // Selecting all on entry lets typing replace the whole date instead of inserting into
            // it.
            this.msk00HakkoDate.Focus();
            this.msk00HakkoDate.SelectAll();
        }

        /*************************
        * 卒業年度の和暦大文字化 *
        *************************/
        private void txt06SotuWareki_Validated(object sender, EventArgs e)
        {
            // Keeps the one-letter era code upper-case before it is used in the SotugyoNendoWa
            // condition.
            txt06SotuWareki.Text = txt06SotuWareki.Text.ToUpper();
        }

        /*************************
        * 発行年月日の和暦大文字化 *
        *************************/
        private void txt08HakkoWareki_Validated(object sender, EventArgs e)
        {
            // Upper-case is kept so GetGengoShortNameToWago receives the era letter in the same
            // case as its default value "H".
            txt08HakkoWareki.Text = txt08HakkoWareki.Text.ToUpper();
        }

        /// <summary>
        /// Enterキーの拒否
        /// </summary>
        private void FormSg010SyoumeiPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // Marking the carriage return handled stops it from reaching the focused control
                // after KeyDown has already moved focus.
                e.Handled = true;
            }
        }
    }
}
