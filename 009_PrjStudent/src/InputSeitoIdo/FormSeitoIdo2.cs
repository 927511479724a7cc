/*
 * Lets the user browse, add, edit and delete transfer-in and transfer-out rows of the
 * TennyuTensyutu table in the SQLite database for one year, given by PpGengo and PpNendo. On load
 * the form fills its drop-down lists from fixed arrays and the Gakka table, reads the year's
 * record list into wTableSeito, and then either clears the screen for a new entry or shows the
 * last record. intGyoPoss indexes wTableSeito and intMaxGYo holds its last index; F1 and F2 step
 * through the list and first save the screen when the reception date is filled and converts.
 * Stepping past the end starts a new entry. Saving goes through ClsTblTennyusyutu, and when 可否 is
 * "可" it also inserts or updates the student's SeitoDaicyo row.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Collections;

using PrjStudent.Lib;        // クラス ClsGlobalVar
using PrjStudent.Ini;    // DB接続文字列 StaticDB

using jp.co.systembase.report;

namespace PrjStudent.InputSeitoIdo
{
    public partial class FormSeitoIdo2 : Form
    {
        /// <summary>
        /// Year value matched against NendoWareki in every query, always passed through
        /// FncAddCortStr; the caller sets it before showing the form, and Load copies it to
        /// LblGengo.
        /// </summary>
        public string PpGengo;
        /// <summary>
        /// Matched against NendoKubun and joined into the SQL text without quotes, so it must be
        /// text that SQLite reads as a value on its own.
        /// </summary>
        public string PpNendo;
        /// <summary>
        /// When true, Load shows the last record instead of a blank screen, and subSeitoIdoDataMk
        /// re-reads the year without PpSqlCond if the condition finds no rows.
        /// </summary>
        public bool  PpYobidasi = false;
        /// <summary>
        /// Extra SQL condition added after " and " in the list query, and passed on unchanged to
        /// the search and table dialogs.
        /// </summary>
        public string PpSqlCond;

        // DB使用関連
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Shared SQL buffer; each query method overwrites it before use, so its value is only
        /// meaningful right after it is built.
        /// </summary>
        private string strSql;
        private DataTable wTable = new DataTable();
        /// <summary>
        /// Columns SeiriNo, Kubun and Name, sorted by SeiriNo; intGyoPoss indexes it, and every
        /// reload replaces it.
        /// </summary>
        private DataTable wTableSeito = new DataTable();
        private ClsUtility cUtil = new ClsUtility();
        /// <summary>
        /// Last valid index into wTableSeito, Rows.Count - 1, so -1 when the list is empty.
        /// </summary>
        private int intMaxGYo = 0;
        /// <summary>
        /// Current index into wTableSeito; a value equal to Rows.Count marks the new-entry position
        /// after the last row. Example: with 3 rows, intMaxGYo is 2 and a new screen sits at 3, so
        /// F1 then shows row 2.
        /// </summary>
        private int intGyoPoss = 0;
        /// <summary>
        /// The leading empty string gives each list a blank first choice; this array also becomes
        /// DtKubun for the table dialog.
        /// </summary>
        private ArrayList arrKubun = new ArrayList { "", "転入", "転出" }; // 区分
        private ArrayList arrKatei = new ArrayList { "", "全日制", "定時制", "通信制" }; // 課程
        /// <summary>
        /// Holds only the blank entry until Load appends the Name of each Gakka row after it.
        /// </summary>
        private ArrayList arrGakka = new ArrayList { "" };            // 学科
        private ArrayList arrKahi = new ArrayList { "", "可", "否" }; // 可否
        private ArrayList arrWk = new ArrayList();
        /// <summary>
        /// Taken from ClsGlobalVar._course at load, and written into Cmb01Katei whenever a student
        /// code lookup finds a row.
        /// </summary>
        private string StrCource = "";
        /// <summary>
        /// These single-column "Name" tables mirror the arrays and are handed to FormHyoShusei as
        /// its lists.
        /// </summary>
        private DataTable DtKubun = new DataTable();
        private DataTable DtKatei = new DataTable();
        private DataTable DtGakka = new DataTable();
        private DataTable DtKahi = new DataTable();

        public FormSeitoIdo2()
        {
            InitializeComponent();
        }

        //初期表示
        private void FormSeito_Load(object sender, EventArgs e)
        {
            // 作業用配列の作成
            DtKubun = subArrToDataTbl(arrKubun);
            // DtGakka is not built here because its rows come from the database further down.
            DtKatei = subArrToDataTbl(arrKatei);
            DtKahi = subArrToDataTbl(arrKahi);

            // DBクラスのインスタンス生成
            using (System.Data.SQLite.SQLiteConnection refDb = new System.Data.SQLite.SQLiteConnection())
            {
                // DB接続文字列/DB接続情報取得
                refDb.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                // This connection serves only the Gakka read; subSeitoIdoDataMk opens a connection
                // of its own.
                refDb.Open();

                strSql = "select Code,Name from Gakka order by Code";
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = refDb;
                cDbW.read();
                // Appends each Gakka Name to arrGakka after its blank entry, then fills Cmb02Gakka
                // from the whole array.
                subCombBoxMk(arrGakka, Cmb02Gakka, cDbW.pTable);
                // Copied because cDbW is replaced by the next query inside subSeitoIdoDataMk.
                DtGakka = cDbW.pTable.Copy();
                StrCource = ClsGlobalVar._course;
                // 異動データの読込み
                subSeitoIdoDataMk();
                // Example: 5 rows gives intMaxGYo 4 and intGyoPoss 5, the new-entry position.
                intMaxGYo = wTableSeito.Rows.Count - 1; // データの最大行位置を求める
                intGyoPoss = wTableSeito.Rows.Count;   // データの行位置
                LblGengo.Text = PpGengo;
                LblNendo.Text = PpNendo;

            }

            // コンボボックスアイテムの作業用配列による作成
            foreach (Control c in Controls)
            {//ｺﾝﾎﾞﾎﾞｯｸｽ 項目ｺﾝﾎﾞﾎﾞｯｸｽ別ｾｯﾄ
                // The exact type test skips ComboBox subclasses, and only the form's direct
                // children are visited; every combo in the designer is one of them.
                if (c.GetType() == typeof(ComboBox))
                {
                    ComboBox objCom = (ComboBox)c;
                    if (objCom.Name == "Cmb00Kubun")
                    {
                        subCombBoxMk(arrKubun, objCom, null);
                    }

                    if (objCom.Name == "Cmb01Katei")
                    {
                        subCombBoxMk(arrKatei, objCom, null);
                    }

                    if (objCom.Name == "Cmb03KateiT")
                    {
                        subCombBoxMk(arrKatei, objCom, null);
                    }

                    if (objCom.Name == "Cmb03Kahi")
                    {
                        subCombBoxMk(arrKahi, objCom, null);
                    }
                }
            }

            // 新規ならデータクリアと位置付け
            if (PpYobidasi == false || (PpYobidasi == true && wTableSeito.Rows.Count == 0))
            {
                // A blank screen is shown when the caller did not ask for existing data, or asked
                // but the year has no records.
                subGamenClear();
                LblStat.Text = "新規";
                // An empty LblSCD makes the next student code typed into Txt01Seito differ from
                // it, so validation looks that code up.
                LblSCD.Text = "";
            }
            else
            {
                // Steps back from Rows.Count to the last index, so the last record is shown.
                // Example: 5 rows moves intGyoPoss from 5 to 4.
                intGyoPoss--;
                if ((intMaxGYo >= intGyoPoss) && !(intGyoPoss < 0))
                {
                    // Field<long> needs SeiriNo to come back as a non-null integer; the value is
                    // turned into text for the lookup query.
                    subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("SeiriNo").ToString());
                }
                // "修正" marks edit mode; subSeitoDataToroku reads LblStat to choose between
                // inserting a student and updating one, and to decide whether to reload the list.
                LblStat.Text = "修正";
            }
        }

        //コンボボックス作業用配列セット
        private DataTable subArrToDataTbl(ArrayList PpArr)
        {
            DataTable wDt = new DataTable();
            wDt.Columns.Add("Name");

            // Each array element is cast to string, so the arrays must hold only strings.
            foreach (string wStr in PpArr)
            {
                DataRow wDr = wDt.NewRow();
                wDr[0] = wStr;
                wDt.Rows.Add(wDr);
            }

            return wDt;
        }

        //生徒異動データ作成
        private void subSeitoIdoDataMk()
        {

            // DBクラスのインスタンス生成
            using (System.Data.SQLite.SQLiteConnection refDb = new System.Data.SQLite.SQLiteConnection())
            {

                // DB接続文字列/DB接続情報取得
                refDb.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                refDb.Open();

                // Lists the year's records; PpNendo is inserted as is, PpGengo goes through
                // FncAddCortStr, and PpSqlCond is added raw after " and ".
                strSql = "select SeiriNo,Kubun,Name from TennyuTensyutu";
                strSql = strSql + " where NendoKubun = " + PpNendo;
                strSql = strSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
                if (!string.IsNullOrEmpty(PpSqlCond)) strSql = strSql + " and " + PpSqlCond;
                strSql += " order by SeiriNo";
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = refDb;
                cDbW.read();
                // Only when opened for existing data: if the extra condition matched nothing, the
                // year is read again without it, so there are rows to browse.
                if (PpYobidasi == true)
                {


                    if (cDbW.pTable.Rows.Count == 0)
                    {
                        strSql = "select SeiriNo,Kubun,Name from TennyuTensyutu";
                        strSql = strSql + " where NendoKubun = " + PpNendo;
                        strSql = strSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
                        strSql += " order by SeiriNo";
                        cDbW = new ClsDbSql2(strSql);
                        cDbW.pConn = refDb;
                        cDbW.read();
                    }
                }

                // Copied so the list outlives cDbW, which later queries replace.
                wTableSeito = cDbW.pTable.Copy();
            }
        }

        // 生徒異動データの表示
        private void subSeitoDataDisp(string PseiriNo)
        {
            // DBクラスのインスタンス生成
            using (System.Data.SQLite.SQLiteConnection refDb = new System.Data.SQLite.SQLiteConnection())
            {

                // DB接続文字列/DB接続情報取得
                refDb.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                refDb.Open();

                // Selects a single record by year and SeiriNo; PseiriNo is inserted unquoted, so
                // it must be the numeric text from wTableSeito.
                string strWH = " where NendoKubun = " + PpNendo;
                strWH = strWH + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
                strWH = strWH + " and SeiriNo=" + PseiriNo;

                strSql = "select * from TennyuTensyutu " + strWH + " order by SeiriNo";
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = refDb;
                cDbW.read();

                // 画面設定
                // 画面にデータを流し、コンボボックスの項目を作ります
                Txt00Seiri.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<long>("SeiriNo"), "");
                Cmb00Kubun.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Kubun"), "");
                Txt00UketukeWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("UketukeWareki"), "");
                // The stored text is placed under the "00/00/00" mask of the date box.
                Msk00UketukeDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("UketukeYMD"), "");
                Txt01Seito.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SeitoCode"), "");
                Txt02Gakuseki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("GakusekiNO"), "");
                Txt03Name.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Name"), "");
                Cmb01Katei.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Katei"), "");
                Cmb02Gakka.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Gakka"), "");
                Txt04Gakunen.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Gakunen"), "");
                Txt05Kumi.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Class"), "");
                Txt06TengakuKoumei.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("TengakuSyokaiko"), "");
                Cmb03KateiT.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("TengakuSyokaikoKatei"), "");
                Txt07TengakuGakka.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("TengakuSyokaikoGakka"), "");
                Txt08TengakuGakunen.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("TengakuSyokaikoGakunen"), "");
                Txt09BunshoNo.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SyokaiNo"), "");
                Cmb03Kahi.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Kahi"), "");
                Txt11KyokaWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyokaWareki"), "");
                Msk03KyokaDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyokaYMD"), "");
                Txt12IdoWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("IdoWareki"), "");
                Msk04IdoDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("IdoYMD"), "");

                // LblSCD keeps the student code of the shown record, so leaving Txt01Seito repeats
                // the student lookup only when the code was changed.
                LblStat.Text = "修正";
                LblSCD.Text = Txt01Seito.Text;
            }
        }

        //画面初期化
        private void subGamenClear()
        {
            foreach (Control c in Controls)
            {
                // Substring(0, 3) requires every control name to have at least three characters;
                // all names in the designer do. Labels and buttons keep their text because only
                // the Txt, Msk and Cmb prefixes match.
                if (c.Name.Substring(0, 3) == "Txt" ||
                    c.Name.Substring(0, 3) == "Msk" ||
                    c.Name.Substring(0, 3) == "Cmb"
                   )
                {
                    // This also empties the disabled Txt00Seiri, so a record saved from a new
                    // screen has an empty SeiriNo.
                    c.Text = "";
                }
            }
        }

        // コンボボックスアイテムの作成＿作業用配列から
        private void subCombBoxMk(ArrayList ar, ComboBox cm, DataTable dt)
        {
            // With null, only the array's own items are added, as for the fixed lists.
            if(dt != null)
            {
                // データテーブルからコンボボックスのアイテム作成。空行を作成する場合はデータテーブル作成時に行います。
                string cmbStr = "";
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // The table must have a string "Name" column.
                    cmbStr = dt.Rows[i].Field<string>("Name");
                    // Adds to the caller's array, so arrGakka keeps the database names after this
                    // call.
                    ar.Add(cmbStr);
                }
            }

            object[] items = ar.ToArray();
            cm.Items.AddRange(items);
        }

        // キーダウン
        private void FormSeito_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is on, so the form sees keys before the focused control. Return on a
            // combo or masked box is turned into Tab to move to the next field.
            if (ActiveControl.Name.Substring(0, 3) == "Cmb" || ActiveControl.Name.Substring(0, 3) == "Msk")
            {
                if (e.KeyCode == Keys.Return)
                {
                    SendKeys.Send("{TAB}");
                }
            }

            // Each function key first selects its button; the focus change raises Validating on
            // the control being left before the click handler runs.
            switch (e.KeyCode)
            {
                case Keys.F1:
                    BtnPf01.Select();
                    // The handlers never read their EventArgs, so passing null is harmless.
                    BtnPf01_Click(this, null);
                    break;
                case Keys.F2:
                    BtnPf02.Select();
                    BtnPf02_Click(this, null);
                    break;
                case Keys.F3:
                    BtnPf03.Select();
                    BtnPf03_Click(this, null);
                    break;
                case Keys.F4:
                    BtnPf04.Select();
                    BtnPf04_Click(this, null);
                    break;
                case Keys.F5:
                    BtnPf05.Select();
                    // BtnPf05_Click returns at once while its button is disabled, so F5 only works
                    // after Txt01Seito has been entered.
                    BtnPf05_Click(this, null);
                    break;
                case Keys.F6:
                    BtnPf06.Select();
                    BtnPf06_Click(this, null);
                    break;
                case Keys.F8:
                    BtnPf08.Select();
                    BtnPf08_Click(this, null);
                    break;
                case Keys.F10:
                    BtnPf10.Select();
                    BtnPf10_Click(this, null);
                    break;
                // Escape closes the form without the save that F10 performs.
                case Keys.Escape:
                    Dispose();
                    break;
                // F7 and F9 have no action.
                case Keys.F7:
                    break;
                case Keys.F9:
                    break;
            }
        }

        // PF1 前データ
        private void BtnPf01_Click(object sender, EventArgs e)
        {
            // The screen is saved only when both reception-date parts are filled and FncWaToSe600
            // returns a non-empty converted date; otherwise the edits on screen are dropped when
            // the record changes.
            if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
                Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
            {
                //新規・修正処理
                subSeitoDataToroku();
            }
            // At index 0 or with an empty list nothing moves. From the new-entry position, the
            // first F1 shows the last row.
            if(0 < intGyoPoss) //行位置が1以上
            {
                intGyoPoss--;
                if ((intMaxGYo >= intGyoPoss) && !(intGyoPoss < 0))
                {
                    //異動データ表示
                    subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("SeiriNo").ToString());
                }
            }
            // Focus goes back to the first input field after every move.
            Cmb00Kubun.Select();
        }

        // PF2 次データ
        private void BtnPf02_Click(object sender, EventArgs e)
        {

            if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
                Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
            {
                //新規・修正処理
                subSeitoDataToroku();
            }
            // Example with 3 rows (intMaxGYo 2): from index 1, F2 shows row 2; from index 2 or 3,
            // it switches to a new entry through BtnPf08_Click.
            if (intMaxGYo > intGyoPoss) //最終行目の次が行位置より大きい
            {
                
                intGyoPoss++;
                if ((intMaxGYo >= intGyoPoss) && !(intGyoPoss < 0))
                {
                    //異動データ表示
                    subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("SeiriNo").ToString());
                }
            }
            else
            {//最終行より大きい
                //F8　→　新規
                BtnPf08_Click(this, null);
            }
            Cmb00Kubun.Select();
        }

        // PF3 異動データの検索
        private void BtnPf03_Click(object sender, EventArgs e)
        {

            // Modal search over the same year and condition; PpKbn is set to 2 for this caller.
            PrjStudent.Search.FormSearchIdo frm = new PrjStudent.Search.FormSearchIdo();
            frm.PpKbn = 2;
            frm.PpGengo = PpGengo;
            frm.PpNendo = PpNendo;
            frm.PpStrCond = PpSqlCond;
            frm.ShowDialog();

            // PpSelSeiriNo above -1 signals a selection; PpIntPos is then used directly as an
            // index into wTableSeito, so the right record shows only if the search counts rows in
            // the same order.
            if (frm.PpSelSeiriNo > -1)
            {
                if (!(frm.PpIntPos < 0))
                {
                    intGyoPoss = frm.PpIntPos;
                    // A position outside wTableSeito changes intGyoPoss but shows nothing.
                    if ((intMaxGYo >= intGyoPoss) && !(intGyoPoss < 0))
                    {
                        // 生徒コードから 対象行を特定できる。
                        subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("SeiriNo").ToString());
                    }
                }
            }
            // Focus goes to the student code box after the search.
            Txt01Seito.Select();
        }

        //PF4 表形式
        private void BtnPf04_Click(object sender, EventArgs e)
        {
            PrjStudent.Search.FormHyoShusei frm = new PrjStudent.Search.FormHyoShusei();

            frm.PpDataType = 4;
            // The type lists go in as the dialog's lookup tables; DtKubun is passed as
            // PpDtZaigaku.
            frm.PpDtZaigaku = DtKubun;
            frm.PpDtGakka = DtGakka;
            frm.PpDtKatei = DtKatei;
            frm.PpDtKahi = DtKahi;
            frm.PpSqlCond = PpSqlCond;

            frm.PpIdoGengo = PpGengo;
            frm.PpIdoNendo = PpNendo;

            // The table dialog can change records, so after it closes the list is read again and
            // the positions are reset.
            frm.ShowDialog();

            // データ再取り込み
            subSeitoIdoDataMk();
            intMaxGYo = wTableSeito.Rows.Count - 1; // データの最大位置を求める
            intGyoPoss = wTableSeito.Rows.Count;   // データの表示位置

            // Clears to a new entry first; the dialog's row is then shown only if PpGyoPos is
            // below the reloaded row count.
            BtnPf08_Click(this, null);

            if (frm.PpGyoPos < wTableSeito.Rows.Count)
            {
                intGyoPoss = frm.PpGyoPos;
                subSeitoDataDisp(wTableSeito.Rows[frm.PpGyoPos].Field<long>("SeiriNo").ToString());
            }
            Cmb00Kubun.Select();
        }

        //PF5 生徒検索
        private void BtnPf05_Click(object sender, EventArgs e)
        {
            // Guard needed because the F5 key calls this handler even while the button is
            // disabled.
            if (!BtnPf05.Enabled) return;
            PrjStudent.Search.FormSearchSeito frm = new PrjStudent.Search.FormSearchSeito();
            frm.ShowDialog();

            // An empty result means nothing was picked and the code box is left as it was.
            if (frm.PpSelSeitoCD != "")
            {
                Txt01Seito.Text = frm.PpSelSeitoCD;
            }
            // Focus returns to the code box, so leaving it later runs Txt01Seito_Validating to
            // fill the student fields from the new code.
            Txt01Seito.Select();
        }

        //PF6 行削除
        private void BtnPf06_Click(object sender, EventArgs e)
        {
            DialogResult dr = MessageBox.Show("本当に削除しますか？", "確認",
                MessageBoxButtons.YesNo);
            if (dr == DialogResult.Yes)
            {
                // Deletes by the SeiriNo shown in Txt00Seiri; on a new screen that box is empty.
                subSeitoDataSakujo();
                // データの再取得
                subSeitoIdoDataMk();
                // After the delete the list is re-read, so the positions are rebuilt from the new
                // row count.
                intMaxGYo = wTableSeito.Rows.Count - 1; // データの最大位置を求める
                intGyoPoss = wTableSeito.Rows.Count;   // データの表示位置

                //新規入力
                BtnPf08.Select();
                // The screen is cleared into new mode after every confirmed delete.
                BtnPf08_Click(this, null);

            }
            Cmb00Kubun.Select();
        }

        //PF7 
        private void BtnPf07_Click(object sender, EventArgs e)
        {
            // なし
        }

        //PF8 新規
        private void BtnPf08_Click(object sender, EventArgs e)
        {
            // Example: 4 rows gives intMaxGYo 3 and intGyoPoss 4, one past the last row.
            intMaxGYo = wTableSeito.Rows.Count - 1; // データの最大位置を求める
            intGyoPoss = wTableSeito.Rows.Count;   // データの表示位置

            subGamenClear();
            // LblSCD is not cleared here, so re-entering the code that was last shown skips the
            // student lookup.
            LblStat.Text = "新規";

            Cmb00Kubun.Select();
        }

        //PF9
        private void BtnPf09_Click(object sender, EventArgs e)
        {
            // なし
        }

        //PF10 終了
        private void BtnPf10_Click(object sender, EventArgs e)
        {
            // Saves under the same condition as F1 and F2, then closes.
            if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
                Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
            {
                //新規・修正処理
                subSeitoDataToroku();
            }
            Dispose();
        }

        // 異動データの更新
        private void subSeitoUpdate(string PpStrSql)
        {
            // Errors are shown in a message box and not rethrown, so the caller goes on as if the
            // update had run.
            try
            {
                // DBクラスのインスタンス生成
                using (System.Data.SQLite.SQLiteConnection refDb = new System.Data.SQLite.SQLiteConnection())
                {
                    // DB接続文字列/DB接続情報取得
                    refDb.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                    refDb.Open();

                    strSql = PpStrSql;
                    cDbW = new ClsDbSql2(strSql);
                    cDbW.pConn = refDb;
                    cDbW.ExecNone("");

                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        //異動データ登録
        private void subSeitoDataToroku()
        {
            try
            {
                // Every screen field is copied in trimmed form, and DataUpdate then writes the
                // record.
                ClsTblTennyusyutu cTennyusyutu = new ClsTblTennyusyutu();
                cTennyusyutu.PpConStr = "Data Source = " + StaticDB.DBPathName;
                cTennyusyutu.Pp01Nendo = PpNendo;
                // Txt00Seiri is disabled, so this value is either empty on a new screen or the
                // shown record's SeiriNo.
                cTennyusyutu.Pp02SeiriNo = Txt00Seiri.Text.Trim();
                cTennyusyutu.Pp03Kubun = Cmb00Kubun.Text.Trim();
                cTennyusyutu.Pp04UketukeWareki = Txt00UketukeWareki.Text.Trim();
                cTennyusyutu.Pp04Uketukebi = Msk00UketukeDate.Text.Trim();
                cTennyusyutu.Pp05SeitoCode = Txt01Seito.Text.Trim();
                cTennyusyutu.Pp06GakusekiNo = Txt02Gakuseki.Text.Trim();
                cTennyusyutu.Pp07Name = Txt03Name.Text.Trim();
                cTennyusyutu.Pp08Katei = Cmb01Katei.Text.Trim();
                cTennyusyutu.Pp09Gakka = Cmb02Gakka.Text.Trim();
                cTennyusyutu.Pp10Gakunen = Txt04Gakunen.Text.Trim();
                cTennyusyutu.Pp11Class = Txt05Kumi.Text.Trim();
                cTennyusyutu.Pp12ShoukaiKou = Txt06TengakuKoumei.Text.Trim();
                cTennyusyutu.Pp13ShoukaiNo = Txt09BunshoNo.Text.Trim();
                cTennyusyutu.Pp14Kahi = Cmb03Kahi.Text.Trim();
                cTennyusyutu.Pp15KyokaWareki = Txt11KyokaWareki.Text.Trim();
                cTennyusyutu.Pp15KyokaYMD = Msk03KyokaDate.Text.Trim();
                cTennyusyutu.Pp16IdoWareki = Txt12IdoWareki.Text.Trim();
                cTennyusyutu.Pp16IdoYMD = Msk04IdoDate.Text.Trim();
                cTennyusyutu.Pp17ShoukaiKatei = Cmb03KateiT.Text.Trim();
                cTennyusyutu.Pp18ShoukaiGakka = Txt07TengakuGakka.Text.Trim();
                cTennyusyutu.Pp19ShoukaiGakunen = Txt08TengakuGakunen.Text.Trim();
                // The Western-calendar date fields are passed empty here.
                cTennyusyutu.Pp20SeirekiUketuke = "";
                cTennyusyutu.Pp21SeirekiKyoka = "";
                cTennyusyutu.Pp22SeirekiIdo = "";
                cTennyusyutu.Pp23NendoWareki = PpGengo;

                cTennyusyutu.DataUpdate();

                //区分　可否が「可」の場合　SeitoDaicytoを更新する。
                if (Cmb03Kahi.Text == "可")
                {
                    // A transfer-in marked "可" touches the student ledger: a new screen inserts a
                    // student, while edit mode sets the student's ZaigakuCD to 在学.
                    if (Cmb00Kubun.Text.Trim() == "転入")
                    {
                        // With no student code, the ledger is left alone.
                        if (Txt01Seito.Text.Trim() != "")
                        {
                            //新規の場合
                            if (LblStat.Text == "新規")
                            {
                                subSeitoDataTorokuPlus();
                            }
                            else
                            {
                                // 生徒大帳の修正
                                strSql = "update SeitoDaicyo set ZaigakuCD='在学'";
                                // Single quotes are doubled so the code stays one SQL string
                                // literal.
                                strSql = strSql + " where SeitoCode='" + Txt01Seito.Text.Trim().Replace("'", "''") + "'";
                                subSeitoUpdate(strSql);
                            }
                        }

                    }
                    else
                    {
                        //転学処理
                        if (Cmb00Kubun.Text.Trim() == "転出")
                        {
                            // ZaigakuCD receives the Kubun text itself, which this branch limits
                            // to "転出".
                            strSql = "update SeitoDaicyo set ZaigakuCD='" + Cmb00Kubun.Text.Trim() + "'";
                            strSql = strSql + ",TentaiYMD='" + Msk04IdoDate.Text.Trim().Replace("'", "''") + "'";
                            strSql = strSql + ",Tekiyo='" + Txt06TengakuKoumei.Text.Trim().Replace("'", "''") + "'";
                            // These values are wrapped by FncAddCortStr, while the date and text
                            // above are quoted inline with doubled quotes.
                            strSql = strSql + ",TentaiWareki=" + cUtil.FncAddCortStr(Txt12IdoWareki.Text.Trim());
                            strSql = strSql + ",TentaiNendoWareki=" + cUtil.FncAddCortStr(PpGengo.Trim());
                            strSql = strSql + ",TentaiNendo=" + cUtil.FncAddCortStr(PpNendo.Trim());
                            // 異動日を西暦に変換して転記
                            string WStr = ClsUtility.FncWaToSe600(Txt12IdoWareki.Text.Trim(), Msk04IdoDate.Text.Trim());
                            strSql = strSql + ",TentaiYMDSeireki=" + cUtil.FncAddCortStr(WStr);
                            // The fiscal year is derived by FncSeirekiNendo from the converted
                            // transfer date WStr.
                            strSql = strSql + ",TentaiNendoSeireki=" + cUtil.FncAddCortStr(cUtil.FncSeirekiNendo(WStr));

                            strSql = strSql + " where SeitoCode='" + Txt01Seito.Text.Trim().Replace("'", "''") + "'";
                            subSeitoUpdate(strSql);
                        }

                    }
                }
                // 異動データの再取得
                if (LblStat.Text == "新規")
                {
                    // Only a new record changes the list, so it is re-read and the position moves
                    // past its end; in edit mode the list stays as it is, since navigation
                    // re-reads each record by SeiriNo.
                    subSeitoIdoDataMk();
                    intMaxGYo = wTableSeito.Rows.Count - 1; // データの最大位置を求める
                    intGyoPoss = wTableSeito.Rows.Count;   // データの表示位置
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        // 生徒データの新規登録・転入
        private void subSeitoDataTorokuPlus()
        {
            try
            {
                // Builds a minimal student row from the screen, untrimmed unlike the transfer
                // record, with ZaigakuCD "在学" and every other field empty or 0.
                ClsTblSeito cSeito = new ClsTblSeito();

                cSeito.PpConStr = "Data Source = " + StaticDB.DBPathName;
                cSeito.Pp01SeitoCode = Txt01Seito.Text;
                cSeito.Pp02GakusekiNo = Txt02Gakuseki.Text;
                cSeito.Pp03Gakka = Cmb02Gakka.Text;
                cSeito.Pp04Gakunen = Txt04Gakunen.Text;
                cSeito.Pp05Class = Txt05Kumi.Text;
                cSeito.Pp06SakuinNo = "";
                cSeito.Pp07SyssekiNoo = 0;
                cSeito.Pp08Name = Txt03Name.Text;
                cSeito.Pp09NameKana = "";
                cSeito.Pp10Seibetu = "";
                cSeito.Pp11GengoBirthDay = "";
                cSeito.Pp11BirthDay = "";
                cSeito.Pp12Nenrei = "";
                cSeito.Pp13ZaigakuCD = "在学";
                cSeito.Pp14NyugakuNenGengo = "";
                cSeito.Pp14NyugakuNen = "";
                cSeito.Pp15SotugyoGengo = "";
                cSeito.Pp16SotugyoNen = "";
                cSeito.Pp17Syussinkou = "";
                cSeito.Pp18BrotherCD = "";
                cSeito.Pp19TugakuType = "";
                cSeito.Pp20BycicleNo = "";
                cSeito.Pp21ParentName = "";
                cSeito.Pp22ParentNamekana = "";
                cSeito.Pp23PostNo = "";
                cSeito.Pp24ParentAddress = "";
                cSeito.Pp25Tel = "";
                cSeito.Pp26Place = "";
                cSeito.Pp27GesyukuPostNo = "";
                cSeito.Pp28GesyukuAddress = "";
                cSeito.Pp29GesyukuTel = "";
                cSeito.Pp29KumiNo = "";
                cSeito.Pp30Tekiyo = "";
                cSeito.Pp31TentaiYMD = "";
                cSeito.Pp31TentaiWareki = "";
                cSeito.Pp32TentaiNendo = "";
                cSeito.Pp32TentaiNendoWareki = "";
                cSeito.Pp33SyusyokuSingakuSaki = "";
                cSeito.Pp34SyosyoNo = 0;
                cSeito.Pp35NewClass = "";
                cSeito.Pp36Tannin = "";
                cSeito.Pp37MeihyoHead = "";
                cSeito.Pp38NenKumi = "";
                cSeito.Pp40No = "";
                cSeito.Pp41Flag = "";
                cSeito.Pp42Dot = "";
                cSeito.Pp43Gengo2 = "";
                cSeito.Pp44GakkaCD = "";
                cSeito.Pp45ClassCD = "";
                cSeito.Pp46SexCD = "";
                cSeito.Pp47SogyoKo = "";
                cSeito.Pp49GengoSotugyo = "";
                cSeito.Pp50SeirekiBirthday = "";
                cSeito.Pp51SeirekiSotugyoYear = "";
                cSeito.Pp52SeirekiNyugakuNen = "";
                cSeito.DataUpdate();

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        // 異動データの削除
        private void subSeitoDataSakujo()
        {
            try
            {
                // Only year, era and SeiriNo are set, which is what the delete needs.
                ClsTblTennyusyutu cTennyusyutu = new ClsTblTennyusyutu();
                cTennyusyutu.PpConStr = "Data Source = " + StaticDB.DBPathName;
                cTennyusyutu.Pp01Nendo = PpNendo;
                cTennyusyutu.Pp02SeiriNo = Txt00Seiri.Text;
                cTennyusyutu.Pp23NendoWareki = PpGengo;
                cTennyusyutu.DataDelete();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void Txt01Seito_Validating(object sender, CancelEventArgs e)
        {
            // Trimming first makes both the comparison with LblSCD and the lookup use the bare
            // code.
            Txt01Seito.Text = Txt01Seito.Text.Trim();

            // When the active control is the F8 or F5 button, the lookup and the disabling of F5
            // below are both skipped.
            if (this.ActiveControl.Name == "BtnPf08") return;   // 新規の場合
            if (this.ActiveControl.Name == "BtnPf05") return;   // 検索の場合

            // The lookup runs only when the code differs from the one last shown or looked up.
            if (Txt01Seito.Text != LblSCD.Text)
            {
                // DBクラスのインスタンス生成
                using (System.Data.SQLite.SQLiteConnection refDb = new System.Data.SQLite.SQLiteConnection())
                {
                    ClsTblSeito cSeito = new ClsTblSeito();
                    cSeito.PpConStr = "Data Source = " + StaticDB.DBPathName;
                    cSeito.Pp01SeitoCode = Txt01Seito.Text.Trim();
                    DataTable wTbl = new DataTable();
                    // Only the first returned row is used to fill the student fields.
                    wTbl = cSeito.DataSelect().Copy();
                    if (wTbl.Rows.Count > 0)
                    {
                        Txt02Gakuseki.Text = wTbl.Rows[0].Field<string>("GakusekiNo");
                        Txt03Name.Text = wTbl.Rows[0].Field<string>("Name");
                        Cmb02Gakka.SelectedItem = wTbl.Rows[0].Field<string>("Gakka");
                        Txt04Gakunen.Text = wTbl.Rows[0].Field<string>("Gakunen");
                        Txt05Kumi.Text = wTbl.Rows[0].Field<string>("Class");
                        // The course comes from the global setting, not from the student row.
                        Cmb01Katei.Text = StrCource;
                    }
                    else
                    {
                        // An unknown code blocks leaving the box only for 転出; for 転入 it is
                        // accepted, since saving may insert that student.
                        if (Cmb00Kubun.Text == "転出")
                        {
                            MessageBox.Show("生徒コードを確認してください");
                            // Cancelling keeps focus in the code box until the code is corrected.
                            e.Cancel = true;
                        }
                    }
                }
            }
            // F5 is switched off whenever validation finishes normally; Txt01Seito_Enter switches
            // it back on.
            BtnPf05.Enabled = false;
        }

        /*フォーカスが外れた時の処理*/
        private void Txt00UketukeWareki_Validating(object sender, CancelEventArgs e)
        {
            //入力された文字列の前後のスペースを取り除き大文字にする
            Control objControl = (Control)sender;
            // Shared by all three era boxes through sender; their designer setting already forces
            // upper case as the user types.
            objControl.Text = objControl.Text.Trim().ToUpper();
        }

        private void Msk00UketukeDate_Validating(object sender, CancelEventArgs e)
        {
            // The masked text is reformatted by fncDateFmt before it is checked.
            Msk00UketukeDate.Text =  cUtil.fncDateFmt(Msk00UketukeDate.Text);

            DateTime dttmp;
            Control objControl = (Control)sender;
            bool Flg;
            if (objControl.Name == "Msk00UketukeDate")
            {
                // Parses the era letter joined to the masked text; for example "H" with "29/04/01"
                // gives "H29/04/01", parsed under the current culture. Only the success flag is
                // used.
                Flg = DateTime.TryParse(Txt00UketukeWareki.Text.Trim() + objControl.Text, out dttmp);
            }
            else
            {
                Flg = DateTime.TryParse(Txt00UketukeWareki.Text.Trim() + objControl.Text + "/01/01", out dttmp);
            }


            // A box holding only slashes or spaces counts as blank and is allowed; any other
            // unparsable text cancels, keeping focus in the box.
            if (!Flg && objControl.Text.Replace("/", "").Trim() != "")
            {
                e.Cancel = true;
            }
        }

        private void Msk03KyokaDate_MaskInputRejected(object sender, MaskInputRejectedEventArgs e)
        {

        }
        private void Msk04IdoDate_MaskInputRejected(object sender, MaskInputRejectedEventArgs e)
        {

        }

        private void Msk03KyokaDate_Validating(object sender, CancelEventArgs e)
        {
            // Same check as for the reception date, paired with the permission era box
            // Txt11KyokaWareki.
            Msk03KyokaDate.Text = cUtil.fncDateFmt(Msk03KyokaDate.Text);

            DateTime dttmp;
            Control objControl = (Control)sender;
            bool Flg;
            if (objControl.Name == "Msk03KyokaDate")
            {
                Flg = DateTime.TryParse(Txt11KyokaWareki.Text.Trim() + objControl.Text, out dttmp);
            }
            else
            {
                Flg = DateTime.TryParse(Txt11KyokaWareki.Text.Trim() + objControl.Text + "/01/01", out dttmp);
            }


            if (!Flg && objControl.Text.Replace("/", "").Trim() != "")
            {
                e.Cancel = true;
            }
        }
        private void Msk04IdoDate_Validating(object sender, CancelEventArgs e)
        {
            // Same check again, paired with the transfer era box Txt12IdoWareki, whose date later
            // feeds the 転出 ledger update.
            Msk04IdoDate.Text = cUtil.fncDateFmt(Msk04IdoDate.Text);

            DateTime dttmp;
            Control objControl = (Control)sender;
            bool Flg;
            if (objControl.Name == "Msk04IdoDate")
            {
                Flg = DateTime.TryParse(Txt12IdoWareki.Text.Trim() + objControl.Text, out dttmp);
            }
            else
            {
                Flg = DateTime.TryParse(Txt12IdoWareki.Text.Trim() + objControl.Text + "/01/01", out dttmp);
            }


            if (!Flg && objControl.Text.Replace("/", "").Trim() != "")
            {
                e.Cancel = true;
            }
        }

        private void Txt01Seito_Enter(object sender, EventArgs e)
        {
            // Entering the code box enables F5, so the student search is offered only while the
            // code is being edited.
            BtnPf05.Enabled = true;
        }
    }
}
