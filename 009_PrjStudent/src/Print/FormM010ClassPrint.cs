/*
 * Lets the user pick one grade and class, or 指定なし for all, plus a roster layout, then reads
 * student records from the SQLite database and prints them. FormClassPrint_Load sets the default
 * radio choices, shows the multi-grade checkbox only for the 通信制 course, and fills Cmb_Class
 * through Combobox_Ini. Each combo row's Value is either "Gakunen,Class" or just Class;
 * btnKensaku_Click splits it once to build the WHERE clause and again to fill the print
 * parameters. A chosen class goes on to FormM011ClCheck, while 指定なし renders the roster preview
 * here. Rbt01ClassMb4_CheckedChanged shows the ID-number choice only for the B4 layout.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using System.Windows.Forms;
using PrjStudent.Lib;
using PrjStudent.Print.Sotugyo;
using jp.co.systembase.report;
using jp.co.systembase.report.renderer.gdi;

namespace PrjStudent.Print
{
    public partial class FormM010ClassPrint : Form
    {
        /// <summary>
        /// Rebuilt from scratch on each search by btnKensaku_Click; the select list, join, filter
        /// and sort key are appended in that order.
        /// </summary>
        private string strSql;
        /// <summary>共通印刷パラメータ</summary>
        public ClsPrintData _printData { get; set; }
        /// <summary>
        /// Replaced by every query in both Combobox_Ini and btnKensaku_Click, so it only holds the
        /// result of the last query run.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Holds the search result, which btnKensaku_Click then alters (Class/KumiNo swap, added
        /// date column) before printing.
        /// </summary>
        private System.Data.DataTable wTable = new System.Data.DataTable();
        private ClsUtility cUtil = new ClsUtility();

        /// <summary>
        /// New
        /// </summary>
        public FormM010ClassPrint()
        {
            InitializeComponent();
        }

        /// <summary>
        /// [戻る]クリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposing closes this form without printing anything.
            this.Dispose();
        }
        /// <summary>
        /// Form Load event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormClassPrint_Load(object sender, EventArgs e)
        {
            // ラジオボタン初期化
            this.Rbt00ClassMa4.Checked = true;
            // With 生徒コード as the default, printData.G_Kubun is 1 unless the user switches to 学籍番号
            // under the B4 layout.
            this.Rbt03McdSeito.Checked = true;

            // The ID-number group starts hidden because A4縦 is the default layout; it appears only
            // when Rbt01ClassMb4 is checked.
            this.lblMibunCD.Visible = false;
            this.GrpBox2.Visible = false;
            this.Rbt03McdSeito.Visible = false;
            this.Rbt04McdGakuseki.Visible = false;
            // Only 通信制 shows the checkbox, checked by default; other courses hide and uncheck it,
            // so the multi-grade branches in btnKensaku_Click never run for them.
            if (ClsGlobalVar._course == "通信制")
            {
                this.CbGakuKanri.Visible = true;
                this.CbGakuKanri.Checked = true;
            }
            else
            {
                this.CbGakuKanri.Visible = false;
                this.CbGakuKanri.Checked = false;
            }

            //コンボボックスの作成
            Combobox_Ini();
        }
        /// <summary>
        /// [検索] click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // The connection stays open until the using block ends, which is after whichever modal
            // dialog below has closed.
            using (SQLiteConnection cn = new SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cn.Open();
                if (ClsGlobalVar._course == "通信制"
                    && this.CbGakuKanri.Checked)
                {
                    // In multi-grade mode Gakunen is selected as an empty literal, so students of
                    // one class are listed together whatever their grade.
                    strSql = "select "
                    + "SeitoCode"
                    + ",GakusekiNo"
                    + ",Gakka"
                    + ",'' as Gakunen"
                    + ",seito.Class as Class"
                    + ",SyssekiNo"
                    + ",Name"
                    + ",NameKana"
                    + ",SexCD";
                }
                else
                {
                    strSql = "select "
                    + "SeitoCode"
                    + ",GakusekiNo"
                    + ",Gakka"
                    + ",seito.Gakunen as Gakunen"
                    + ",seito.Class as Class"
                    + ",SyssekiNo"
                    + ",Name"
                    + ",NameKana"
                    + ",SexCD";
                }
                // Class.Tannin and Class.FukuTannin come from the left join, so they are null when
                // no Class row matches.
                strSql = strSql
                + ",SeirekiBirthDay,ZaigakuCD,Syussinkou,ParentName,ParentNamekana,PostNo,ParentAddress,Tel,KumiNo"
                + ",Class.Tannin,Class.FukuTannin"
                + " from SeitoDaicyo as seito"
                + " Left join Class";
                if (ClsGlobalVar._course == "通信制"
                    && this.CbGakuKanri.Checked)
                {
                    // In multi-grade mode only Class rows with an empty Gakunen can match, giving
                    // one homeroom entry per class regardless of grade.
                    strSql = strSql
                    + " on '' = Class.Gakunen and seito.Class = Class.Class";
                }
                else
                {
                    strSql = strSql + " on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class";
                }
                var util = new ClsPrintUtility();

                // The 指定なし row's Value is DBNull, so no WHERE clause is added and every student is
                // read.
                if ((Cmb_Class.SelectedValue == DBNull.Value))
                {
                }
                else
                {
                    // 通信制 values hold only the class, e.g. "3" gives one part; other courses give
                    // "Gakunen,Class", e.g. "2,3" gives two parts and filters on Gakunen '2' and
                    // Class '3'.
                    string[] tmpClass = Cmb_Class.SelectedValue.ToString().Split(',');
                    switch (tmpClass.Length)
                    {
                        case 1:
                            // IfNull makes students with a null Class match the empty Value
                            // produced for them in Combobox_Ini; doubling single quotes keeps the
                            // value inside the SQL string literal.
                            strSql = strSql + " Where IfNull(seito.Class, '') = '" + tmpClass[0].Replace("'", "''") + "'";
                            break;
                        case 2:
                            strSql = strSql + " Where seito.Gakunen = '" + tmpClass[0].Replace("'", "''") + "' And IfNull(seito.Class, '') = '" + tmpClass[1].Replace("'", "''") + "'";
                            break;
                    }
                }
                //並び順の追加 ClsGlobalVar._sortSqlKeyには固定の「,」、「Order by」が入る。
                strSql = strSql + ClsGlobalVar._sortSqlKey;

                //replace: Length(Class) -> Length(seito.Class)
                strSql = strSql.Replace("Length(Class)", "Length(seito.Class)");

                // By now the sort key has been appended, with Length(Class) rewritten to
                // seito.Class because the joined Class table also has a Class column.
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = cn;
                cDbW.read();
                // Copy gives wTable its own data, so later edits and the next query do not touch
                // cDbW's table.
                wTable = cDbW.pTable.Copy();
                // 通信制の場合のクラス番号とクラスはここで入れ替える
                if (ClsGlobalVar._course == "通信制")
                {
                    // For 通信制 every row's Class and KumiNo are swapped, e.g. Class "A" with KumiNo
                    // "3" becomes Class "3" and KumiNo "A".
                    var buffKumiNo = "";
                    for (int i = 0; i < wTable.Rows.Count; i++)
                    {
                        buffKumiNo = "";
                        buffKumiNo = wTable.Rows[i]["Class"].ToString();
                        wTable.Rows[i]["Class"] = wTable.Rows[i]["KumiNo"];
                        wTable.Rows[i]["KumiNo"] = buffKumiNo;

                        if (CbGakuKanri.Checked == true)
                        {
                            // Gakunen is blanked again in multi-grade mode, so it stays empty
                            // after the swap.
                            wTable.Rows[i]["Gakunen"] = "";
                        }
                    }
                }


                //レコード数がないときにメッセージを出して終わる
                if (wTable.Rows.Count == 0)
                {
                    // With no rows, the method returns before building a report and this form
                    // stays open for another search.
                    System.Windows.Forms.MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }
                // TryParse leaves tmpDate at DateTime.MinValue when the text cannot be parsed, so
                // an empty or malformed birthday becomes MinValue, not null.
                wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    DateTime tmpDate;
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out tmpDate);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = tmpDate;
                }
                var printData = new ClsPrintData();

                //帳票判定
                printData.ReportNo = 21;
                // The three layout radios share GrpBox1, so one of them is checked and ReportSubNo
                // ends as 1, 2 or 3.
                if (Rbt00ClassMa4.Checked)
                {
                    printData.ReportSubNo = 1;
                }
                if (Rbt01ClassMb4.Checked)
                {
                    printData.ReportSubNo = 2;
                }
                if (Rbt02ClassCa4.Checked)
                {
                    printData.ReportSubNo = 3;
                }

                // G_Kubun is set even when the ID-number group is hidden; it is then 1 from the
                // Load default.
                if (Rbt03McdSeito.Checked)
                {
                    printData.G_Kubun = 1;
                }
                else
                {
                    printData.G_Kubun = 2;
                }

                // A chosen class opens FormM011ClCheck. Otherwise (指定なし) the roster preview is
                // built directly here.
                if (Cmb_Class.SelectedValue != DBNull.Value)
                {
                    // This form is hidden while the check form runs modally, and nothing here
                    // shows it again.
                    this.Hide();
                    FormM011ClCheck tmpFormM011ClCheck = new FormM011ClCheck("Class");
                    string[] tmpClass = Cmb_Class.SelectedValue.ToString().Split(',');
                    switch (tmpClass.Length)
                    {
                        case 1:
                            // A one-part Value (通信制) carries no grade, so Gakunen is left null.
                            printData.Gakunen = null;
                            printData.Kumi = tmpClass[0];
                            break;
                        case 2:
                            printData.Gakunen = tmpClass[0];
                            printData.Kumi = tmpClass[1];
                            break;
                    }
                    // Rows[0] exists because an empty result already returned above; Tannin and
                    // FukuTannin are read from that first row only, with null replaced by an empty
                    // string.
                    printData.Ninzu = this.wTable.Rows.Count;
                    //担任と副担任を取得
                    printData.Tannin = cUtil.FncNullRepStr(this.wTable.Rows[0].Field<string>("Tannin"), "");
                    printData.Fukutannin = cUtil.FncNullRepStr(this.wTable.Rows[0].Field<string>("FukuTannin"), "");
                    tmpFormM011ClCheck._printData = printData;
                    tmpFormM011ClCheck.ShowDialog();
                }
                else
                {
                    ClsReportFactory rptFactory = new ClsReportFactory();

                    // The factory is picked by ReportNo 21, and the layout file by sub number; any
                    // other sub number falls back to A4縦.
                    IReport rpt = rptFactory.CreateReportInstance(printData.ReportNo);

                    switch (printData.ReportSubNo)
                    {
                        //subNoは1,2,3で来ているので再設定
                        case 1:
                            rpt._reportPathName = "report\\クラス名簿（A4縦）.rrpt";
                            break;
                        case 2:
                            rpt._reportPathName = "report\\クラス名簿（B4横）.rrpt";
                            break;
                        case 3:
                            rpt._reportPathName = "report\\クラス名簿（A4横）.rrpt";
                            break;
                        default:
                            rpt._reportPathName = "report\\クラス名簿（A4縦）.rrpt";
                            break;
                    }
                    // The layout JSON is read from the chosen path, and printData is added to the
                    // report's global scope before the data is filled in.
                    Report report = new Report(jp.co.systembase.json.Json.Read(rpt.GetReportPathName()));
                    rpt.Report = report;
                    rpt.CreateGlobalScopeAdd(printData);
                    report = rpt.Report;

                    // wTable is passed to PrintData_SpaceToNull before it becomes the report's
                    // data source.
                    ClsPrintGlobal.PrintData_SpaceToNull(wTable);
                    report.Fill(new jp.co.systembase.report.data.ReportDataSource(wTable));

                    ReportPages pages = report.GetPages();


                    // The rendered pages go to a Printer, and the preview opens modally, fitted to
                    // the window.
                    Printer printer = new Printer(pages);
                    this.Hide();
                    FmPrintPreview frm = new FmPrintPreview(printer);
                    frm.StartUpZoomFit = true;
                    frm.ShowDialog();
                }
            }
        }
        /// <summary>
        /// クラス名簿（B4）のときに、印刷種別を表示
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Rbt01ClassMb4_CheckedChanged(object sender, EventArgs e)
        {
            // The ID-number choice is shown only while the B4 layout is selected; this handler
            // also runs when B4 is unchecked by another radio.
            if (Rbt01ClassMb4.Checked)
            {
                this.lblMibunCD.Visible = true;
                this.GrpBox2.Visible = true;
                this.Rbt03McdSeito.Visible = true;
                this.Rbt04McdGakuseki.Visible = true;
            }
            else
            {
                this.lblMibunCD.Visible = false;
                this.GrpBox2.Visible = false;
                this.Rbt03McdSeito.Visible = false;
                this.Rbt04McdGakuseki.Visible = false;
            }
        }
        /// <summary>
        /// FormClassPrint KeyDown
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormM010ClassPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Shift+Enter moves focus backward, and Enter alone moves it forward, wrapping
                // around and including nested controls with a tab stop.
                this.SelectNextControl(this.ActiveControl, (e.KeyData & Keys.Shift) != Keys.Shift, true, true, true);
            }
        }
        /// <summary>
        /// FormClassPrint KeyPress
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormM010ClassPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            //押下されたキーが Enter か
            if (e.KeyChar == '\r')
            {
                //e.Handledに"True"をセットして、キーイベントを処理済みにし、
                //丸に点滅するWindowsシステム音を解除する
                e.Handled = true;
            }
        }

        /// <summary>
        /// Combobox initialize
        /// </summary>
        private void Combobox_Ini()
        {
            // This local variable shadows the strSql field; a course value not listed below leaves
            // it null.
            string strSql = null;

            switch (ClsGlobalVar._course)
            {
                case "通信制":
                    // For 通信制, Value is the class alone, with '' for a null class, and grouping by
                    // Value gives one entry per class; Display uses the ClassMaster name when its
                    // ID matches.
                    strSql = "Select Gakunen, SeitoDaicyo.Class, (CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END) AS Value,((CASE WHEN (SeitoDaicyo.Class Is Null) THEN '' ELSE (CASE WHEN (ClassMaster.Class Is Null) THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)END)) AS Display From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) WHERE ZaigakuCD = '在学' Group BY Value";
                    break;
                case "":
                case "全日制":
                case "定時制":
                    // Value joins grade and class with a comma, e.g. grade 2, class 3 gives "2,3";
                    // Display becomes "2 年 3 組", or "2 年 A 組" when ClassMaster names ID 3 as A.
                    strSql = "Select Gakunen, SeitoDaicyo.Class, ((CASE WHEN Gakunen Is Null THEN '' ELSE Gakunen END) || ',' ||(CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END)) AS Value,((CASE WHEN (Gakunen Is Null Or Gakunen = '') THEN '' ELSE (Gakunen || ' 年 ') END) || '' ||(CASE WHEN (SeitoDaicyo.Class  Is Null Or SeitoDaicyo.Class ='') THEN '' ELSE (CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class ='') THEN (SeitoDaicyo.Class || ' 組') ELSE (ClassMaster.Class || ' 組') END)END)) AS Display From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) WHERE ZaigakuCD = '在学' Group BY Value";
                    break;
            }
            //read
            using (var cn = new System.Data.SQLite.SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + PrjStudent.Ini.StaticDB.DBPathName;
                cn.Open();

                cDbW = new PrjStudent.Lib.ClsDbSql2();
                cDbW.pConn = cn;
                cDbW.Set(strSql);
                cDbW.read();

                var Comb_List = cDbW.pTable;
                // Sort is 0 for the added 指定なし row and 1 for query rows, so 指定なし always sorts
                // first.
                Comb_List.Columns.Add("Sort", typeof(int));
                //DataRow追加
                DataRow buffDr = Comb_List.NewRow();
                buffDr["Gakunen"] = System.DBNull.Value;
                buffDr["Class"] = System.DBNull.Value;
                // A DBNull Value is the marker btnKensaku_Click tests for to mean no class filter.
                buffDr["Value"] = System.DBNull.Value;
                buffDr["Display"] = "指定なし";
                buffDr["Sort"] = 0;  //並び替えで先頭になるようにするため

                Comb_List.Rows.Add(buffDr);

                foreach (DataRow dr in Comb_List.Rows)
                {
                    // Query rows come back with no Sort value, so each one gets 1 here.
                    if (dr["Sort"] == DBNull.Value)
                        dr["Sort"] = 1;
                    //Gakunen または Class のNullはNg
                    if (dr["Gakunen"] == DBNull.Value)
                        dr["Gakunen"] = "";
                    if (dr["Class"] == DBNull.Value)
                        dr["Class"] = "";
                }
                // AcceptChanges commits the edits so the table holds no pending row changes before
                // it is bound.
                Comb_List.AcceptChanges();

                var dv = new DataView(Comb_List);
                Cmb_Class.ValueMember = "Value";
                Cmb_Class.DisplayMember = "Display";

                switch (ClsGlobalVar._course)
                {
                    case "通信制":
                        // 通信制 values carry no grade, so the list is sorted by class alone after
                        // 指定なし.
                        dv.Sort = "Sort ASC, Class ASC";
                        break;
                    case "":
                    case "全日制":
                    case "定時制":
                        dv.Sort = "Sort ASC, Gakunen ASC, Class ASC";
                        break;
                }
                // Bound after the sort: Mono leaves no row selected when a bound view is re-sorted,
                // where Windows keeps the first (指定なし) row.
                Cmb_Class.DataSource = dv;
            }
        }
    }
}
