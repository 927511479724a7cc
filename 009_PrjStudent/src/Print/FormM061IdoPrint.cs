/*
 * Lets the user print the transfer-in/transfer-out register for the current fiscal year, one
 * earlier year given as an era letter plus year, or every earlier year when the year is left
 * blank. The radio-button handler and the Load handler switch the old-year inputs on and off. The
 * Validating handlers check the era letter. The print click builds a SQLite query on
 * TennyuTensyutu, adds DateTime columns parsed from the stored text, fills the report and shows a
 * modal preview. The key handlers make Enter move focus between controls.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Data.SQLite;


namespace PrjStudent.Print
{
    public partial class FormM061IdoPrint : Form
    {
        /// <summary>
        /// These three fields are reassigned on each print click, so nothing carries over from one
        /// click to the next.
        /// </summary>
        Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();//データベース利用
        string strSql = "";
        DataTable wTable = new DataTable();

        public FormM061IdoPrint()
        {
            InitializeComponent();
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }
        // *********************************************************************
        //
        //	機　　能：画面のLoadイベント
        //	返　り　値：なし
        //	引　き　数：なし
        //	処理概要：画面初期処理
        //
        // *********************************************************************
        private void FormIdoS01Print_Load(object sender, EventArgs e)
        {
            // Checking this button raises RbtGennendo_CheckedChanged when it was unchecked; the
            // explicit disables below keep the old-year inputs off either way.
            RbtGennendo.Checked = true;
            txt00KyunenWareki.Enabled = false;
            txtKyuNendo.Enabled = false;
            lblComment1.Enabled = false;
        }
        // *********************************************************************
        //
        //	機　　能：[現年度]ラジオボタン チェック時処理
        //	返　り　値：なし
        //	引　き　数：なし
        //	処理概要：
        //
        // *********************************************************************
        private void RbtGennendo_CheckedChanged(object sender, EventArgs e)
        {
            // Only this button has a CheckedChanged handler, but both buttons sit in GrpBox1, so
            // checking RbtKyunendo unchecks this one and still reaches the else branch.
            if (RbtGennendo.Checked)
            {
                txt00KyunenWareki.Enabled = false;
                txtKyuNendo.Enabled = false;
                lblComment1.Enabled = false;
            }
            else
            {
                txt00KyunenWareki.Enabled = true;
                txtKyuNendo.Enabled = true;
                lblComment1.Enabled = true;
            }
        }
        // *********************************************************************
        //
        //	機　　能：印刷ボタン クリック処理
        //	返　り　値：なし
        //	引　き　数：なし
        //	処理概要：指定された年度の条件で異動データを抽出し、
        //		  帳票を作成して印刷プレビューを表示する
        //
        // *********************************************************************
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // A year without an era letter is rejected; an era letter with a blank year falls
            // through to the all-earlier-years query.
            if (txt00KyunenWareki.Text == "" && txtKyuNendo.Text != "")
            {
                MessageBox.Show("元号が入力されていません", "入力エラー",
                              MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // This is the year of the first day of the current fiscal year, e.g. a first day in
            // 2024 gives "2024", and it is the default filter value.
            string strTaisyoNendo = Lib.ClsUtility.NendoFirstDay().Year.ToString();

            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cnn.Open();

                strSql = "select *";
                strSql += " from TennyuTensyutu";

                // 検索条件（年度指定有無）
                if (RbtGennendo.Checked)
                {//現年度
                    // NendoSeireki is compared as text, which orders like numbers only while every
                    // value has four digits.
                    strSql += " where NendoSeireki = '" + strTaisyoNendo + "'";
                }
                else
                {//旧年度
                    if (txtKyuNendo.Text != "")
                    {
                        string nendoWareki = Lib.ClsUtility.GetGengoShortNameToWagoNotMsg(txt00KyunenWareki.Text);
                        // The era name, year and "/04/02" form one era date whose western year
                        // becomes the filter; e.g. year text "5" gives era + "5/04/02".
                        strTaisyoNendo = Lib.ClsUtility.WarekiToSeireki(nendoWareki + txtKyuNendo.Text + "/04/02").Year.ToString();
                        strSql += " where NendoSeireki = '" + strTaisyoNendo + "'";
                    }
                    else
                    {
                        // A blank year selects every row before the current fiscal year, as the
                        // on-screen note describes.
                        strSql += " where NendoSeireki < '" + strTaisyoNendo + "'";  // 現年度より前を検索
                    }
                }
                strSql += " order by NendoKubun,SeiriNo";

                // The connection must be assigned before read(), and the result is copied so the
                // columns added below do not change cDbW.pTable.
                cDbW = new Lib.ClsDbSql2(strSql);
                cDbW.pConn = cnn;
                cDbW.read();
                wTable = cDbW.pTable.Copy();

                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し",
                                          MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // The report reads these typed columns instead of the raw text columns;
                // KyugakuStSeirekiCast and KyugakuEdSeirekiCast are added but not filled in the
                // loop.
                wTable.Columns.Add("SeirekiUketukeCast", typeof(DateTime));
                wTable.Columns.Add("SeirekiKyokaCast", typeof(DateTime));
                wTable.Columns.Add("SeirekiIdoCast", typeof(DateTime));
                wTable.Columns.Add("KyugakuStSeirekiCast", typeof(DateTime));
                wTable.Columns.Add("KyugakuEdSeirekiCast", typeof(DateTime));
                wTable.Columns.Add("NendoKubunCast", typeof(DateTime));

                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    DateTime Date;

                    // TryParse leaves Date at DateTime.MinValue when it fails, so empty or
                    // unparsable text is stored as MinValue rather than DBNull.
                    DateTime.TryParse(wTable.Rows[i]["SeirekiUketuke"].ToString(), out Date);
                    wTable.Rows[i]["SeirekiUketukeCast"] = Date;

                    DateTime.TryParse(wTable.Rows[i]["SeirekiKyoka"].ToString(), out Date);
                    wTable.Rows[i]["SeirekiKyokaCast"] = Date;

                    DateTime.TryParse(wTable.Rows[i]["SeirekiIdo"].ToString(), out Date);
                    wTable.Rows[i]["SeirekiIdoCast"] = Date;

                    // Each row gets April 2 of its fiscal year here, e.g. NendoSeireki "2023"
                    // becomes 2023-04-02.
                    DateTime.TryParse(wTable.Rows[i]["NendoSeireki"]?.ToString() +
                                                        "/04/02".ToString(), out Date);
                    wTable.Rows[i]["NendoKubunCast"] = Date;
                }

                ClsPrintData c = new ClsPrintData();
                // Report number 26 selects the IReport implementation from the factory; its path
                // is then set to the layout file on the next line.
                c.ReportNo = 26L;
                ClsReportFactory fact = new ClsReportFactory();
                IReport r = fact.CreateReportInstance(c.ReportNo);
                r._reportPathName = @"report\生徒異動（転入・転出）.rrpt";
                jp.co.systembase.report.Report report = new jp.co.systembase.report.Report(jp.co.systembase.json.Json.Read(r.GetReportPathName()));

                r.Report = report;                 //ﾚﾎﾟｰﾄへセット
                // Global scope values are added only after the report is attached to r, and the
                // report is then read back from r so it carries them.
                r.CreateGlobalScopeAdd(c);              // 静的なフィールドをスタック
                report = r.Report;                  //静的なフィールドをスタックしてから、ﾚﾎﾟｰﾄから。
                // PrintData_SpaceToNull is applied to wTable before Fill, so the report receives
                // the adjusted values.
                Sotugyo.ClsPrintGlobal.PrintData_SpaceToNull(wTable);
                report.Fill(new jp.co.systembase.report.data.ReportDataSource(wTable));
                jp.co.systembase.report.ReportPages temp_report = report.GetPages();
                jp.co.systembase.report.renderer.gdi.Printer printer =
                       new jp.co.systembase.report.renderer.gdi.Printer(temp_report);

                // The form is hidden before the modal preview opens, and this method does not show
                // it again after the preview closes.
                this.Hide();

                ////プレビューを表示する
                jp.co.systembase.report.renderer.gdi.FmPrintPreview pre =
                   new jp.co.systembase.report.renderer.gdi.FmPrintPreview(printer);
                pre.StartUpZoomFit = true;

                pre.ShowDialog();
            }
        }

        // *********************************************************************
        //
        //	機　　能：[旧年度]テキストボックス 入力時処理
        //	返　り　値：なし
        //	引　き　数：なし
        //	処理概要：
        //
        // *********************************************************************
        private void txt00KyunenWareki_Validating(object sender, CancelEventArgs e)
        {
            // When the Back button has focus, validation is skipped so the user can leave even
            // with a bad era letter.
            if (this.ActiveControl.Name.ToString() == "btnEnd")   //戻るボタン押下時は通過
            {
            }
            else
            {
                txt00KyunenWareki.Text = txt00KyunenWareki.Text.ToUpper();

                // An empty era letter passes here; btnKensaku_Click rejects it only when a year
                // has been typed.
                if (txt00KyunenWareki.Text != "")
                {
                    string cGen = Lib.ClsUtility.GetGengoShortNameToWagoNotMsg(txt00KyunenWareki.Text);
                    if (cGen == "")
                    {
                        MessageBox.Show("元号の入力が誤っています", "入力エラー",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error);
                        e.Cancel = true;   //入力が誤っている場合にOFF
                    }
                }
            }
        }

        // *********************************************************************
        //
        //	機　　能：[旧年度]年度テキストボックス 入力時処理
        //	返　り　値：なし
        //	引　き　数：なし
        //	処理概要：元号の入力内容を確認する
        //
        // *********************************************************************
        private void txtKyuNendo_Validating(object sender, CancelEventArgs e)
        {
            if (this.ActiveControl.Name.ToString() == "btnEnd")   //戻るボタン押下時は通過
            {
            }
            else
            {
                // This checks the era letter again, not the year text, so a bad era blocks leaving
                // the year box as well.
                if (txt00KyunenWareki.Text != "")
                {
                    string cGen = Lib.ClsUtility.GetGengoShortNameToWagoNotMsg(txt00KyunenWareki.Text);
                    if (cGen == "")
                    {
                        MessageBox.Show("元号の入力が誤っています", "入力エラー",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error);
                        e.Cancel = true;   //入力が誤っている場合にOFF
                    }
                }
            }
        }

        private void FormM061IdoPrint_KeyDown(object sender, KeyEventArgs e)
        {
            // With KeyPreview on, Enter moves focus to the next tab stop and Shift+Enter to the
            // previous one, wrapping at the ends.
            if (e.KeyCode == Keys.Return)
            {
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }
        }

        private void FormM061IdoPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // Marking Enter as handled stops the carriage return from reaching the focused
                // control as a typed character.
                e.Handled = true;
            }
        }
    }
}
