/*
 * Shows one student's details from a caller-supplied ClsPrintData, asks for the English name and
 * the citizenship in English, and prints a report for that student. When print is clicked, the
 * handler reads the student's SeitoDaicyo rows from the SQLite database and copies them into a
 * working table. It adds derived columns, such as the parsed birthday, issue numbers, graduation
 * date, photo index, English name and department, and then fills a report chosen by
 * ClsReportFactory from ReportNo. Photos from a Pic folder beside the database, and any seal
 * images from ClsImageMap, are attached to the printer before a modal preview opens. _printData
 * must be assigned before the form loads, because the Load handler and the print handler both read
 * it.
 */
using System;
using System.IO;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Data.SQLite;
using PrjStudent.Lib;
using PrjStudent.Ini;
using PrjStudent.Ctl;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer;
using jp.co.systembase.report.renderer.gdi;
using jp.co.systembase.report.renderer.gdi.imageloader;
using System.Linq;
using PrjStudent.Print.Sotugyo;

namespace PrjStudent.Print
{
    public class FormZ071StCheck : System.Windows.Forms.Form
    {

        #region コンストラクタ
        /// <summary>
        /// Shared with the caller by reference. The print handler writes G_citizenship back into
        /// it, and Nendo too for report 6, so the caller's object carries those values afterwards.
        /// </summary>
        public ClsPrintData _printData { get; set; }

        private string _PrPgName;

        private DataRow _dr;

        /// <summary>
        /// Both are replaced on every print click, so they hold only the results of the latest
        /// search.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        private DataTable wTable = new DataTable();

        private DataTable printTable = new DataTable();

        private ClsUtility cUtil = new ClsUtility();

        /// <summary>
        ///  デフォルトコンストラクタ
        /// </summary>
        public FormZ071StCheck()
        {
            InitializeComponent();
        }

        public FormZ071StCheck(string pName)
        {
            this.InitializeComponent();
            _PrPgName = pName;
        }
        #endregion

        #region プロパティ

        #region pDr
        /// <summary>
        /// pDr
        /// </summary>	  	  
        public System.Data.DataRow pDr
        {
            get
            {
                return _dr;
            }
            set
            {
                _dr = value;
            }
        }
        #endregion
        #endregion

        #region 検索実行
        /// <summary>
        /// 検索実行
        /// </summary>
        private string strSql;
        /// <summary>
        /// 検索実行
        /// </summary>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            //入力チェック
            if (string.IsNullOrEmpty(this.txtEnglishName.Text))
            {
                // Both English fields are required; an empty one shows an error, takes focus and
                // stops the print before any database work.
                MessageBox.Show("英字の名前が入力されていません","入力エラー",MessageBoxButtons.OK,MessageBoxIcon.Error);
                this.txtEnglishName.Focus();
                return;
            }

            if (string.IsNullOrEmpty(this.txtcitizenship.Text))
            {
                MessageBox.Show("英字の国籍が入力されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                this.txtcitizenship.Focus();
                return;
            }

            //DBのパス
            using (SQLiteConnection con = new SQLiteConnection())
            {
                //コネクション     
                con.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                //データベースに接続開始
                con.Open();

                //検索実行
                strSql = "select *";
                strSql += " from SeitoDaicyo";
                // The student code is trimmed and each single quote is doubled, so the code stays
                // inside the SQL string literal.
                strSql = strSql + " where SeitoCode ='" + txt00Code.Text.Trim().Replace("'", "''") + "'";


                 cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = con;
                cDbW.read();
                 // A copy is taken so that the extra columns added below change only wTable and
                 // never cDbW.pTable.
                 wTable = cDbW.pTable.Copy();

                wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));

                // HakkoNoCast and SotugyodayCast exist only for reports 3 and 4. The loop below
                // writes them under the same test, so the two checks must change together.
                if (_printData.ReportNo == 3 || _printData.ReportNo == 4)
                {
                    wTable.Columns.Add("HakkoNoCast", typeof(string));
                    wTable.Columns.Add("SotugyodayCast", typeof(DateTime));
                }
                wTable.Columns.Add("Pic", typeof(int));
                wTable.Columns.Add("e_gakka", typeof(string));
                wTable.Columns.Add("EnglishName", typeof(string));

                for (int i = 0; i < wTable.Rows.Count; i++)
                {
                    DateTime WorkDate;
                    // When parsing fails, WorkDate keeps its default of DateTime.MinValue, and
                    // that value is stored instead of an empty cell.
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out WorkDate);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = WorkDate;

                    // The row index is the key that getImageMap uses for the photo, which lets the
                    // report's image element find the matching picture for each row.
                    wTable.Rows[i]["Pic"] = i;
                    wTable.Rows[i]["EnglishName"] = this.txtEnglishName.Text;
                    wTable.Rows[i]["e_gakka"] = this.txt02Gakka.Text;

                    //通信制のみ
                    if (ClsGlobalVar._course == "通信制")
                    {
                        // For the 通信制 course, Class is overwritten with KumiNo before the report
                        // sees it.
                        wTable.Rows[i]["Class"] = wTable.Rows[i]["KumiNo"].ToString();

                    }

                    if (_printData.ReportNo == 3 || _printData.ReportNo == 4)
                    {
                        bool convertFlg = false;
                        int HakkoNo = 0;

                        // && binds tighter than ||, so report 3 needs PrtHakko and a non-null
                        // HakkoNo, while report 4 needs only a non-null HakkoNo. A non-numeric
                        // HakkoNo falls into the catch and leaves the issue number empty.
                        if (_printData.ReportNo == 3 && _printData.PrtHakko && _printData.HakkoNo != null ||
                            _printData.ReportNo == 4 && _printData.HakkoNo != null)
                        {
                            try
                            {
                                HakkoNo = int.Parse(_printData.HakkoNo);
                                convertFlg = true;
                            }
                            catch (FormatException)
                            {
                                HakkoNo = 0;
                                convertFlg = false;
                            }
                        }

                        if (convertFlg)
                        {
                            // Each row gets the next number in sequence; for example, HakkoNo
                            // "100" over three rows gives "100", "101" and "102".
                            wTable.Rows[i]["HakkoNoCast"] = (HakkoNo + i).ToString();
                        }
                        else
                        {
                            wTable.Rows[i]["HakkoNoCast"] = null;

                        }

                        wTable.Rows[i]["SotugyodayCast"] = this._printData.SotugyoYMD;
                    }


                    // Row 0 is read on every pass, so Nendo always comes from the first row's
                    // entry era and year, with the month and day fixed at 04/02.
                    if (_printData.ReportNo == 6)
                    {
                        string nendoWago = ClsUtility.GetGengoShortNameToWago(wTable.Rows[0]["NyugakuNenGengo"].ToString());
                        this._printData.Nendo = ClsUtility.WarekiToSeireki(nendoWago + wTable.Rows[0]["NyugakuNen"].ToString() + "/04/02");
                    }

                }
                    //通信制のみ
                    if (ClsGlobalVar._course == "通信制")
                    {
                        //学年＞学年（通信制）
                        if (!_printData.PrnGakunenTsu)
                        {
                            // When the 通信制 grade option is off, Gakunen is cleared in every row so
                            // that the report prints no grade.
                            foreach (DataRow dr in wTable.Rows)
                            {

                                dr["Gakunen"] = DBNull.Value;
                            }
                        }
                    }

                    // Set before _printData is passed to CreateGlobalScopeAdd below, so that call
                    // receives the citizenship just typed.
                    _printData.G_citizenship = txtcitizenship.Text;


                //対象データ呼出し
                ClsReportFactory factory = new ClsReportFactory();
                // The concrete report class depends on ReportNo; its GetReportPathName supplies
                // the JSON report definition loaded on the next line.
                var obj = factory.CreateReportInstance(_printData.ReportNo);

                var report = new Report(jp.co.systembase.json.Json.Read(obj.GetReportPathName()));
                obj.Report = report;
                obj.CreateGlobalScopeAdd(_printData);

                // The report is read back from obj after CreateGlobalScopeAdd, so the instance
                // that gets filled is whatever obj holds at that point.
                report = obj.Report;

                ClsPrintGlobal.PrintData_SpaceToNull(wTable);
                // Filling happens only after every derived column and cleared value is in place;
                // changes to wTable after this line do not reach the pages.
                report.Fill(new ReportDataSource(wTable));

                // 改ページ情報を取得し、帳票を出力
                ReportPages repPa = report.GetPages();
                Printer printer = new Printer(repPa);

                //写真貼り付け
                var imageMap = getImageMap(wTable);
                printer.ImageLoaderMap.Add("image", new GdiImageLoader(imageMap));
                //印影貼り付け
               
                var clsImageMap = new ClsImageMap();
                var imageMap2 = clsImageMap.GetKouinImageMap(wTable);
                // The seal loader is registered only when the map has at least one entry; the
                // photo loader above is always registered, even when it is empty.
                if (imageMap2.Count() > 0)
                {

                    printer.ImageLoaderMap.Add("kouinImage", new GdiImageLoader(imageMap2));
                }
                      

                // プレビュー
                this.Hide();
                FmPrintPreview dialog = new FmPrintPreview(printer);
                dialog.StartUpZoomFit = true;
                dialog.ShowDialog();



            }
        }
        #endregion

        /// <summary>
        /// Builds a map from row index to photo bitmap, using the same index written to the Pic
        /// column. Photos are looked up as &lt;database folder&gt;\Pic\&lt;SeitoCode&gt;.jpg; for
        /// example, a database in C:\data and code 123 give C:\data\Pic\123.jpg. Rows with an empty
        /// code or no file get no entry, and the Pic folder is created when it is missing.
        /// </summary>
        private static ImageMap getImageMap(DataTable PrTbl)
        {
            ImageMap imageMap = new ImageMap();
             
            //証明写真取得 

            string LastFolder = System.IO.Path.GetDirectoryName(StaticDB.DBPathName);
            LastFolder += @"\Pic";
            if (!Directory.Exists(LastFolder))
            {
                Directory.CreateDirectory(LastFolder);
            }

            for (int i = 0; i < PrTbl.Rows.Count; i++)
            {
                var WorkFileName ="";

                int Workint = 0;
                bool k = int.TryParse(PrTbl.Rows[i]["SeitoCode"].ToString(), out Workint);

                if (!string.IsNullOrEmpty(PrTbl.Rows[i]["SeitoCode"].ToString()))
                {
                    WorkFileName = LastFolder + "\\" + PrTbl.Rows[i]["SeitoCode"].ToString() + ".jpg";
                }
                else
                {
                    WorkFileName = "";
                }

                if (!string.IsNullOrEmpty(WorkFileName))
                {

                    if (File.Exists(WorkFileName))
                    {
                        imageMap.Add(i, new System.Drawing.Bitmap(WorkFileName));
                    }
                    //0,1,2…プログラム上の該当PageImageのelementに埋め込むのindexNo
                    //widthPixelsで指定したサイズで写真を表示
                }
            }


            return imageMap;
        }


        #region Load
        /// <summary>
        /// Copies the student's details from _printData into the read-only boxes, converting the
        /// birthday to a Japanese-era kanji date. The English name is cleared on every load, while
        /// the citizenship starts from the value already in _printData.
        /// </summary>
        private void FormStCheck_Load(object sender, System.EventArgs e)
        {
           txt00Code.Text= _printData.StudentCD;
           txt01Name.Text= _printData.Name;
           txt02Gakka.Text= _printData.G_gakka;
           txt03Gakunen.Text= _printData.Gakunen;
           txt04Birthday.Text= ClsUtility.SeirekiToWarekiKanji(_printData.Birthday);

            this.txtEnglishName.Text = "";
            this.txtcitizenship.Text = _printData.G_citizenship;
        }
        #endregion

        #region 戻る
        private void btnEnd_Click(object sender, System.EventArgs e)
        {
            // Disposing closes and releases the form directly, without going through Close.
            this.Dispose();
        }
        #endregion

        #region キー入力
        /// <summary>
        /// キー入力
        /// </summary>
        private void FormZ071StCheck_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter moves focus forward and Shift+Enter moves it back; the arguments limit the
            // move to tab stops, include nested controls and wrap at the ends.
            if (e.KeyCode == Keys.Return)
            {
                this.SelectNextControl(this.ActiveControl,
                !e.Shift, true, true, true);
            }
        }

        /// <summary>
        /// キー入力
        /// </summary>
        private void FormZ071StCheck_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter ならイベントをキャンセル
            if (e.KeyChar == (char)Keys.Return)
            {
                // Marking Enter as handled stops it from reaching the focused control as a typed
                // character once KeyDown has already moved focus.
                e.Handled = true;
            }
        }
        #endregion

        #region デザイナ
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label lbl08BirthdayName;
        private System.Windows.Forms.Label lbl05GakunenName;
        private System.Windows.Forms.Label lbl03GakkaName;
        private System.Windows.Forms.TextBox txt04Birthday;
        private System.Windows.Forms.Label lbl05Birthday;
        private System.Windows.Forms.TextBox txt02Gakka;
        private System.Windows.Forms.Label lbl03Gakka;
        private System.Windows.Forms.TextBox txt01Name;
        private System.Windows.Forms.Label lbl01Name;
        private System.Windows.Forms.TextBox txt03Gakunen;
        private System.Windows.Forms.Label lbl04Gakunen;
        private System.Windows.Forms.TextBox txt00Code;
        private System.Windows.Forms.Label lbl00Code;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtEnglishName;
        private System.Windows.Forms.Label lbl02EnglishName;
        private System.Windows.Forms.TextBox txtcitizenship;
        private System.Windows.Forms.Label lbl07kokuseki;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// In tab order, English name is 1, citizenship 2, print 3 and back 4. The display-only
        /// boxes have TabStop false, so Enter navigation cycles through the editable fields and the
        /// two buttons only.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ071StCheck));
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lbl08BirthdayName = new System.Windows.Forms.Label();
            this.lbl05GakunenName = new System.Windows.Forms.Label();
            this.lbl03GakkaName = new System.Windows.Forms.Label();
            this.txt04Birthday = new System.Windows.Forms.TextBox();
            this.lbl05Birthday = new System.Windows.Forms.Label();
            this.txt02Gakka = new System.Windows.Forms.TextBox();
            this.lbl03Gakka = new System.Windows.Forms.Label();
            this.txt01Name = new System.Windows.Forms.TextBox();
            this.lbl01Name = new System.Windows.Forms.Label();
            this.txt03Gakunen = new System.Windows.Forms.TextBox();
            this.lbl04Gakunen = new System.Windows.Forms.Label();
            this.txt00Code = new System.Windows.Forms.TextBox();
            this.lbl00Code = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.txtEnglishName = new System.Windows.Forms.TextBox();
            this.lbl02EnglishName = new System.Windows.Forms.Label();
            this.txtcitizenship = new System.Windows.Forms.TextBox();
            this.lbl07kokuseki = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(740, 508);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 4;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(555, 508);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 3;
            this.btnKensaku.Text = "印　刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(558, 505);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 108;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(743, 505);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 109;
            // 
            // lbl08BirthdayName
            // 
            this.lbl08BirthdayName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl08BirthdayName.Location = new System.Drawing.Point(594, 383);
            this.lbl08BirthdayName.Name = "lbl08BirthdayName";
            this.lbl08BirthdayName.Size = new System.Drawing.Size(23, 23);
            this.lbl08BirthdayName.TabIndex = 107;
            this.lbl08BirthdayName.Text = "生";
            this.lbl08BirthdayName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl05GakunenName
            // 
            this.lbl05GakunenName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl05GakunenName.Location = new System.Drawing.Point(499, 349);
            this.lbl05GakunenName.Name = "lbl05GakunenName";
            this.lbl05GakunenName.Size = new System.Drawing.Size(23, 23);
            this.lbl05GakunenName.TabIndex = 106;
            this.lbl05GakunenName.Text = "年";
            this.lbl05GakunenName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl03GakkaName
            // 
            this.lbl03GakkaName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl03GakkaName.Location = new System.Drawing.Point(594, 315);
            this.lbl03GakkaName.Name = "lbl03GakkaName";
            this.lbl03GakkaName.Size = new System.Drawing.Size(23, 23);
            this.lbl03GakkaName.TabIndex = 105;
            this.lbl03GakkaName.Text = "科";
            this.lbl03GakkaName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt04Birthday
            // 
            this.txt04Birthday.BackColor = System.Drawing.SystemColors.Info;
            this.txt04Birthday.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt04Birthday.Location = new System.Drawing.Point(453, 383);
            this.txt04Birthday.Name = "txt04Birthday";
            this.txt04Birthday.ReadOnly = true;
            this.txt04Birthday.Size = new System.Drawing.Size(132, 22);
            this.txt04Birthday.TabIndex = 94;
            this.txt04Birthday.TabStop = false;
            // 
            // lbl05Birthday
            // 
            this.lbl05Birthday.BackColor = System.Drawing.Color.Navy;
            this.lbl05Birthday.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl05Birthday.ForeColor = System.Drawing.Color.White;
            this.lbl05Birthday.Location = new System.Drawing.Point(322, 383);
            this.lbl05Birthday.Name = "lbl05Birthday";
            this.lbl05Birthday.Size = new System.Drawing.Size(124, 23);
            this.lbl05Birthday.TabIndex = 104;
            this.lbl05Birthday.Text = "生年月日";
            this.lbl05Birthday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt02Gakka
            // 
            this.txt02Gakka.BackColor = System.Drawing.SystemColors.Info;
            this.txt02Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02Gakka.Location = new System.Drawing.Point(453, 315);
            this.txt02Gakka.Name = "txt02Gakka";
            this.txt02Gakka.ReadOnly = true;
            this.txt02Gakka.Size = new System.Drawing.Size(132, 22);
            this.txt02Gakka.TabIndex = 91;
            this.txt02Gakka.TabStop = false;
            // 
            // lbl03Gakka
            // 
            this.lbl03Gakka.BackColor = System.Drawing.Color.Navy;
            this.lbl03Gakka.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl03Gakka.ForeColor = System.Drawing.Color.White;
            this.lbl03Gakka.Location = new System.Drawing.Point(322, 315);
            this.lbl03Gakka.Name = "lbl03Gakka";
            this.lbl03Gakka.Size = new System.Drawing.Size(124, 23);
            this.lbl03Gakka.TabIndex = 103;
            this.lbl03Gakka.Text = "学　　科";
            this.lbl03Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt01Name
            // 
            this.txt01Name.BackColor = System.Drawing.SystemColors.Info;
            this.txt01Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Name.Location = new System.Drawing.Point(453, 247);
            this.txt01Name.Name = "txt01Name";
            this.txt01Name.ReadOnly = true;
            this.txt01Name.Size = new System.Drawing.Size(214, 22);
            this.txt01Name.TabIndex = 90;
            this.txt01Name.TabStop = false;
            // 
            // lbl01Name
            // 
            this.lbl01Name.BackColor = System.Drawing.Color.Navy;
            this.lbl01Name.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl01Name.ForeColor = System.Drawing.Color.White;
            this.lbl01Name.Location = new System.Drawing.Point(322, 247);
            this.lbl01Name.Name = "lbl01Name";
            this.lbl01Name.Size = new System.Drawing.Size(124, 23);
            this.lbl01Name.TabIndex = 102;
            this.lbl01Name.Text = "生徒氏名";
            this.lbl01Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt03Gakunen
            // 
            this.txt03Gakunen.BackColor = System.Drawing.SystemColors.Info;
            this.txt03Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt03Gakunen.Location = new System.Drawing.Point(453, 349);
            this.txt03Gakunen.Name = "txt03Gakunen";
            this.txt03Gakunen.ReadOnly = true;
            this.txt03Gakunen.Size = new System.Drawing.Size(40, 22);
            this.txt03Gakunen.TabIndex = 92;
            this.txt03Gakunen.TabStop = false;
            // 
            // lbl04Gakunen
            // 
            this.lbl04Gakunen.BackColor = System.Drawing.Color.Navy;
            this.lbl04Gakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl04Gakunen.ForeColor = System.Drawing.Color.White;
            this.lbl04Gakunen.Location = new System.Drawing.Point(322, 349);
            this.lbl04Gakunen.Name = "lbl04Gakunen";
            this.lbl04Gakunen.Size = new System.Drawing.Size(124, 23);
            this.lbl04Gakunen.TabIndex = 101;
            this.lbl04Gakunen.Text = "学年";
            this.lbl04Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt00Code
            // 
            this.txt00Code.BackColor = System.Drawing.SystemColors.Info;
            this.txt00Code.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Code.Location = new System.Drawing.Point(453, 213);
            this.txt00Code.Name = "txt00Code";
            this.txt00Code.ReadOnly = true;
            this.txt00Code.Size = new System.Drawing.Size(132, 22);
            this.txt00Code.TabIndex = 89;
            this.txt00Code.TabStop = false;
            // 
            // lbl00Code
            // 
            this.lbl00Code.BackColor = System.Drawing.Color.Navy;
            this.lbl00Code.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl00Code.ForeColor = System.Drawing.Color.White;
            this.lbl00Code.Location = new System.Drawing.Point(322, 213);
            this.lbl00Code.Name = "lbl00Code";
            this.lbl00Code.Size = new System.Drawing.Size(124, 23);
            this.lbl00Code.TabIndex = 100;
            this.lbl00Code.Text = "生徒コード";
            this.lbl00Code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.Location = new System.Drawing.Point(290, 145);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(364, 15);
            this.label4.TabIndex = 99;
            this.label4.Text = "検索した結果、下記の生徒が見つかりました。";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Navy;
            this.label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(379, 52);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(230, 35);
            this.label1.TabIndex = 93;
            this.label1.Text = "生徒情報確認画面";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(382, 49);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(230, 35);
            this.label2.TabIndex = 96;
            this.label2.Text = "\r\n";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.DodgerBlue;
            this.label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(385, 46);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(230, 35);
            this.label3.TabIndex = 98;
            this.label3.Text = "\r\n";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label5
            // 
            this.label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label5.Location = new System.Drawing.Point(279, 190);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(437, 274);
            this.label5.TabIndex = 110;
            // 
            // txtEnglishName
            // 
            this.txtEnglishName.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtEnglishName.Location = new System.Drawing.Point(453, 281);
            this.txtEnglishName.Name = "txtEnglishName";
            this.txtEnglishName.Size = new System.Drawing.Size(214, 22);
            this.txtEnglishName.TabIndex = 1;
            // 
            // lbl02EnglishName
            // 
            this.lbl02EnglishName.BackColor = System.Drawing.Color.Navy;
            this.lbl02EnglishName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl02EnglishName.ForeColor = System.Drawing.Color.White;
            this.lbl02EnglishName.Location = new System.Drawing.Point(322, 281);
            this.lbl02EnglishName.Name = "lbl02EnglishName";
            this.lbl02EnglishName.Size = new System.Drawing.Size(124, 23);
            this.lbl02EnglishName.TabIndex = 112;
            this.lbl02EnglishName.Text = "生徒氏名(英字)";
            this.lbl02EnglishName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtcitizenship
            // 
            this.txtcitizenship.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtcitizenship.Location = new System.Drawing.Point(453, 417);
            this.txtcitizenship.Name = "txtcitizenship";
            this.txtcitizenship.Size = new System.Drawing.Size(214, 22);
            this.txtcitizenship.TabIndex = 2;
            // 
            // lbl07kokuseki
            // 
            this.lbl07kokuseki.BackColor = System.Drawing.Color.Navy;
            this.lbl07kokuseki.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl07kokuseki.ForeColor = System.Drawing.Color.White;
            this.lbl07kokuseki.Location = new System.Drawing.Point(322, 417);
            this.lbl07kokuseki.Name = "lbl07kokuseki";
            this.lbl07kokuseki.Size = new System.Drawing.Size(124, 23);
            this.lbl07kokuseki.TabIndex = 114;
            this.lbl07kokuseki.Text = "国　籍（英字）";
            this.lbl07kokuseki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // FormZ071StCheck
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.txtcitizenship);
            this.Controls.Add(this.lbl07kokuseki);
            this.Controls.Add(this.txtEnglishName);
            this.Controls.Add(this.lbl02EnglishName);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.lbl08BirthdayName);
            this.Controls.Add(this.lbl05GakunenName);
            this.Controls.Add(this.lbl03GakkaName);
            this.Controls.Add(this.txt04Birthday);
            this.Controls.Add(this.lbl05Birthday);
            this.Controls.Add(this.txt02Gakka);
            this.Controls.Add(this.lbl03Gakka);
            this.Controls.Add(this.txt01Name);
            this.Controls.Add(this.lbl01Name);
            this.Controls.Add(this.txt03Gakunen);
            this.Controls.Add(this.lbl04Gakunen);
            this.Controls.Add(this.txt00Code);
            this.Controls.Add(this.lbl00Code);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label5);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormZ071StCheck";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "生徒情報確認画面(英字)";
            this.Load += new System.EventHandler(this.FormStCheck_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ071StCheck_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ071StCheck_KeyPress);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
