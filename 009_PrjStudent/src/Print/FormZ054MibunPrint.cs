/*
 * Prints student ID cards for one grade/class as a report preview. Load seeds the issue date, the
 * era letter and the options, then fills the class combo box from SeitoDaicyo. The print button
 * checks the inputs and queries the students of the chosen entry. It prepares a copied DataTable
 * with extra columns, fills report number 5 with school details and the chosen options, and
 * attaches photo and seal image loaders. It then hides the form and shows a modal preview. cDbW,
 * wTable and strSql are reassigned by these handlers, and the combo's Value format, set by the
 * course, decides the shape of the WHERE clause.
 */
#region

using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStudent.Lib;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer;
using jp.co.systembase.report.renderer.gdi;
using jp.co.systembase.report.renderer.gdi.imageloader;
using jp.co.systembase.json;
using System.Data.SQLite;

#endregion

namespace PrjStudent.Print
{
    /// <summary>
    ///     クラス別身分証明書印刷画面
    /// </summary>
    public class FormZ054MibunPrint : Form
    {

        #region フィールド

        // SQL文
        private string strSql;
        #endregion

        #region コンストラクター
        /// <summary>
        ///     コンストラクター
        /// </summary>
        public FormZ054MibunPrint()
        {
            // Wires every event handler below, including Load, which must run before printing
            // because it binds Cmb_Class.
            InitializeComponent();
        }
        #endregion

        #region プロパティー

        //'印刷データ格納クラスオブジェクト参照用のプロパティー

        public ClsPrintData _printData { get; set; }

        #endregion

        #region メソッド

        #region プライベートメソッド
        /// <summary>
        /// Replaced with a new instance in both Combobox_Ini and btnKensaku_Click before use, so
        /// this initial instance only serves as a non-null default.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Holds a copy of the last query result, so the columns added for the report do not touch
        /// cDbW.pTable.
        /// </summary>
        private DataTable wTable = new DataTable();
        /// <summary>
        /// 「戻る」ボタンクリックイベント処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it; the Dispose override below releases the designer
            // components.
            Dispose();
        }

        /// <summary>
        ///     フォームロードイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormMibunS04Print_Load(object sender, EventArgs e)
        {
            //'発行年月日
            msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
            txt00HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");
            // Default options: barcode printed, and the student code used as the ID number.
            RbtBarcodeYes.Checked = true;
            RbtMcodeSeito.Checked = true;
            // Leaves Cmb_Class with no selection, so the user must pick a grade/class before
            // printing.
            Combobox_Ini();
        }

        /// <summary>
        ///     「検索」ボタンクリックイベント処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // With the "00/00/00" mask, an untouched field reads as spaces and slashes, which
            // become "" here and are rejected below.
            var wHakkoYMD = msk00HakkoDate.Text.Replace("/", "").Trim();

            if (wHakkoYMD == "")
            {
                MessageBox.Show("発行日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // -1 is the state Combobox_Ini leaves, meaning nothing was chosen.
            if (Cmb_Class.SelectedIndex == -1)
            {
                MessageBox.Show("学年が入力されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cn.Open();
                strSql = "select *";
                strSql += " from SeitoDaicyo";
                // For the 通信制 course the combo Value is the class alone, giving one part;
                // otherwise it is "Gakunen,Class". For example "2,3" gives Gakunen = '2' and Class
                // = '3'.
                var str = Cmb_Class.SelectedValue.ToString().Split(',');

                switch (str.Length)
                {
                    case 1:       //クラス入力あり
                        // Quotes are doubled so each value stays inside its SQL literal. IfNull
                        // lets an empty combo class match students whose Class is NULL.
                        strSql += " where IfNull(Class, '') = '" + str[0].Replace("'", "''") + "'";
                        break;
                    case 2:       //学年・クラス入力あり
                        strSql += " where Gakunen = '" + str[0].Replace("'", "''") + "'";
                        strSql += " and IfNull(Class, '') = '" + str[1].Replace("'", "''") + "'";
                        break;
                }

                // The global sort key goes after the WHERE clause and sets the row order that the
                // Pic indexes below depend on.
                strSql += ClsGlobalVar._sortSqlKey;
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = cn;
                cDbW.read();
                // The copy lets the later column additions and edits stay out of the table held by
                // cDbW.
                wTable = cDbW.pTable.Copy();
                //'再出力できないので保険措置として追加
                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し",
                        MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    // Returns before the form is hidden, so the user can choose another class.
                    return;
                }
                // Typed DateTime column so the report gets a real date rather than the stored
                // birthday text.
                wTable.Columns.Add("SeirekiBirthDayCast", typeof (DateTime));

                //'add 2015/04/09 画像
                wTable.Columns.Add("Pic", typeof (int));

                for (var i = 0; i < wTable.Rows.Count; i++)
                {
                    DateTime birthDay;
                    // If parsing fails, TryParse leaves birthDay as DateTime.MinValue, and that
                    // value is stored.
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out birthDay);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = birthDay;
                    if (ClsGlobalVar._course == "通信制")
                    {
                        // For the 通信制 course the Class value is replaced by KumiNo as text.
                        wTable.Rows[i]["Class"] = wTable.Rows[i]["KumiNo"].ToString();
                    }
                    // Pic stores the row index; getImageMap keys each photo by the same index, so
                    // rows must not be reordered between here and there.
                    wTable.Rows[i]["Pic"] = i;
                }

                // 身分証明書
                ClsPrintData prtDt = new ClsPrintData();
                // Report number 5 selects the report definition returned by ClsReportFactory
                // below.
                prtDt.ReportNo = 5;

                
                    prtDt.G_name = ClsGlobalVar._schoolName;
                    prtDt.G_jyuusyo = ClsGlobalVar._address;
                    prtDt.G_daihyo = ClsGlobalVar._headmasterName;
                    prtDt.G_Tel = ClsGlobalVar._tel;
               

                //'バーコードを判断
                if (RbtMcodeSeito.Checked)
                {
                    // G_Kubun 1 means the student code is used for the ID number, 0 means the 学籍
                    // number.
                    prtDt.G_Kubun = 1;
                }
                else
                {
                    prtDt.G_Kubun = 0;
                }

                if (RbtBarcodeYes.Checked)
                {
                    // G_BarCD 1 prints the barcode, 0 omits it.
                    prtDt.G_BarCD = 1;
                }
                else
                {
                    prtDt.G_BarCD = 0;
                }

                //'データをセット
                //'発効月日
                var wHakkoWareki = ClsUtility.GetGengoShortNameToWago(txt00HakkoWareki.Text);
                // The era letter is converted and prefixed to the masked yy/MM/dd text, then
                // converted to Gregorian and formatted as yyyy/MM/dd.
                prtDt.HakkoYMD = ClsUtility.WarekiToSeireki(wHakkoWareki + msk00HakkoDate.Text).ToString("yyyy/MM/dd");
                prtDt.Katei = ClsGlobalVar._course;
                //'レポートパス情報
                var fact = new ClsReportFactory();
                // The support object gives the report file path, and the Report instance must be
                // assigned to it before CreateGlobalScopeAdd reads prtDt.
                var support = fact.CreateReportInstance(prtDt.ReportNo);
                //'インスタンス化
                var report = new Report(Json.Read(support.GetReportPathName()));
                support.Report = report;

                //'情報をグローバル変数に格納
                support.CreateGlobalScopeAdd(prtDt);
                //'帳票クラスのテーブル設定
                report = support.Report;


                //'送信元データをテーブルにコピー と Null対応
                Sotugyo.ClsPrintGlobal.PrintData_SpaceToNull(wTable);

                // Filled only after PrintData_SpaceToNull has processed wTable.
                report.Fill(new ReportDataSource(wTable));

                // Pages are produced now, and the image loaders are added to the printer
                // afterwards.
                var pages = report.GetPages(); //  レポートの出力結果を取得
                var printer = new Printer(pages); //  プリンターサービスのインスタンス生成
                //' 2015/04/09 イメージ処理追加
                //' 元画像データ格納用
                ImageMap map = getImageMap(wTable);
                //'プレフィックスを指定（テンプレートに指定した ★ P2_S1.pic1 など）して、 Imageオブジェクトを指定して利用します。
                printer.ImageLoaderMap.Add("image", new GdiImageLoader(map));

                //' ------ 公印対応 ------
                //' 公印画像データ格納用
                ClsImageMap cImageMap = new ClsImageMap();

                //' 公印用画像Map取得
                ImageMap kouinMap = cImageMap.GetKouinImageMap(wTable);

                // The seal loader is registered only when at least one seal image was found.
                if (kouinMap.Count() > 0)
                {
                    //' 公印画像取得時のみprinter.ImageLoaderMapにセットする。
                    printer.ImageLoaderMap.Add("kouinImage", new GdiImageLoader(kouinMap));
                }
                //' ------ 公印対応 end ------


                //'画面非表示
                Hide();
                //'プレビュー画面の表示
                var preview = new FmPrintPreview(printer);
                // The preview opens zoomed to fit; ShowDialog blocks until it closes, and the form
                // stays hidden afterwards.
                preview.StartUpZoomFit = true;
                preview.ShowDialog();
            }
        }
        //'2010/03/01 発効月日を西暦・和暦でチェックするように修正(default:和暦)

        /// <summary>
        ///     「発行日付」バリデートイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void msk00HakkoDate_Validating(object sender, CancelEventArgs e)
        {
            // When the back button is the active control, the check is skipped so the user can
            // leave with an invalid date.
            if (ActiveControl.Name == "btnEnd") return;

            var wGengo = ClsUtility.GetGengoShortNameToWago(txt00HakkoWareki.Text);
            // An era letter that converts to "" skips the date check.
            if (wGengo == "")
            {
                return;
            }
            if (ClsUtility.WarekiDateChk(wGengo + msk00HakkoDate.Text) == false)
            {
                MessageBox.Show("発行日付の入力が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                // Cancel keeps focus in the date field until a valid date is typed.
                e.Cancel = true;
            }
        }

        /// <summary>
        ///     「学年」バリデートイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txt01Gakunen_Validating(object sender, CancelEventArgs e)
        {
            // txt01Gakunen is hidden; this handler accepts any value.
            return;
        }

        /// <summary>
        ///     「クラス」バリデートイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txt02Class_Validating(object sender, CancelEventArgs e)
        {
            // txt02Class is hidden; this handler accepts any value.
            return;
        }

        /// <summary>
        ///     フォームキーダウンイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormZ054MibunPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // KeyPreview is on, so Enter moves focus forward and Shift+Enter moves it back,
                // from any control.
                SelectNextControl(ActiveControl, !((e.KeyData & Keys.Shift) == Keys.Shift), true, true, true);
            }
        }

        private void txt00HakkoWareki_Validated(object sender, EventArgs e)
        {
            // Upper-cases the era letter so the conversion gets the same letter however it was
            // typed.
            txt00HakkoWareki.Text = txt00HakkoWareki.Text.ToUpper();
        }

        /// <summary>
        /// 「発行日」遷移イベント（選択反転）
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            msk00HakkoDate.Focus();
            // Selecting all on entry lets new digits replace the old date instead of being
            // inserted into it.
            msk00HakkoDate.SelectAll();
        }

        private void FormZ054MibunPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Marks the Enter character handled so it is not passed to the control after KeyDown
            // has moved focus.
            if (e.KeyChar == (char) 13)
            {
                e.Handled = true;
            }
        }

        /// <summary>
        ///     コンボボックス作成
        /// </summary>
        private void Combobox_Ini()
        {
            string strsql = null;
            DataTable dt;

            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cn.Open();
                cDbW = new ClsDbSql2();
                cDbW.pConn = cn;

                // 通信制 groups by class alone, with Value as the class code. The other courses group
                // by "Gakunen,Class", with Display such as "2 年 3 組". When ClassMaster has a name
                // for the class ID, that name replaces the code in Display.
                switch (ClsGlobalVar._course)
                {
                    case "通信制":
                        //'学年コンボボックスの作成
                        strsql =
                            "Select Gakunen, SeitoDaicyo.Class, (CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END) AS Value," +
                            "((CASE WHEN (SeitoDaicyo.Class Is Null Or SeitoDaicyo.Class = '') THEN '' ELSE " +
                            "(CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)" +
                            "END)) AS Display " +
                            "From SeitoDaicyo " +
                            "LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) " +
                            "WHERE ZaigakuCD = '在学' Group BY Value";
                        break;
                    case "":
                    case "全日制":
                    case "定時制":
                        //'学年・クラスコンボボックスの作成
                        strsql =
                            "Select Gakunen, SeitoDaicyo.Class, ((CASE WHEN Gakunen Is Null THEN '' ELSE Gakunen END) || ',' ||" +
                            "(CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END)) AS Value," +
                            "((CASE WHEN (Gakunen Is Null Or Gakunen = '') THEN '' ELSE (Gakunen || ' 年 ') END) || '' ||" +
                            "(CASE WHEN (SeitoDaicyo.Class  Is Null Or SeitoDaicyo.Class  = '') THEN '' ELSE " +
                            "(CASE WHEN (ClassMaster.Class Is Null Or ClassMaster.Class = '') THEN (SeitoDaicyo.Class || ' 組') ELSE (ClassMaster.Class || ' 組') END)" +
                            "END)) AS Display " +
                            "From SeitoDaicyo " +
                            "LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) " +
                            "WHERE ZaigakuCD = '在学' Group BY Value";
                        break;
                }

                cDbW.Set(strsql);
                cDbW.read();
                dt = cDbW.pTable;

                //'フィールド内の値がnullの場合は'で上書きする
                foreach (DataRow alInsertRows in dt.Rows)
                {
                    // NULL grade or class becomes "" so the DataView sort and the combo values see
                    // empty strings rather than DBNull.
                    if (alInsertRows["Gakunen"] == DBNull.Value)
                    {
                        alInsertRows["Gakunen"] = "";
                    }
                    if (alInsertRows["Class"] == DBNull.Value)
                    {
                        alInsertRows["Class"] = "";
                    }
                }

                // Accepting the edits keeps the replaced values from staying pending changes in
                // the table.
                dt.AcceptChanges();

                var dv = new DataView(dt);
                Cmb_Class.ValueMember = "Value";
                Cmb_Class.DisplayMember = "Display";
                // ValueMember and DisplayMember are set before DataSource so binding uses them at
                // once.
                Cmb_Class.DataSource = dv;

                switch (ClsGlobalVar._course)
                {
                    case "通信制":
                        // The sort is applied to the bound view, so the combo list reorders in
                        // place.
                        dv.Sort = "Class ASC";
                        break;
                    case "":
                    case "全日制":
                    case "定時制":
                        dv.Sort = "Gakunen ASC, Class ASC";
                        break;
                }
            }
            // Binding selects the first row, so this clears it to force an explicit choice.
            Cmb_Class.SelectedIndex = -1;            //コンボボックス内の内容クリア
        }

        /// <summary>
        ///     画像情報の取得
        /// </summary>
        /// <param name="PrTbl">印刷データ</param>
        /// <returns></returns>
        private static ImageMap getImageMap(DataTable PrTbl)
        {
            // Photos are read from a Pic folder next to the database file, named SeitoCode.jpg.
            // Each is keyed by row index to match the Pic column, and rows with an empty code or
            // no file get no entry. The folder is created if it is missing.
            var map = new ImageMap();
                // 写真画像Pathの取得
            var dbDir = Path.GetDirectoryName(Ini.StaticDB.DBPathName);
                // 写真のpath
            var picPath = dbDir + @"\Pic";
                // 写真フォルダが存在しない場合
            if (!Directory.Exists(picPath))
            {
                    //      存在チェック用のDir存在チェック　作成
                Directory.CreateDirectory(picPath);
            }

                // 該当データ分
            for (var i = 0; i < PrTbl.Rows.Count; i++)
            {
                var fileName = "";
                // A row whose SeitoCode is empty or DBNull produces no file name.
                if (!string.IsNullOrEmpty(PrTbl.Rows[i]["SeitoCode"].ToString()))
                    {
                        fileName = picPath + @"\" + PrTbl.Rows[i]["SeitoCode"] + ".jpg";
                    }
                else
                {
                    fileName = "";
                }

                if (!string.IsNullOrEmpty(fileName))
                {
                    if (File.Exists(fileName))
                    {
                        map.Add(i, new Bitmap(fileName));
                    }
                }
            }
            return map;
        }

        #endregion

        #endregion

        #region イベント
        #endregion

        #region  Windows フォーム デザイナで生成されたコード 

        /// <summary>
        /// Only disposed by the Dispose override when it is non-null.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        ///     使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">
        ///     マネージ リソースが破棄される場合 true、破棄されない場合は false です。
        /// </param>
        protected override void Dispose(bool disposing)
        {
            // Components are released only on an explicit dispose, not on a finalizer call.
            if (disposing)
            {
                if (!(components == null))
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        ///     デザイナ サポートに必要なメソッドです。このメソッドの内容を
        ///     コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ054MibunPrint));
            this.label8 = new System.Windows.Forms.Label();
            this.txt02Class = new System.Windows.Forms.TextBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.GrpBox2 = new System.Windows.Forms.GroupBox();
            this.RbtMcodeGakuseki = new System.Windows.Forms.RadioButton();
            this.RbtMcodeSeito = new System.Windows.Forms.RadioButton();
            this.label5 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.RbtBarcodeNo = new System.Windows.Forms.RadioButton();
            this.RbtBarcodeYes = new System.Windows.Forms.RadioButton();
            this.label7 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.txt00HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.msk00HakkoDate = new System.Windows.Forms.MaskedTextBox();
            this.lblHakkoDate = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txt01Gakunen = new System.Windows.Forms.TextBox();
            this.lblGakunen = new System.Windows.Forms.Label();
            this.Cmb_Class = new System.Windows.Forms.ComboBox();
            this.GrpBox2.SuspendLayout();
            this.GrpBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label8.Location = new System.Drawing.Point(99, 205);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(204, 15);
            this.label8.TabIndex = 8;
            this.label8.Text = "２．クラスを入力してください。";
            // 
            // txt02Class
            // 
            this.txt02Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02Class.Location = new System.Drawing.Point(478, 248);
            this.txt02Class.Name = "txt02Class";
            this.txt02Class.Size = new System.Drawing.Size(81, 22);
            this.txt02Class.TabIndex = 13;
            this.txt02Class.Visible = false;
            this.txt02Class.Validating += new System.ComponentModel.CancelEventHandler(this.txt02Class_Validating);
            // 
            // lblClass
            // 
            this.lblClass.BackColor = System.Drawing.Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = System.Drawing.Color.White;
            this.lblClass.Location = new System.Drawing.Point(371, 248);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new System.Drawing.Size(100, 23);
            this.lblClass.TabIndex = 12;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblClass.Visible = false;
            // 
            // GrpBox2
            // 
            this.GrpBox2.Controls.Add(this.RbtMcodeGakuseki);
            this.GrpBox2.Controls.Add(this.RbtMcodeSeito);
            this.GrpBox2.Location = new System.Drawing.Point(221, 408);
            this.GrpBox2.Name = "GrpBox2";
            this.GrpBox2.Size = new System.Drawing.Size(399, 50);
            this.GrpBox2.TabIndex = 18;
            this.GrpBox2.TabStop = false;
            // 
            // RbtMcodeGakuseki
            // 
            this.RbtMcodeGakuseki.AutoSize = true;
            this.RbtMcodeGakuseki.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtMcodeGakuseki.Location = new System.Drawing.Point(218, 16);
            this.RbtMcodeGakuseki.Name = "RbtMcodeGakuseki";
            this.RbtMcodeGakuseki.Size = new System.Drawing.Size(144, 19);
            this.RbtMcodeGakuseki.TabIndex = 1;
            this.RbtMcodeGakuseki.TabStop = true;
            this.RbtMcodeGakuseki.Text = "学籍番号を使う";
            this.RbtMcodeGakuseki.UseVisualStyleBackColor = true;
            // 
            // RbtMcodeSeito
            // 
            this.RbtMcodeSeito.AutoSize = true;
            this.RbtMcodeSeito.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtMcodeSeito.Location = new System.Drawing.Point(34, 17);
            this.RbtMcodeSeito.Name = "RbtMcodeSeito";
            this.RbtMcodeSeito.Size = new System.Drawing.Size(161, 19);
            this.RbtMcodeSeito.TabIndex = 0;
            this.RbtMcodeSeito.TabStop = true;
            this.RbtMcodeSeito.Text = "生徒コードを使う";
            this.RbtMcodeSeito.UseVisualStyleBackColor = true;
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Navy;
            this.label5.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(114, 421);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(100, 23);
            this.label5.TabIndex = 17;
            this.label5.Text = "身分証明番号";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.Navy;
            this.label3.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(114, 349);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(100, 23);
            this.label3.TabIndex = 15;
            this.label3.Text = "バーコード";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // GrpBox1
            // 
            this.GrpBox1.Controls.Add(this.RbtBarcodeNo);
            this.GrpBox1.Controls.Add(this.RbtBarcodeYes);
            this.GrpBox1.Location = new System.Drawing.Point(221, 334);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(399, 50);
            this.GrpBox1.TabIndex = 16;
            this.GrpBox1.TabStop = false;
            // 
            // RbtBarcodeNo
            // 
            this.RbtBarcodeNo.AutoSize = true;
            this.RbtBarcodeNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtBarcodeNo.Location = new System.Drawing.Point(218, 18);
            this.RbtBarcodeNo.Name = "RbtBarcodeNo";
            this.RbtBarcodeNo.Size = new System.Drawing.Size(76, 19);
            this.RbtBarcodeNo.TabIndex = 1;
            this.RbtBarcodeNo.TabStop = true;
            this.RbtBarcodeNo.Text = "な　し";
            this.RbtBarcodeNo.UseVisualStyleBackColor = true;
            // 
            // RbtBarcodeYes
            // 
            this.RbtBarcodeYes.AutoSize = true;
            this.RbtBarcodeYes.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.RbtBarcodeYes.Location = new System.Drawing.Point(34, 17);
            this.RbtBarcodeYes.Name = "RbtBarcodeYes";
            this.RbtBarcodeYes.Size = new System.Drawing.Size(76, 19);
            this.RbtBarcodeYes.TabIndex = 0;
            this.RbtBarcodeYes.TabStop = true;
            this.RbtBarcodeYes.Text = "あ　り";
            this.RbtBarcodeYes.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label7.Location = new System.Drawing.Point(99, 306);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(262, 15);
            this.label7.TabIndex = 14;
            this.label7.Text = "３．印刷オプションを指定してください。";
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
            // msk00HakkoDate
            // 
            this.msk00HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00HakkoDate.Location = new System.Drawing.Point(243, 150);
            this.msk00HakkoDate.Mask = "00/00/00";
            this.msk00HakkoDate.Name = "msk00HakkoDate";
            this.msk00HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk00HakkoDate.TabIndex = 7;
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
            this.lblHakkoDate.TabIndex = 5;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 120);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(324, 15);
            this.lblComment4.TabIndex = 4;
            this.lblComment4.Text = "１．身分証明書の発行日付を入力してください。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(325, 23);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(344, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "クラス毎の身分証明書を一括印刷します";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(328, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(344, 30);
            this.label2.TabIndex = 1;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(331, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(344, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 88);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 426);
            this.label4.TabIndex = 3;
            // 
            // txt01Gakunen
            // 
            this.txt01Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Gakunen.Location = new System.Drawing.Point(221, 247);
            this.txt01Gakunen.Name = "txt01Gakunen";
            this.txt01Gakunen.Size = new System.Drawing.Size(81, 22);
            this.txt01Gakunen.TabIndex = 11;
            this.txt01Gakunen.Visible = false;
            this.txt01Gakunen.Validating += new System.ComponentModel.CancelEventHandler(this.txt01Gakunen_Validating);
            // 
            // lblGakunen
            // 
            this.lblGakunen.BackColor = System.Drawing.Color.Navy;
            this.lblGakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakunen.ForeColor = System.Drawing.Color.White;
            this.lblGakunen.Location = new System.Drawing.Point(114, 247);
            this.lblGakunen.Name = "lblGakunen";
            this.lblGakunen.Size = new System.Drawing.Size(100, 23);
            this.lblGakunen.TabIndex = 9;
            this.lblGakunen.Text = "学年 ・ クラス";
            this.lblGakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new System.Drawing.Point(221, 246);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new System.Drawing.Size(204, 23);
            this.Cmb_Class.TabIndex = 10;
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
            this.txt00HakkoWareki.TabIndex = 6;
            this.txt00HakkoWareki.Text = "H";
            this.txt00HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt00HakkoWareki.Validated += new System.EventHandler(this.txt00HakkoWareki_Validated);
            // 
            // FormZ054MibunPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.txt01Gakunen);
            this.Controls.Add(this.lblGakunen);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txt02Class);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.GrpBox2);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.txt00HakkoWareki);
            this.Controls.Add(this.msk00HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormZ054MibunPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "条件入力身分証明一括印刷（クラス毎）";
            this.Load += new System.EventHandler(this.FormMibunS04Print_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ054MibunPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ054MibunPrint_KeyPress);
            this.GrpBox2.ResumeLayout(false);
            this.GrpBox2.PerformLayout();
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private Label label8;
        private TextBox txt02Class;
        private Label lblClass;
        private GroupBox GrpBox2;
        private RadioButton RbtMcodeGakuseki;
        private RadioButton RbtMcodeSeito;
        private Label label5;
        private Label label3;
        private GroupBox GrpBox1;
        private RadioButton RbtBarcodeNo;
        private RadioButton RbtBarcodeYes;
        private Label label7;
        private Button btnEnd;
        private Button btnKensaku;
        private Label label21;
        private Label label22;
        /// <summary>
        /// Holds a single upper-case era letter; the designer default "H" is overwritten in Load.
        /// </summary>
        private ctl.TextBoxEx txt00HakkoWareki;
        private MaskedTextBox msk00HakkoDate;
        private Label lblHakkoDate;
        private Label lblComment4;
        private Label lblTitle;
        private Label label2;
        private Label label1;
        private Label label4;
        /// <summary>
        /// Hidden; the grade and class come from Cmb_Class instead.
        /// </summary>
        private TextBox txt01Gakunen;
        private Label lblGakunen;
        /// <summary>
        /// A DropDownList, so only values bound by Combobox_Ini can be chosen, and its Value string
        /// drives the WHERE clause in btnKensaku_Click.
        /// </summary>
        private ComboBox Cmb_Class;

        #endregion
    }
}
