/*
 * A form that prints either a pre-graduation survey sheet for each enrolled student or a
 * confirmation list of graduating students. On load it fills in the submission-deadline era letter
 * and date, selects the survey sheet, and shows the graduation-term choice only for the 定時制 and
 * 通信制 courses. The print button checks the input and reads students from SQLite into wTable with a
 * query that depends on the course. It then tidies the rows, builds a ClsPrintData with the report
 * number and header values, fills the report and shows a modal preview. cDbW, strSql and wTable
 * are shared fields that each print click overwrites.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.Lib;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;
using System.Data.SQLite;
using System.Data;


namespace PrjStudent.Print.Sotugyo {
    /// <summary>
    /// 卒業予定生徒の事前調査
    /// </summary>
    public class FormS020JizenChkPrint : System.Windows.Forms.Form {
        //SQLクラス
        private ClsDbSql2 cDbW = new ClsDbSql2();

        //SQL文
        private string strSql;

        //SQLデータ読込用
        private DataTable wTable = new DataTable();

        //コンポーネント
        private System.ComponentModel.IContainer components = null;

        //ラベル
        private System.Windows.Forms.Label label2;
        /// <summary>
        /// label34 and label36 have no text and sit a few pixels offset behind label2, so the three
        /// same-size labels draw a layered backing for the 条件入力 title.
        /// </summary>
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.Label lblMessage;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        //テキストボックス
        private ctl.TextBoxEx txt00TeisyutuWareki;
        //マスク付テキストボックス
        private MaskedTextBox msk00TeisyutuDate;
        //ラベル
        private System.Windows.Forms.Label lblTeisyutuDate;
        //グループボックス
        private System.Windows.Forms.GroupBox GrpBox1;
        //ラジオボタン
        private System.Windows.Forms.RadioButton Rbt02Syubetu;
        /// <summary>
        /// Rbt01Syubetu selects the survey sheet (report 2411, which needs the deadline date);
        /// Rbt02Syubetu selects the confirmation list (report 2412).
        /// </summary>
        private System.Windows.Forms.RadioButton Rbt01Syubetu;
        //ラベル
        private System.Windows.Forms.Label lblComment0;
        //ボタン
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        //ラベル
        private System.Windows.Forms.Label label21;
        /// <summary>
        /// label21 and label22 are coloured blocks placed 3 pixels up and to the right of the print
        /// and back buttons, and lblBack is a sunken frame around the input area.
        /// </summary>
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label lblBack;
        //グループボックス
        private System.Windows.Forms.GroupBox GrpSotugyouKubun;
        //ラジオボタン
        private System.Windows.Forms.RadioButton rd_Kouki;
        /// <summary>
        /// rd_Zenki maps to SotugyouKubunCD 1 and rd_Kouki to 2 in the print query.
        /// </summary>
        private System.Windows.Forms.RadioButton rd_Zenki;
        //ラベル
        private System.Windows.Forms.Label label4;
        //チェックボックス
        private System.Windows.Forms.CheckBox CkbParentNamePrint;

        //コンストラクタ
        public FormS020JizenChkPrint() {
            //呼び出し
            InitializeComponent();
        }
        //フォーム破棄処理
        protected override void Dispose(bool disposing) {
            //自動生成処理呼び出し
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //フォーム初期化処理
        private void FormJizenChkPrint_Load(object sender, System.EventArgs e) {
            //初期化
            msk00TeisyutuDate.Text = ClsUtility.SeirekiToWarekiSlash("");                   //提出期限日付
            txt00TeisyutuWareki.Text = ClsUtility.GetTodayGengoShortName("");               //提出期限和暦

            // The designer leaves this unchecked, so setting it raises
            // Rbt01Syubetu_CheckedChanged, which enables CkbParentNamePrint.
            Rbt01Syubetu.Checked = true;        //印刷種別
            //卒業区分
            switch (ClsGlobalVar._course) {
                // An empty course string is handled like 全日制; a course matching no case leaves the
                // group box at its designer visibility.
                case "":
                case "全日制":
                    GrpSotugyouKubun.Visible = false;
                    break;
                case "定時制":
                case "通信制":
                    //年間授業設定マスター読み込んで前期後期卒業生設定にセット
                    ClsPrintGlobal.SotugyouKubun_Set(rd_Zenki, rd_Kouki, false);
                    GrpSotugyouKubun.Visible = true;
                    break;
            }
        }

        //閉じるボタンをクリック
        private void btnEnd_Click(object sender, System.EventArgs e) {
            //画面終了
            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            this.Close();
        }

        //検索ボタンをクリック
        private void btnKensaku_Click(object sender, EventArgs e) {

            //条件チェック
            if (Rbt01Syubetu.Checked) {
                // The 00/00/00 mask keeps its slashes in Text even when no digits are typed, so
                // they are removed and the rest trimmed before the blank test; the list print
                // skips this check.
                if (msk00TeisyutuDate.Text.Replace("/", "").Trim() == "") {
                    MessageBox.Show("提出日付が設定されていません", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
            }

            //印刷条件判定
            string strKubun = null;
            // strKubun becomes "1" or "2" for the part-time courses and is spliced straight into
            // the In (...) clause below; for full-time it stays null and is never used.
            switch (ClsGlobalVar._course) {
                case "":
                case "全日制":
                    break;
                case "定時制":
                case "通信制":
                    if (!rd_Zenki.Checked & !rd_Kouki.Checked) {
                        MessageBox.Show("卒業区分が設定されていません", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    } else {
                        if (rd_Zenki.Checked) {
                            //前期
                            strKubun = "1";
                        } else {
                            //後期
                            strKubun = "2";
                        }
                    }
                    break;
            }

            // The preview dialog is shown inside this using block, so the connection stays open
            // until the preview closes; the early return on zero rows also disposes it.
            using (SQLiteConnection cnDB = new SQLiteConnection()) {
                cnDB.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                cnDB.Open();

                //SQL文
                switch (ClsGlobalVar._course) {
                    case "":
                    case "全日制":
                        // Full-time selects enrolled students whose grade equals Kanri.MaxGakunen,
                        // and the sort clause from ClsGlobalVar._sortSqlKey is appended as-is.
                        strSql = "select SeitoCode,GakusekiNo,Gakka,seito.Gakunen as Gakunen,seito.Class as Class,SyssekiNo,Name,NameKana";
                        strSql += ",SeirekiBirthDay,ZaigakuCD,ParentName,PostNo,ParentAddress,Tel, GakkaCD, Sex";
                        strSql += ",Class.Tannin,Class.FukuTannin";
                        strSql += " from SeitoDaicyo as seito";
                        strSql += " Left join Class";
                        strSql += " on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class";
                        strSql += " where ZaigakuCD = '在学'";
                        strSql += " and seito.Gakunen = (select MaxGakunen from Kanri)";
                        strSql += ClsGlobalVar._sortSqlKey;    //printmodeを取り出して並び替え順番組み立て
                        break;
                    case "定時制":
                    case "通信制":
                        strSql = "select SeitoCode,GakusekiNo,Gakka,seito.Gakunen as Gakunen,seito.Class as Class,SyssekiNo,Name,NameKana";
                        strSql += ",SeirekiBirthDay,ZaigakuCD,ParentName,PostNo,ParentAddress,Tel, GakkaCD, Sex";
                        strSql += ",Class.Tannin,Class.FukuTannin";
                        strSql += " from SeitoDaicyo as seito";
                        strSql += " Left join Class";
                        strSql += " on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class";
                        strSql += " where ZaigakuCD = '在学'";
                        // No grade filter here; for example, with 前期 checked this appends " and
                        // seito.SotugyouKubunCD In (1)".
                        strSql += " and seito.SotugyouKubunCD In (" + strKubun + ")";
                        strSql += ClsGlobalVar._sortSqlKey;    //printmodeを取り出して並び替え順番組み立て
                        break;
                }

                // Both joined tables have a Class column, so a Length(Class) coming from the sort
                // key is qualified to seito.Class.
                strSql = strSql.Replace("Length(Class)", "Length(seito.Class)");
                // A fresh ClsDbSql2 replaces the field instance; its connection must be set before
                // read(), and the result is copied into wTable.
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = cnDB;
                cDbW.read();
                wTable = cDbW.pTable.Copy();

                //学年・クラスのNULLを空文字に置換
                foreach (DataRow dr in wTable.Rows) {
                    // NULL grade or class values become empty strings, and AcceptChanges then
                    // marks these edits as unchanged rows.
                    if (dr["Gakunen"] == DBNull.Value) {
                        dr["Gakunen"] = "";
                    }
                    if (dr["Class"] == DBNull.Value) {
                        dr["Class"] = "";
                    }
                }
                wTable.AcceptChanges();


                // With no rows the handler returns and the form stays open for new conditions.
                if (wTable.Rows.Count == 0) {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                //生年月日を日付型に変換し、印刷用の列に格納
                wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                for (int i = 0; i < wTable.Rows.Count; i++) {
                    DateTime WDate;
                    // If TryParse fails, WDate holds DateTime.MinValue, so an empty or unparsable
                    // birthday prints as 0001-01-01 in SeirekiBirthDayCast.
                    DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out WDate);
                    wTable.Rows[i]["SeirekiBirthDayCast"] = WDate;
                }
                //印刷データクラス設定。
                ClsPrintData wData = new ClsPrintData();

                if (Rbt01Syubetu.Checked) {
                    wData.ReportNo = 2411L;
                    // The checkbox is enabled only while Rbt01Syubetu is checked, so this nested
                    // test sets IsParentNamePrint to 1 or 0 for the survey sheet and leaves
                    // ClsPrintData's default for the list.
                    if (CkbParentNamePrint.Enabled) {
                        if (CkbParentNamePrint.Checked) {
                            //保護者名欄印字状態　0:印字しない 1:印字する
                            wData.IsParentNamePrint = 1;
                        } else {
                            wData.IsParentNamePrint = 0;
                        }
                    }
                } else {
                    wData.ReportNo = 2412L;
                }

                wData.Katei = ClsGlobalVar._course;
                wData.G_name = ClsGlobalVar._schoolName;
                wData.G_daihyo = ClsGlobalVar._headmasterName;

                //提出期限日の和暦を西暦に変換して、印刷用の領域にセットする
                string sGengo = Lib.ClsUtility.GetGengoShortNameToWago(txt00TeisyutuWareki.Text);
                // The era letter is turned into its era name, prefixed to the yy/MM/dd mask text,
                // converted to a Gregorian date and stored as yyyy/MM/dd; the next statement
                // parses that string back to produce the kanji era form.
                wData.TeisyutuYMD = Lib.ClsUtility.WarekiToSeireki(sGengo + msk00TeisyutuDate.Text).ToString("yyyy/MM/dd");          //提出期限日西暦

                //提出期限日の漢字表記を印刷用の領域にセットする
                wData.Teisyutu = DateTime.ParseExact(wData.TeisyutuYMD.ToString(), "yyyy/MM/dd", null).ToWarekiKanjiString();            //提出期限日漢字

                // The factory picks the report class by number; its layout file is read as JSON
                // into a Report object.
                var fact = new ClsReportFactory();
                IReport Rpt = fact.CreateReportInstance(wData.ReportNo);
                Report rpt = new Report(jp.co.systembase.json.Json.Read(Rpt.GetReportPathName()));

                // Report must be assigned before CreateGlobalScopeAdd adds the wData values, and
                // rpt is read back so that Fill uses the object the wrapper holds afterwards.
                Rpt.Report = rpt;
                Rpt.CreateGlobalScopeAdd(wData);
                rpt = Rpt.Report;

                //半角スペース
                ClsPrintGlobal.PrintData_SpaceToNull(wTable);


                // wTable is the report's data source only after the space-to-null pass above, and
                // the page set is rendered into a Printer for the preview.
                rpt.Fill(new ReportDataSource(wTable));                                                 //印刷データを渡す
                ReportPages page = rpt.GetPages();

                Printer printer = new Printer(page);

                // ShowDialog blocks until the preview is closed; nothing in this handler shows
                // this form again afterwards.
                this.Hide();
                FmPrintPreview _fmPrintPreview = new FmPrintPreview(printer) {
                    StartUpZoomFit = true
                };

                _fmPrintPreview.ShowDialog();
            }
        }

        //提出期限和暦テキストボックスがフォーカスを失ったら
        private void txt00TeisyutuWareki_Validated(object sender, System.EventArgs e) {
            // Uppercasing the letter when the box loses focus keeps it in the form the era
            // conversion in the print handler receives.
            txt00TeisyutuWareki.Text = txt00TeisyutuWareki.Text.ToUpper();
        }

        //提出期限日付テキストボックスがフォーカスを得たら
        private void msk00TeisyutuDate_Enter(object sender, System.EventArgs e) {
            // SelectAll on entry means the first digit typed replaces the whole date instead of
            // inserting into it.
            msk00TeisyutuDate.Focus();
            //全体を選択
            msk00TeisyutuDate.SelectAll();
        }

        //フォームでキーが押されたら
        private void FormS020JizenChkPrint_KeyPress(object sender, KeyPressEventArgs e) {
            //押されたキーがリターンキー？
            if (e.KeyChar == Convert.ToChar(Keys.Return)) {
                //キー押下処理終了
                e.Handled = true;
            }
        }

        //印刷種別を選択したら
        private void Rbt01Syubetu_CheckedChanged(object sender, EventArgs e) {
            // The parent-name option applies only to the survey sheet, so it is disabled whenever
            // the list print is chosen.
            if (Rbt01Syubetu.Checked) {
                CkbParentNamePrint.Enabled = true;
            } else {
                CkbParentNamePrint.Enabled = false;
            }
        }

        //-------------------------------------------
        //  Windows フォーム デザイナで生成されたコード
        //-------------------------------------------
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormS020JizenChkPrint));
            this.label2 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.lblMessage = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.msk00TeisyutuDate = new System.Windows.Forms.MaskedTextBox();
            this.lblTeisyutuDate = new System.Windows.Forms.Label();
            this.GrpBox1 = new System.Windows.Forms.GroupBox();
            this.Rbt02Syubetu = new System.Windows.Forms.RadioButton();
            this.Rbt01Syubetu = new System.Windows.Forms.RadioButton();
            this.lblComment0 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lblBack = new System.Windows.Forms.Label();
            this.GrpSotugyouKubun = new System.Windows.Forms.GroupBox();
            this.rd_Kouki = new System.Windows.Forms.RadioButton();
            this.rd_Zenki = new System.Windows.Forms.RadioButton();
            this.label4 = new System.Windows.Forms.Label();
            this.CkbParentNamePrint = new System.Windows.Forms.CheckBox();
            this.txt00TeisyutuWareki = new PrjStudent.ctl.TextBoxEx();
            this.GrpBox1.SuspendLayout();
            this.GrpSotugyouKubun.SuspendLayout();
            this.SuspendLayout();
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Navy;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(398, 46);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(188, 39);
            this.label2.TabIndex = 0;
            this.label2.Text = "条件入力";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label34
            // 
            this.label34.BackColor = System.Drawing.Color.White;
            this.label34.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label34.ForeColor = System.Drawing.Color.White;
            this.label34.Location = new System.Drawing.Point(400, 44);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(188, 39);
            this.label34.TabIndex = 1;
            this.label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label36
            // 
            this.label36.BackColor = System.Drawing.Color.RoyalBlue;
            this.label36.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label36.ForeColor = System.Drawing.Color.White;
            this.label36.Location = new System.Drawing.Point(403, 41);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(188, 39);
            this.label36.TabIndex = 2;
            this.label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblMessage
            // 
            this.lblMessage.AutoSize = true;
            this.lblMessage.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblMessage.Location = new System.Drawing.Point(209, 138);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(534, 15);
            this.lblMessage.TabIndex = 4;
            this.lblMessage.Text = "１．卒業証書授与台帳及び名簿作成ための事前調査書を作成します。";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(209, 165);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(415, 15);
            this.label1.TabIndex = 5;
            this.label1.Text = "　　事前調査書に印刷する提出日を入力して下さい。";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.Location = new System.Drawing.Point(209, 192);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(551, 15);
            this.label3.TabIndex = 6;
            this.label3.Text = "　※卒業生名簿確認一覧を印刷する場合は入力する必要はありません。";
            // 
            // msk00TeisyutuDate
            // 
            this.msk00TeisyutuDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00TeisyutuDate.Location = new System.Drawing.Point(527, 227);
            this.msk00TeisyutuDate.Mask = "00/00/00";
            this.msk00TeisyutuDate.Name = "msk00TeisyutuDate";
            this.msk00TeisyutuDate.Size = new System.Drawing.Size(79, 22);
            this.msk00TeisyutuDate.TabIndex = 9;
            this.msk00TeisyutuDate.Enter += new System.EventHandler(this.msk00TeisyutuDate_Enter);
            // 
            // lblTeisyutuDate
            // 
            this.lblTeisyutuDate.BackColor = System.Drawing.Color.Navy;
            this.lblTeisyutuDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTeisyutuDate.ForeColor = System.Drawing.Color.White;
            this.lblTeisyutuDate.Location = new System.Drawing.Point(398, 227);
            this.lblTeisyutuDate.Name = "lblTeisyutuDate";
            this.lblTeisyutuDate.Size = new System.Drawing.Size(100, 23);
            this.lblTeisyutuDate.TabIndex = 7;
            this.lblTeisyutuDate.Text = "提出期限日";
            this.lblTeisyutuDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // GrpBox1
            // 
            this.GrpBox1.BackColor = System.Drawing.Color.LemonChiffon;
            this.GrpBox1.Controls.Add(this.Rbt02Syubetu);
            this.GrpBox1.Controls.Add(this.Rbt01Syubetu);
            this.GrpBox1.Controls.Add(this.lblComment0);
            this.GrpBox1.Location = new System.Drawing.Point(270, 289);
            this.GrpBox1.Name = "GrpBox1";
            this.GrpBox1.Size = new System.Drawing.Size(454, 104);
            this.GrpBox1.TabIndex = 10;
            this.GrpBox1.TabStop = false;
            // 
            // Rbt02Syubetu
            // 
            this.Rbt02Syubetu.AutoSize = true;
            this.Rbt02Syubetu.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt02Syubetu.Location = new System.Drawing.Point(81, 62);
            this.Rbt02Syubetu.Name = "Rbt02Syubetu";
            this.Rbt02Syubetu.Size = new System.Drawing.Size(281, 19);
            this.Rbt02Syubetu.TabIndex = 2;
            this.Rbt02Syubetu.TabStop = true;
            this.Rbt02Syubetu.Text = "卒業生名簿確認一覧（Ａ４縦）印刷";
            this.Rbt02Syubetu.UseVisualStyleBackColor = true;
            // 
            // Rbt01Syubetu
            // 
            this.Rbt01Syubetu.AutoSize = true;
            this.Rbt01Syubetu.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Rbt01Syubetu.Location = new System.Drawing.Point(81, 31);
            this.Rbt01Syubetu.Name = "Rbt01Syubetu";
            this.Rbt01Syubetu.Size = new System.Drawing.Size(233, 19);
            this.Rbt01Syubetu.TabIndex = 1;
            this.Rbt01Syubetu.TabStop = true;
            this.Rbt01Syubetu.Text = "事前調査個票（Ａ４縦）印刷";
            this.Rbt01Syubetu.UseVisualStyleBackColor = true;
            this.Rbt01Syubetu.CheckedChanged += new System.EventHandler(this.Rbt01Syubetu_CheckedChanged);
            // 
            // lblComment0
            // 
            this.lblComment0.AutoSize = true;
            this.lblComment0.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment0.Location = new System.Drawing.Point(41, 0);
            this.lblComment0.Name = "lblComment0";
            this.lblComment0.Size = new System.Drawing.Size(76, 16);
            this.lblComment0.TabIndex = 0;
            this.lblComment0.Text = "印刷種別";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(778, 548);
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
            this.btnKensaku.Location = new System.Drawing.Point(593, 548);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 12;
            this.btnKensaku.Text = "印　刷";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(596, 545);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 13;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(781, 545);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 15;
            // 
            // lblBack
            // 
            this.lblBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblBack.Location = new System.Drawing.Point(179, 104);
            this.lblBack.Name = "lblBack";
            this.lblBack.Size = new System.Drawing.Size(613, 427);
            this.lblBack.TabIndex = 3;
            // 
            // GrpSotugyouKubun
            // 
            this.GrpSotugyouKubun.BackColor = System.Drawing.Color.LemonChiffon;
            this.GrpSotugyouKubun.Controls.Add(this.rd_Kouki);
            this.GrpSotugyouKubun.Controls.Add(this.rd_Zenki);
            this.GrpSotugyouKubun.Controls.Add(this.label4);
            this.GrpSotugyouKubun.Location = new System.Drawing.Point(270, 408);
            this.GrpSotugyouKubun.Name = "GrpSotugyouKubun";
            this.GrpSotugyouKubun.Size = new System.Drawing.Size(454, 104);
            this.GrpSotugyouKubun.TabIndex = 11;
            this.GrpSotugyouKubun.TabStop = false;
            // 
            // rd_Kouki
            // 
            this.rd_Kouki.AutoSize = true;
            this.rd_Kouki.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rd_Kouki.Location = new System.Drawing.Point(81, 62);
            this.rd_Kouki.Name = "rd_Kouki";
            this.rd_Kouki.Size = new System.Drawing.Size(153, 19);
            this.rd_Kouki.TabIndex = 2;
            this.rd_Kouki.TabStop = true;
            this.rd_Kouki.Text = "後期　卒業予定者";
            this.rd_Kouki.UseVisualStyleBackColor = true;
            // 
            // rd_Zenki
            // 
            this.rd_Zenki.AutoSize = true;
            this.rd_Zenki.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.rd_Zenki.Location = new System.Drawing.Point(81, 31);
            this.rd_Zenki.Name = "rd_Zenki";
            this.rd_Zenki.Size = new System.Drawing.Size(153, 19);
            this.rd_Zenki.TabIndex = 1;
            this.rd_Zenki.TabStop = true;
            this.rd_Zenki.Text = "前期　卒業予定者";
            this.rd_Zenki.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label4.Location = new System.Drawing.Point(41, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(76, 16);
            this.label4.TabIndex = 0;
            this.label4.Text = "卒業区分";
            // 
            // CkbParentNamePrint
            // 
            this.CkbParentNamePrint.AutoSize = true;
            this.CkbParentNamePrint.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CkbParentNamePrint.Location = new System.Drawing.Point(281, 264);
            this.CkbParentNamePrint.Name = "CkbParentNamePrint";
            this.CkbParentNamePrint.Size = new System.Drawing.Size(218, 19);
            this.CkbParentNamePrint.TabIndex = 16;
            this.CkbParentNamePrint.Text = "保護者名記入欄を印字する";
            this.CkbParentNamePrint.UseVisualStyleBackColor = true;
            // 
            // txt00TeisyutuWareki
            // 
            this.txt00TeisyutuWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt00TeisyutuWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00TeisyutuWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt00TeisyutuWareki.Location = new System.Drawing.Point(505, 227);
            this.txt00TeisyutuWareki.MaxLength = 1;
            this.txt00TeisyutuWareki.Name = "txt00TeisyutuWareki";
            this.txt00TeisyutuWareki.Size = new System.Drawing.Size(18, 23);
            this.txt00TeisyutuWareki.TabIndex = 8;
            this.txt00TeisyutuWareki.Text = "H";
            this.txt00TeisyutuWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt00TeisyutuWareki.Validated += new System.EventHandler(this.txt00TeisyutuWareki_Validated);
            // 
            // FormS020JizenChkPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CkbParentNamePrint);
            this.Controls.Add(this.GrpSotugyouKubun);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.GrpBox1);
            this.Controls.Add(this.txt00TeisyutuWareki);
            this.Controls.Add(this.msk00TeisyutuDate);
            this.Controls.Add(this.lblTeisyutuDate);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label34);
            this.Controls.Add(this.label36);
            this.Controls.Add(this.lblBack);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormS020JizenChkPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "卒業予定生徒の事前調査";
            this.Load += new System.EventHandler(this.FormJizenChkPrint_Load);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormS020JizenChkPrint_KeyPress);
            this.GrpBox1.ResumeLayout(false);
            this.GrpBox1.PerformLayout();
            this.GrpSotugyouKubun.ResumeLayout(false);
            this.GrpSotugyouKubun.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
