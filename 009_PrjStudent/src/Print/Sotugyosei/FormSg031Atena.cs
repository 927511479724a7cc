/*
 * Builds a search screen for graduate address printing: the user enters conditions, the code turns
 * each filled-in field into a WHERE condition on the Sotugyo table, and reads the matching rows
 * through ClsDbSql2. The result table is extended with two parent columns and converted birthdays,
 * then handed with a ClsPrintData to FormSg022MeiboCheck for preview. Department choices come from
 * the department master plus any department names found in the graduate ledger. The form-level
 * fields strSql, FrKoumoku, ToKoumoku and wTable carry state between the search handler and its
 * helper HaniSiteiChk.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using System.Data.SQLite;
using PrjStudent.Lib;
using PrjStudent.ctl;
using PrjStudent.DB;

namespace PrjStudent.Print.Sotugyosei
{
    public partial class FormSg031Atena : Form
    {
        /// <summary>
        /// Rebuilt from scratch on each search in btnKensaku_Click.
        /// </summary>
        string strSql;                                                          // SQL文


        public FormSg031Atena()
        {
            InitializeComponent();
        }

        #region クラス

        /// <summary>
        /// Hold the class range while HaniSiteiChk reorders or fills it; the results are written
        /// back to the two text boxes.
        /// </summary>
        string FrKoumoku;                                                       // クラス From
        string ToKoumoku;                                                       // クラス  To

        /// <summary>
        /// Replaced on each search by an instance built from the query text.
        /// </summary>
        ClsDbSql2 cDbW = new ClsDbSql2();                                       // SQL文レイアウト
        /// <summary>
        /// Copy of the read result, extended with ParentAddress and ParentName before being passed
        /// to the preview form.
        /// </summary>
        DataTable wTable = new DataTable();                                     // 内容ワーク

        ArrayList arrGakka = new ArrayList() { "" };                            // 学科

        #endregion

        #region フォームクラス
        #region フォーム起動処理
        // <summary>
        // フォーム起動処理
        // </summary>
        // <param name="sender"></param>
        // <param name="e"></param>
        private void FormSg031Atena_Load(object sender, EventArgs e)
        {
            //--<<学科>>--
            subCombBoxMk(cmb00Gakka);

            // comboの先頭データを表示する
            if (this.cmb00Gakka.Items.Count > 0)
            {
                // Index 0 is the blank entry added by subCombBoxMk, so by default no department
                // condition is applied.
                this.cmb00Gakka.SelectedIndex = 0;
            }
            else
            {
                this.cmb00Gakka.SelectedIndex = -1;
            }
        }
        #endregion
        #region 戻るボタン
        /// <summary>
        /// 戻るボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Closes the screen; the designer Dispose also releases the components container.
            this.Dispose();
        }
        #endregion
        #region 検索ボタン
        /// <summary>
        /// 検索ボタン
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // 入力エラーチェック
            if (this.txt06SotuWareki.Text != "" && this.txt07SotuNen.Text == "" || this.txt06SotuWareki.Text == "" && this.txt07SotuNen.Text != "")
            {
                // Era and year must both be filled or both be empty, e.g. an era letter with a
                // blank year is rejected here before any database access.
                MessageBox.Show("卒業年度の設定が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            //--<<指示書連携>>--
            using (SQLiteConnection con = new SQLiteConnection())
            {
                // DB接続
                if (PrjStudent.Ini.StaticDB.DBSotugyouPathName == null)
                {
                    // With no shared graduate ledger path, the graduates are read from the main
                    // database.
                    con.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;                  // DB設定
                }
                else
                {
                    // Marks the title so the user can see that the shared ledger is being read.
                    this.Text = this.Text + " 参照先【 共有卒業台帳 】";
                    con.ConnectionString = "Data Source = " + Ini.StaticDB.DBSotugyouPathName;          // 共有生徒台帳
                }
                // The connection belongs to the using block, so it is closed even on the early
                // return when no rows match.
                con.Open();                                                                             // DBオープン

                //--<< SQL文生成 >>--
                strSql = "select 1 as ckk,SotugyoNendo,Gakka,SyosyoNo,Name,NameKana,Sex";
                // The leading constant column ckk is 1 for every row.
                strSql += ",BirthdaySeireki,PostNo,RenrakuSaki";
                strSql += " from Sotugyo";

                // Collects each condition through DbSetuzokusi; GetWhere later supplies the text
                // appended to the query.
                ClsPrintUtility C3025 = new ClsPrintUtility();

                //--<< 1.生徒コード >>--
                if (this.txt00Code.Text != "")
                {
                    // Input is trimmed and passed through SqlEscape before it is placed inside the
                    // quoted literal.
                    C3025.DbSetuzokusi("SeitoCode = '" + SqlEscape(txt00Code.Text.Trim()) + "'");
                }

                //--<< 2.ふりがな >>--
                if (this.txt01Kana.Text != "")
                {
                    // Prefix match: the trailing % matches every reading that starts with the
                    // entered text.
                    C3025.DbSetuzokusi("NameKana LIKE '" + SqlEscape(txt01Kana.Text.Trim()) + "%'");
                }

                //--<< 3.生徒氏名 >>--
                if (this.txt04Name.Text != "")
                {
                    C3025.DbSetuzokusi("Name LIKE '" + SqlEscape(txt04Name.Text.Trim()) + "%'");
                }

                //--<< 4.学科 >>--
                if (this.cmb00Gakka.Text != "")
                {
                    // Selecting the blank entry leaves the department unfiltered.
                    C3025.DbSetuzokusi("Gakka LIKE '" + SqlEscape(cmb00Gakka.Text.Trim()) + "%'");
                }

                //--<< 5.ｸﾗｽ >>--
                if (this.txt02Class_Fr.Text != "" || this.txt03Class_To.Text != "")
                {
                    // Copied to fields so HaniSiteiChk can normalise them without touching the
                    // text boxes directly.
                    FrKoumoku = txt02Class_Fr.Text;
                    ToKoumoku = txt03Class_To.Text;
                    HaniSiteiChk();

                    // Writing back shows the user the range actually searched, e.g. entering 5 to
                    // 3 displays 3 to 5.
                    txt02Class_Fr.Text = FrKoumoku;
                    txt03Class_To.Text = ToKoumoku;

                    // BETWEEN is inclusive and compares the class values as text.
                    C3025.DbSetuzokusi("Class between '" + SqlEscape(txt02Class_Fr.Text.Trim()) + "' and '"
                                                         + SqlEscape(txt03Class_To.Text.Trim()) + "'");
                }


                //--<< 6.卒業年度 >>--
                if (this.txt07SotuNen.Text != "")
                {
                    // The era condition is added only with a year; the check at the top guarantees
                    // the era is then filled too.
                    C3025.DbSetuzokusi("SotugyoNendoWa = '" + SqlEscape(this.txt06SotuWareki.Text.Trim()) + "'");          // 卒業年度＿和年号
                    C3025.DbSetuzokusi("SotugyoNendo = '" + SqlEscape(this.txt07SotuNen.Text.Trim()) + "'");               // 卒業年度
                }

                // SQL文に連結
                strSql += C3025.GetWhere();

                // order by
                strSql += " order by SotugyoNendo,SyosyoNo";

                //--<<読込み>>--
                cDbW = new ClsDbSql2(strSql);                                                    // SQL文レイアウト

                // The read uses the connection opened above.
                cDbW.pConn = con;                                                               // 接続
                cDbW.read();                                                                    // 読込み実施
                // The copy keeps the result independent of the table held by cDbW.
                wTable = cDbW.pTable.Copy();                                                    // 内容コピー

                // Stops before columns are added or the preview opens when nothing matches.
                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                //--<<保護者追加項目の追加>>
                wTable.Columns.Add("ParentAddress", typeof(string));
                // Both added columns are filled row by row from columns already selected.
                wTable.Columns.Add("ParentName", typeof(string));

                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    // 保護者住所の転記（緊急連絡先）
                    wTable.Rows[i]["ParentAddress"] = wTable.Rows[i]["RenrakuSaki"].ToString();
                    // ParentName takes the value of the Name column.
                    wTable.Rows[i]["ParentName"] = wTable.Rows[i]["Name"].ToString();

                    // 生年月日の和暦化
                    if (wTable.Rows[i]["BirthdaySeireki"].ToString() == "")
                    {
                        // An empty birthday is replaced by the conversion of a fixed date, so
                        // every row holds converted text.
                        wTable.Rows[i]["BirthdaySeireki"] = ClsUtility.SeirekiToWarekiKanji("1899/01/01");
                    }
                    else
                    {
                        wTable.Rows[i]["BirthdaySeireki"] = ClsUtility.SeirekiToWarekiKanji(wTable.Rows[i]["BirthdaySeireki"].ToString());
                    }
                }

                //--< 印刷クラス編集 >>--
                ClsPrintData printData = new ClsPrintData();
                // Report number handed to the preview through ClsPrintData.
                printData.ReportNo = 33;
                // Number of people equals the number of matched rows.
                printData.Ninzu = wTable.Rows.Count;		                                        // データの人数

                // プレビュー画面
                this.Hide();
                // This form is hidden before the preview opens as a modal dialog.
                FormSg022MeiboCheck frm = new FormSg022MeiboCheck("Meibo3");                            // コンストラクタ
                frm.pTable = wTable;                                                                    // データ渡し

                // The print settings travel with the table to the preview form.
                frm._printData = printData;                                                             // 様式番号付きで開く
                frm.ShowDialog();
            
            }
        }
        #endregion
        #region SQL文字列エスケープ
        /// <summary>
        /// SQL文字列エスケープ
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private static string SqlEscape(string value)
        {
            // Doubling single quotes keeps the text inside a quoted SQL literal, e.g. O'Neil
            // becomes O''Neil; null is returned unchanged.
            return value == null ? value : value.Replace("'", "''");
        }
        #endregion
        #region クラス設定区間チェック
        // <summary>
        // クラス設定区間チェック
        // </summary>
        private void HaniSiteiChk()
        {
            // Only results -1 and 1 are handled; any other result leaves both values as entered.
            int chk = FrKoumoku.CompareTo(ToKoumoku);                   // 戻り値 .Net 言語比較() -1 正常、0 Frontと Toが同じ 、1 誤り 
            if (chk == -1)
            {
                // An empty From sorts before a filled To, e.g. "" and "3" gives chk -1 and From
                // becomes "3".
                if (FrKoumoku.Trim() == "")
                {
                    FrKoumoku = ToKoumoku;
                }
                return;                                                 // 正常
            }
            else if (chk == 1)
            {
                // An empty To sorts after a filled From, e.g. "2" and "" gives chk 1 and To
                // becomes "2".
                if (ToKoumoku.Trim() == "")
                {
                    ToKoumoku = FrKoumoku;
                }
                else
                {
                    // A reversed range is swapped, e.g. "5" and "3" become "3" and "5".
                    string swk = ToKoumoku;
                    ToKoumoku = FrKoumoku;
                    FrKoumoku = swk;
                }
                return;
            }
        }
        #endregion
        #region 科目組み込み
        /// <summary>
        /// 科目組込み
        /// </summary>
        /// <param name="cm"></param>
        private void subCombBoxMk(ComboBox cm)
        {
            // 学科コンボボックス
            DataTable dt = ClsDB.SelectDB(DBName.学科, "Code ASC");

            // The blank first entry stands for no department condition.
            cm.Items.Clear();
            cm.Items.Add("");
            foreach (DataRow dr in dt.Rows)
            {
                // Department master names are added in code order, skipping blank names.
                if (!string.IsNullOrWhiteSpace(dr["Name"].ToString()))
                    cm.Items.Add(dr["Name"]);
            }

            // 生徒台帳から学科を抜いて入れる

            if (PrjStudent.Ini.StaticDB.DBSotugyouPathName == null)
            {
                // Department values already used in the graduate ledger are read from the same
                // source the search will use.
                dt = ClsDB.SelectDB_SQL(DBName.卒業台帳, "Select Gakka From Sotugyo Group by Gakka Order by Gakka ASC");
            }
            else    // PrjStudent.Ini.StaticDB.DBSotugyouPathName
            {
                dt = ClsDB.SelectDB_SQL(DBName.卒業台帳ネットワーク, "Select Gakka From Sotugyo Group by Gakka Order by Gakka ASC");
            }
            foreach (DataRow dr in dt.Rows)
            {
                // Only non-blank values not already listed are added, so a department present in
                // both sources appears once.
                if (!string.IsNullOrWhiteSpace(dr["Gakka"].ToString()))
                    if (!cm.Items.Contains(dr["Gakka"].ToString()))
                        cm.Items.Add(dr["Gakka"]);
            }
        }
        #endregion
        #endregion
        #region コントロールイベント
        #region Enterキー動作
        /// <summary>エンターキーを押すと次のTabIndexのコントロールに移動する</summary>
        private void FormSg031Atena_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set in the designer, so the form sees Enter before the focused
            // control; Shift+Enter moves backwards and the order wraps around.
            if (e.KeyCode == Keys.Enter)
            {
                //Shiftキーが押されているか調べる
                bool isShift = ((e.KeyData & Keys.Shift) == Keys.Shift);
                //次のコントロールにフォーカスを移動する
                this.SelectNextControl(this.ActiveControl, !isShift, true, true, true);
            }
        }
        #endregion
        #region 卒業年度（和暦）_Validated
        /// <summary>
        /// 卒業年度（和暦）_Validated
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txt06SotuWareki_Validated(object sender, EventArgs e)
        {
            // 大文字BI変換
            txt06SotuWareki.Text = txt06SotuWareki.Text.ToUpper();
        }
        #endregion
        #endregion
        #region フォームイベント

        #region Enter音消し
        /// <summary>
        /// Enter音消し
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormSg031Atena_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter is marked handled so single-line text boxes do not beep; moving focus is done
            // in KeyDown.
            if (e.KeyChar == '\r')	// The Enter
            {
                e.Handled = true;   // キー入力(/a/b/)の禁止
            }
        }
        #endregion

        #endregion

    }
}
