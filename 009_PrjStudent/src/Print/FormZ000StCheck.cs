/*
 * Shows a confirmation form filled from _printData and, when the print button is clicked, looks up
 * the student by the code in txt00Code in the SQLite table SeitoDaicyo. It then adds derived
 * columns to the result and fills the report chosen by _printData.ReportNo. Photo and other image
 * maps are attached, the form hides itself, and a modal print preview opens. _printData must be
 * assigned before the form loads, because both the Load handler and the print handler read it.
 * wTable carries the lookup result from the print handler to getImageMap, the kouin image map and
 * TableDataSet. DtInit must run before TableDataSet, which builds rows against printTable's
 * columns. Enter and Shift+Enter move focus between controls.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Data.SQLite;

using System.Windows.Forms;


namespace PrjStudent.Print
{
    public partial class FormZ000StCheck : Form
    {
        /// <summary>
        /// Carries the values shown on load, plus the report number, issue number, graduation date
        /// and flags read when printing; it must be non-null before Load fires, since
        /// FormStCheck_Load dereferences it at once.
        /// </summary>
        public ClsPrintData _printData { get; set; }

        /// <summary>
        /// Replaced on every print click by an instance built from the lookup SQL; the instance
        /// created here is only a placeholder until then.
        /// </summary>
        private PrjStudent.Lib.ClsDbSql2 cDbW = new PrjStudent.Lib.ClsDbSql2();
        /// <summary>
        /// Holds a copy of the lookup result, widened with derived columns; it is the data source
        /// for the report and for both image maps.
        /// </summary>
        private DataTable wTable = new DataTable();
        /// <summary>
        /// Starts with no columns; DtInit gives it its layout, and TableDataSet creates rows
        /// against that layout.
        /// </summary>
        private DataTable printTable = new DataTable();
        private PrjStudent.Lib.ClsUtility cUtil = new PrjStudent.Lib.ClsUtility();

        /// <summary>
        /// Set only by the one-argument constructor; it stays null when the parameterless
        /// constructor is used.
        /// </summary>
        private string _PrPgName;

        /// <summary>
        /// Backing field for pDr; nothing else in this class reads or writes it.
        /// </summary>
        private DataRow _dr;
        /// <summary>
        /// Shared by the print handler and CreateSQL; each overwrites it completely, so it never
        /// holds a value between calls that matters.
        /// </summary>
        private string strSql;

        public FormZ000StCheck()
        {
            InitializeComponent();
        }
        public FormZ000StCheck(string pName)
        {
            InitializeComponent();
            // Stores the caller-supplied name after the controls exist, so the designer setup does
            // not depend on it.
            this._PrPgName = pName;
        }

        public DataRow pDr
        {
            get
            {
                return this._dr;
            }
            set
            {
                this._dr = value;
            }
        }

        /// <summary>
        /// Runs the whole print path in one pass: query by code, derive columns per row, pick and
        /// fill the report, register image loaders, then show a modal preview; the connection stays
        /// open until that preview closes.
        /// </summary>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            //
            // 印刷処理
            //
            using (var conn = new SQLiteConnection())          //DBオープンで使用する
            {
                //=====<DB接続>===========================
                conn.ConnectionString = "Data Source = " + PrjStudent.Ini.StaticDB.DBPathName;                  //パス名込でのフアイル名を指定する
                // The connection belongs to the using block and is disposed only after ShowDialog
                // below returns.
                conn.Open();

                strSql = "select *";            //SQL文を作る
                strSql += " from SeitoDaicyo";
                // Trims the entered code and doubles each single quote, so an entry of A'1 ends up
                // as the literal 'A''1'; every matching row is read, and the loop below handles
                // more than one.
                strSql += " where SeitoCode ='" + this.txt00Code.Text.Trim().Replace("'", "''") + "'";

                //===<クエリ作成>=====================================
                cDbW = new PrjStudent.Lib.ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();            //読込実行

                // Works on a copy so the added columns and edited values do not change
                // cDbW.pTable; because the copy is fresh on each click, re-adding the columns on a
                // second print raises no duplicate-column error.
                wTable = cDbW.pTable.Copy();             //データテーブル

                wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                if (_printData.ReportNo == 3 || _printData.ReportNo == 4)
                {
                    wTable.Columns.Add("HakkoNoCast", typeof(string));
                    wTable.Columns.Add("SotugyodayCast", typeof(DateTime));
                }
                wTable.Columns.Add("Pic", typeof(int));

                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    //生年月日の変換（和暦―>西暦）
                    DateTime dt;
                    // When parsing fails, including DBNull, which ToString turns into an empty
                    // string, dt keeps default(DateTime), so the row gets 0001-01-01 instead of an
                    // exception.
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out dt);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = dt;

                    // The row index is the key getImageMap uses in map.Add(i, ...), so the photo
                    // for row 0 is stored and looked up under 0.
                    wTable.Rows[i]["Pic"] = i;  //画像Mapのキーを入れる

                    // For the 通信制 course, Class is overwritten with KumiNo's text before the
                    // report sees it.
                    if (ClsGlobalVar._course == "通信制")
                    {//通信制
                        //学年-クラス ⇒ クラス-組
                        wTable.Rows[i]["Class"] = wTable.Rows[i]["KumiNo"].ToString();
                    }
                    if (_printData.ReportNo == 3 || _printData.ReportNo == 4)
                    {//卒業証明書・卒業証書
                        // Records whether a numeric issue number was obtained; the catches reset
                        // it and iHakkoNo, so a non-numeric HakkoNo leads to a null HakkoNoCast.
                        bool flg = false;
                        int iHakkoNo = 0;
                        if (_printData.ReportNo == 3 && _printData.PrtHakko && _printData.HakkoNo != null)
                        {
                            //印刷の場合、発行番号を入れる
                            try
                            {
                                iHakkoNo = int.Parse(_printData.HakkoNo);
                                flg = true;
                            }
                            catch (FormatException)
                            {
                                iHakkoNo = 0;
                                flg = false;
                            }

                        }
                        else if (_printData.ReportNo == 4 && _printData.HakkoNo != null)
                        {//卒業証書

                            //印刷の場合、発行番号を入れる
                            try
                            {
                                iHakkoNo = int.Parse(_printData.HakkoNo);
                                flg = true;
                            }
                            catch (FormatException)
                            {
                                iHakkoNo = 0;
                                flg = false;
                            }
                        }

                        // Issue numbers run consecutively from the given start: HakkoNo "100" with
                        // three rows gives "100", "101" and "102".
                        if (flg)
                            wTable.Rows[i]["HakkoNoCast"] = (iHakkoNo + i).ToString();
                        else 
                            wTable.Rows[i]["HakkoNoCast"] = null;

                        // Every row receives the same graduation date taken from _printData.
                        wTable.Rows[i]["SotugyodayCast"] = _printData.SotugyoYMD;
                    }

                    // Report 6 always reads row 0, whatever i is, so Nendo is recomputed
                    // identically on each pass; it is built as the short era name plus NyugakuNen
                    // plus "/04/02" and converted to a Western date.
                    if (this._printData.ReportNo == 6)
                    {
                        //在学証明書
                        string gengo = PrjStudent.Lib.ClsUtility.GetGengoShortNameToWago(wTable.Rows[0]["NyugakuNenGengo"].ToString());
                        this._printData.Nendo = PrjStudent.Lib.ClsUtility.WarekiToSeireki(gengo + wTable.Rows[0]["NyugakuNen"].ToString() + "/04/02");

                    }
                }

                // Runs after the row loop, so Gakunen is set to DBNull in every row when the
                // course is 通信制 and PrnGakunenTsu is false.
                if (ClsGlobalVar._course == "通信制")
                {//通信制
                    if (!this._printData.PrnGakunenTsu)
                    {//学年を見る設定になっていない、通信の場合
                        foreach (DataRow dr in wTable.Rows)
                        {
                            dr["Gakunen"] = System.DBNull.Value;
                        }
                    }
                }

                ClsReportFactory factory = new ClsReportFactory();
                IReport iReport = factory.CreateReportInstance(this._printData.ReportNo);

                jp.co.systembase.report.ReportSetting setting = new jp.co.systembase.report.ReportSetting();
                setting.Logger = new PrjStudent.Print.MyReportLogger();
                jp.co.systembase.report.Report frmReport = new jp.co.systembase.report.Report(
                                        jp.co.systembase.json.Json.Read(iReport.GetReportPathName()), setting
                                    );
                iReport.Report = frmReport;

                //SQL条件で使えそうなパラメータを作る
                iReport.CreateGlobalScopeAdd(_printData);

                frmReport = iReport.Report;

                //印字前に、空白文字を NULL に変換（SQL条件で空白指定できないので）
                PrjStudent.Print.Sotugyo.ClsPrintGlobal.PrintData_SpaceToNull(wTable);

                // GetPages lays out pages from the data filled here, so any change to wTable after
                // this line does not reach the printout.
                frmReport.Fill(new jp.co.systembase.report.data.ReportDataSource(wTable));
                jp.co.systembase.report.ReportPages pages = frmReport.GetPages();
                jp.co.systembase.report.renderer.gdi.Printer printer = new jp.co.systembase.report.renderer.gdi.Printer(pages);

                //写真をセットするため
                jp.co.systembase.report.renderer.ImageMap map = getImageMap(wTable);
                // Registers the photo map under the name "image"; its keys match each row's Pic
                // value.
                printer.ImageLoaderMap.Add("image", new jp.co.systembase.report.renderer.gdi.imageloader.GdiImageLoader(map));

                ClsImageMap clsIMap = new ClsImageMap();
                // Builds a second image map from the same rows, for the "kouinImage" loader.
                jp.co.systembase.report.renderer.ImageMap kimage = clsIMap.GetKouinImageMap(wTable);

                // The "kouinImage" loader is registered only when that map holds at least one
                // entry.
                if (kimage.Count() > 0)
                {
                    printer.ImageLoaderMap.Add("kouinImage", new jp.co.systembase.report.renderer.gdi.imageloader.GdiImageLoader(kimage));
                }

                // Nothing in this handler shows the form again after the preview closes.
                this.Hide();        //印刷プレビュー出力時、子画面が表示されていると、動作がおかしくなるので、非表示処理を追加したため。

                jp.co.systembase.report.renderer.gdi.FmPrintPreview viewer = new jp.co.systembase.report.renderer.gdi.FmPrintPreview(printer);
                viewer.StartUpZoomFit = true;

                // Blocks until the preview window closes; only then does the using block end and
                // dispose the connection.
                viewer.ShowDialog();
            }
        }

        /// <summary>
        /// Returns a SELECT of the listed SeitoDaicyo columns with no WHERE clause, so it would
        /// match every row; it also overwrites strSql.
        /// </summary>
        private string CreateSQL()
        {
            strSql = "";
            strSql += "SELECT ";
            strSql += "    SeitoCode ";
            strSql += "   ,GakusekiNo ";
            strSql += "   ,Gakka ";
            strSql += "   ,Gakunen ";
            strSql += "   ,Class ";          
            strSql += "   ,SakuinNo ";
            strSql += "   ,SyssekiNo ";
            strSql += "   ,NAME ";
            strSql += "   ,NameKana ";
            strSql += "   ,Sex ";
            strSql += "   ,GengoBirthday ";
            strSql += "   ,BirthDay ";
            strSql += "   ,Nenrei ";
            strSql += "   ,ZaigakuCD ";
            strSql += "   ,NyugakuNen ";
            strSql += "   ,SotugyoGengo ";
            strSql += "   ,SotugyoNen ";
            strSql += "   ,Syussinkou ";
            strSql += "   ,BrotherCD ";
            strSql += "   ,TugakuType ";
            strSql += "   ,BycicleNo ";
            strSql += "   ,ParentName ";
            strSql += "   ,ParentNamekana ";
            strSql += "   ,PostNo ";
            strSql += "   ,ParentAddress ";
            strSql += "   ,Tel ";
            strSql += "   ,Place ";
            strSql += "   ,GesyukuPostNo ";
            strSql += "   ,GesyukuAddress ";
            strSql += "   ,GesyukuTel ";
            strSql += "   ,Tekiyo ";
            strSql += "   ,TentaiYMD ";
            strSql += "   ,TentaiNendo ";
            strSql += "   ,SyusyokuSingakuSaki ";
            strSql += "   ,SyosyoNo ";
            strSql += "   ,NewClass ";
            strSql += "   ,Tannin ";
            strSql += "   ,MeihyoHead ";
            strSql += "   ,NenKumi ";
            strSql += "   ,KumiNo ";
            strSql += "   ,No ";
            strSql += "   ,Flag ";
            strSql += "   ,Dot ";
            strSql += "   ,Gengo2 ";
            strSql += "   ,GakkaCD ";
            strSql += "   ,ClassCD ";
            strSql += "   ,SexCD ";
            strSql += "   ,SogyoKo ";
            strSql += "   ,SeirekiBirthDay";
            strSql += "   ,SeirekiSotugyoYear ";
            strSql += "FROM ";
            strSql += "    SeitoDaicyo ";

            return strSql;
        }

        /// <summary>
        /// Fills the read-only view from _printData and converts the birthday to its era-and-kanji
        /// form; printing reads only txt00Code, so editing the code box changes which student is
        /// printed, while editing the other boxes has no effect on the output.
        /// </summary>
        private void FormStCheck_Load(object sender, EventArgs e)
        {
            this.txt00Code.Text    = _printData.StudentCD;
            this.txt01Name.Text    = _printData.Name;
            this.txt02Gakka.Text   = _printData.Gakka;
            this.txt03Gakunen.Text = _printData.Gakunen;
            this.txt04Birthday.Text = PrjStudent.Lib.ClsUtility.SeirekiToWarekiKanji(_printData.Birthday);
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it and, through the designer's Dispose override, also
            // releases components.
            Dispose();
        }

        private void SetTugakuprint()
        {
        }
        #region [DtInit テーブル定義]
        /// <summary>
        /// Rows are cleared but the columns are always added, so calling this a second time on the
        /// same instance throws a duplicate-column exception; call it once.
        /// </summary>
        private void DtInit()
        {
            this.printTable.Rows.Clear();

            this.printTable.Columns.Add("SeitoCode", typeof(string));
            this.printTable.Columns.Add("GakusekiNo", typeof(string));
            this.printTable.Columns.Add("Gakka", typeof(string));
            this.printTable.Columns.Add("Gakunen", typeof(string));
            this.printTable.Columns.Add("Class", typeof(string));
            this.printTable.Columns.Add("SakuinNo", typeof(string));
            this.printTable.Columns.Add("SyssekiNo", typeof(string));
            this.printTable.Columns.Add("Name", typeof(string));
            this.printTable.Columns.Add("NameKana", typeof(string));
            this.printTable.Columns.Add("Sex", typeof(string));
            this.printTable.Columns.Add("GengoBirthday", typeof(string));
            this.printTable.Columns.Add("BirthDay", typeof(string));
            this.printTable.Columns.Add("Nenrei", typeof(string));
            this.printTable.Columns.Add("ZaigakuCD", typeof(string));
            this.printTable.Columns.Add("NyugakuNen", typeof(string));
            this.printTable.Columns.Add("SotugyoGengo", typeof(string));
            this.printTable.Columns.Add("SotugyoNen", typeof(string));
            this.printTable.Columns.Add("Syussinkou", typeof(string));
            this.printTable.Columns.Add("BrotherCD", typeof(string));
            this.printTable.Columns.Add("TugakuType", typeof(string));
            this.printTable.Columns.Add("BycicleNo", typeof(string));
            this.printTable.Columns.Add("ParentName", typeof(string));
            this.printTable.Columns.Add("ParentNamekana", typeof(string));
            this.printTable.Columns.Add("PostNo", typeof(string));
            this.printTable.Columns.Add("ParentAddress", typeof(string));
            this.printTable.Columns.Add("Tel", typeof(string));
            this.printTable.Columns.Add("Place", typeof(string));
            this.printTable.Columns.Add("GesyukuPostNo", typeof(string));
            this.printTable.Columns.Add("GesyukuAddress", typeof(string));
            this.printTable.Columns.Add("GesyukuTel", typeof(string));
            this.printTable.Columns.Add("Tekiyo", typeof(string));
            this.printTable.Columns.Add("TentaiYMD", typeof(string));
            this.printTable.Columns.Add("TentaiNendo", typeof(string));
            this.printTable.Columns.Add("SyusyokuSingakuSaki", typeof(string));
            this.printTable.Columns.Add("SyosyoNo", typeof(string));
            this.printTable.Columns.Add("NewClass", typeof(string));
            this.printTable.Columns.Add("Tannin", typeof(string));
            this.printTable.Columns.Add("MeihyoHead", typeof(string));
            this.printTable.Columns.Add("NenKumi", typeof(string));
            this.printTable.Columns.Add("KumiNo", typeof(string));
            this.printTable.Columns.Add("No", typeof(string));
            this.printTable.Columns.Add("Flag", typeof(string));
            this.printTable.Columns.Add("Dot", typeof(string));
            this.printTable.Columns.Add("Gengo2", typeof(string));
            this.printTable.Columns.Add("GakkaCD", typeof(string));
            this.printTable.Columns.Add("ClassCD", typeof(string));
            this.printTable.Columns.Add("SexCD", typeof(string));
            this.printTable.Columns.Add("SogyoKo", typeof(string));
            // SeirekiBirthDay is the only DateTime column, matching the DateTime that TableDataSet
            // writes into it.
            this.printTable.Columns.Add("SeirekiBirthDay", typeof(DateTime));
            this.printTable.Columns.Add("SeirekiSotugyoYear", typeof(string));
        }
        #endregion
        #region [TableDataSet テーブルデータコピー]
        /// <summary>
        /// テーブルデータコピー
        /// </summary>
        private void TableDataSet()
        {
            // Creates one printTable row per wTable row and passes each string field through
            // FncNullRepStr with "" as the replacement argument; it needs DtInit first, or the
            // named columns do not exist and the assignments throw.
            for (int i = 0; i < this.wTable.Rows.Count; i++)
            {
                DataRow dr = this.printTable.NewRow();

                dr["SeitoCode"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SeitoCode"), "");
                dr["GakusekiNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GakusekiNo"), "");
                dr["Gakka"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Gakka"), "");
                // Field<string> throws an InvalidCastException if a source column holds a
                // non-string type, so wTable's columns must be string-typed for every field copied
                // this way.
                dr["Gakunen"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Gakunen"), ""); ;
                dr["Class"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Class"), "");
                dr["SakuinNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SakuinNo"), "");
                dr["SyssekiNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SyssekiNo"), "");
                dr["Name"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Name"), "");
                dr["NameKana"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("NameKana"), "");
                dr["Sex"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Sex"), "");
                dr["GengoBirthday"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GengoBirthday"), "");
                dr["BirthDay"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("BirthDay"), "");
                dr["Nenrei"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Nenrei"), "");
                dr["ZaigakuCD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("ZaigakuCD"), "");
                dr["NyugakuNen"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("NyugakuNen"), "");
                dr["SotugyoGengo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SotugyoGengo"), "");
                dr["SotugyoNen"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SotugyoNen"), "");
                dr["Syussinkou"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Syussinkou"), "");
                dr["BrotherCD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("BrotherCD"), "");
                dr["TugakuType"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("TugakuType"), "");
                dr["BycicleNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("BycicleNo"), "");
                dr["ParentName"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("ParentName"), "");
                dr["ParentNamekana"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("ParentNamekana"), "");
                dr["PostNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("PostNo"), "");
                dr["ParentAddress"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("ParentAddress"), "");
                dr["Tel"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Tel"), "");
                dr["Place"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Place"), "");
                dr["GesyukuPostNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GesyukuPostNo"), "");
                dr["GesyukuAddress"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GesyukuAddress"), "");
                dr["GesyukuTel"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GesyukuTel"), "");
                dr["Tekiyo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Tekiyo"), "");
                dr["TentaiYMD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("TentaiYMD"), "");
                dr["TentaiNendo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("TentaiNendo"), "");
                dr["SyusyokuSingakuSaki"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SyusyokuSingakuSaki"), "");
                dr["SyosyoNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SyosyoNo"), "");
                dr["NewClass"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("NewClass"), "");
                dr["Tannin"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Tannin"), "");
                dr["MeihyoHead"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("MeihyoHead"), "");
                dr["NenKumi"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("NenKumi"), "");
                dr["KumiNo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("KumiNo"), "");
                dr["No"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("No"), "");
                dr["Flag"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Flag"), "");
                dr["Dot"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Dot"), "");
                dr["Gengo2"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("Gengo2"), "");
                dr["GakkaCD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("GakkaCD"), "");
                dr["ClassCD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("ClassCD"), "");
                dr["SexCD"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SexCD"), "");
                dr["SogyoKo"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SogyoKo"), "");
                DateTime dsb;
                // As in the print handler, an unparsable or null date leaves dsb at
                // default(DateTime).
                DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out dsb);
                dr["SeirekiBirthDay"] = dsb;
                dr["SeirekiSotugyoYear"] = cUtil.FncNullRepStr(wTable.Rows[i].Field<string>("SeirekiSotugyoYear"), "");
            }
        }
        #endregion
        #region [FormZ000StCheck_KeyDown キー送信]
        private void FormZ000StCheck_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter：Tab送り時、Shift時は逆方向フォーカス移動、Shift未使用時は、そのまま順方向
            if (e.KeyCode == Keys.Return)
            {
                // Moves forward when Shift is up and backward when it is held, visiting only tab
                // stops inside nested containers and wrapping from the last control to the first.
                this.SelectNextControl(this.ActiveControl, (e.KeyData & Keys.Shift) != Keys.Shift, true, true, true);
            }
        }

        /// <summary>
        /// EnterKey悪音消防
        /// </summary>
        private void FormZ000StCheck_KeyPress(object sender, KeyPressEventArgs e)
        {
            // 改行(Enter)は処理しない
            if (e.KeyChar == '\r')
            {
                // KeyPreview is true, so the form sees this key first; marking it handled stops
                // the control from acting on the Enter character.
                e.Handled = true;
            }
        }
        #endregion

        #region [getImageMap 画像MPA取得]
        /// <summary>
        /// 画像MPA取得
        /// </summary>
        /// <param name="PrTbl"></param>
        /// <returns></returns>
        private static jp.co.systembase.report.renderer.ImageMap getImageMap(DataTable PrTbl)
        {
            // The map is keyed by row index and holds one Bitmap for each row whose photo file
            // exists; rows without a file get no entry.
            jp.co.systembase.report.renderer.ImageMap map = new jp.co.systembase.report.renderer.ImageMap();

            // Photos sit in a Pic folder next to the database file, which is created if absent; a
            // student with code 1234 is read from that folder's 1234.jpg.
            string picsPath = System.IO.Path.GetDirectoryName(PrjStudent.Ini.StaticDB.DBPathName) + "\\Pic";
            if (!System.IO.Directory.Exists(picsPath))
            {
                System.IO.Directory.CreateDirectory(picsPath);
            }

            for (int i = 0; i < PrTbl.Rows.Count; i++)
            {
                string filePath = "";

                int n = 0;
                bool success = int.TryParse(PrTbl.Rows[i]["SeitoCode"].ToString(), out n);

                // Rows with an empty SeitoCode, including DBNull, get no path and so never get an
                // image.
                if (!string.IsNullOrEmpty(PrTbl.Rows[i]["SeitoCode"].ToString()))
                {
                    //イメージファイルのファイル名は固定です。SeitoCode.jpg
                    filePath = picsPath + "\\" + PrTbl.Rows[i]["SeitoCode"].ToString() + ".jpg";

                }
                else
                {
                    filePath = "";
                }

                if (!string.IsNullOrEmpty(filePath))
                {
                    if (System.IO.File.Exists(filePath))
                    {
                        // The Bitmap keeps its file open for as long as it lives, and it is added
                        // under the same row index stored in that row's Pic column.
                        map.Add(i, new Bitmap(filePath));
                    }
                }
            }

            return map;
        }
        #endregion
    }
}
