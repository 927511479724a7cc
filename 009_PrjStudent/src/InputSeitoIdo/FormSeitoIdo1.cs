/*
 * Edits the TaigakuKyugaku records for one year, selected by PpNendo and PpGengo and optionally
 * narrowed by PpSqlCond. On load it fills the combo lists from fixed arrays and from the Gakka and
 * ClassMaster tables, and builds wTableSeito, the ordered list of SeiriNo values that navigation
 * walks through. The screen then opens either empty in "新規" mode or on the last listed row in "修正"
 * mode. Moving with F1 or F2 or leaving with F10 first saves the screen through
 * subSeitoDataToroku, provided the receipt era and date convert. That save writes the record and,
 * when Kahi is "可", also updates ZaigakuCD and related columns in SeitoDaicyo.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PrjStudent.Ini;
using PrjStudent.Lib;
using PrjStudent.Search;
using System.Data.SQLite;

namespace PrjStudent.InputSeitoIdo
{
   public partial class FormSeitoIdo1 : Form
   {
      /// <summary>
      /// PpGengo and PpNendo are set by the caller before the form is shown. Every TaigakuKyugaku
      /// query filters on them, and Load copies them into LblGengo and LblNendo.
      /// </summary>
      public String       PpGengo;
      public String       PpNendo;
      /// <summary>
      /// When true, Load opens on the last listed row instead of a blank entry. subSeitoIdoDataMk
      /// also falls back to the unfiltered year list when the PpSqlCond query returns no rows.
      /// </summary>
      public bool         PpYobidasi = false;
      /// <summary>
      /// Raw SQL condition appended after " and " in the list query, and passed on unchanged to the
      /// search form and the table form.
      /// </summary>
      public String       PpSqlCond;
      /// <summary>
      /// Replaced by a new instance for each query, so each pTable result is copied before the next
      /// query runs.
      /// </summary>
      private ClsDbSql2   cDbW = new ClsDbSql2();
      private String      strSql;
      private DataTable   wTable = new DataTable();
      /// <summary>
      /// Navigation list of SeiriNo, Kubun and Name, ordered by SeiriNo; intGyoPoss indexes into
      /// it.
      /// </summary>
      private DataTable   wTableSeito = new DataTable();
      ClsUtility          cUtil = new ClsUtility();

      /// <summary>
      /// intMaxGYo is the last valid row index (Count - 1). intGyoPoss is the current row, and a
      /// value equal to Count means the blank new-entry position. Example: with 3 rows, intMaxGYo
      /// is 2 and a new entry sits at 3; F1 then moves to row 2.
      /// </summary>
      private int         intMaxGYo = 0;
      private int         intGyoPoss = 0;
      /// <summary>
      /// Each list starts with "" so every combo offers a blank choice. subCombBoxMk appends master
      /// names to arrGakka and arrClassNm, so those two grow when it runs.
      /// </summary>
      private System.Collections.ArrayList arrKubun = new System.Collections.ArrayList { "", "退学", "休学", "留学", "復学", "除籍" };
      private System.Collections.ArrayList arrKatei = new System.Collections.ArrayList { "", "全日制", "定時制", "通信制" };
      private System.Collections.ArrayList arrGakka = new System.Collections.ArrayList { "" };
      private System.Collections.ArrayList arrKahi = new System.Collections.ArrayList { "", "可", "否" };
      private System.Collections.ArrayList arrClassNm = new System.Collections.ArrayList { "" };
      private System.Collections.ArrayList arrWk = new System.Collections.ArrayList { };

      /// <summary>
      /// Hold era letter plus masked date text, set when a record is displayed and again when a
      /// date field passes validation.
      /// </summary>
      String StrUketukeYMD = "";
      String StrKyugakuFrYMD = "";
      String StrKyugakuToYMD = "";
      String StrKyokaYMD = "";
      String StrIdouYMD = "";
      String StrCource = "";

      /// <summary>
      /// Single-column tables handed to FormHyoShusei by BtnPf04_Click.
      /// </summary>
      private DataTable DtKubun = new DataTable();
      private DataTable DtKatei = new DataTable();
      private DataTable DtGakka = new DataTable();
      private DataTable DtKahi = new DataTable();
      private DataTable DtClassNm = new DataTable();

      public FormSeitoIdo1()
      {
         InitializeComponent();
      }

      private void FormSeito_Load(object sender, EventArgs e)
      {
         // Converts the fixed lists into "Name" tables; the arrays themselves are left for the
         // combo fill further down.
         DtKubun = subArrToDataTbl(arrKubun);
         DtKatei = subArrToDataTbl(arrKatei);
         DtKahi = subArrToDataTbl(arrKahi);

         using (SQLiteConnection conn = new SQLiteConnection())
         {
            // One connection serves both master lookups; subSeitoIdoDataMk opens its own.
            conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
            conn.Open();
            //所属1コンボボックス
            strSql = "select Code,Name from Gakka order by Code";
            cDbW = new ClsDbSql2(strSql);
            cDbW.pConn = conn;
            cDbW.read();
            // Appends Gakka names after the leading "" and adds them to the combo; the copy keeps
            // the table for the table form after cDbW is replaced.
            subCombBoxMk(arrGakka, Cmb02Gakka, cDbW.pTable);
            DtGakka = cDbW.pTable.Copy();

            //組名コンボボックス
            strSql = "select ID as Code, Class as Name from ClassMaster order by ID";
            cDbW = new ClsDbSql2(strSql);
            cDbW.pConn = conn;
            cDbW.read();
            subCombBoxMk(arrClassNm, Cmb23KumiMei, cDbW.pTable);
            DtClassNm = cDbW.pTable.Copy();


            //DATA表示用
            StrCource = ClsGlobalVar._course;
            // StrCource is later copied into Cmb01Katei whenever a student code lookup succeeds.
            subSeitoIdoDataMk();

            intMaxGYo = wTableSeito.Rows.Count - 1;
            // Starts at the new-entry position; the else branch below steps back one row to show
            // the last record.
            intGyoPoss = wTableSeito.Rows.Count;
            LblGengo.Text = PpGengo;
            LblNendo.Text = PpNendo;
         }
         //コンボボックスアイテム追加
         foreach (Control ct in this.Controls)
         {
            // Only controls placed directly on the form are visited, and the type must be exactly
            // ComboBox. These three combos take only their fixed lists, so dt is null.
            if (ct.GetType() == typeof(ComboBox))
            {
               ComboBox cb = (ComboBox)ct;
               if (cb.Name == "Cmb00Kubun") { subCombBoxMk(arrKubun, cb, null); }
               if (cb.Name == "Cmb01Katei") { subCombBoxMk(arrKatei, cb, null); }
               if (cb.Name == "Cmb03Kahi") { subCombBoxMk(arrKahi, cb, null); }
            }
         }

         LblSCD.Text = "";
         // Opens a blank "新規" screen when not called with PpYobidasi, or when the list is empty.
         // Otherwise it shows the last row: with 5 rows intGyoPoss goes from 5 to 4.
         if (!PpYobidasi || (PpYobidasi && wTableSeito.Rows.Count == 0))
         {
            subGamenClear();
            LblStat.Text = "新規";
            LblSCD.Text = "";
         }
         else
         {
            intGyoPoss--;
            if ((intMaxGYo >= intGyoPoss) && (intGyoPoss >= 0))
            {
               subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<Int64>("SeiriNo").ToString());
            }
            LblStat.Text = "修正";
         }
      }
      //---------------------------------------------------------
      //配列からデータテーブルを作成
      //---------------------------------------------------------
      private DataTable subArrToDataTbl(System.Collections.ArrayList PpArr)
      {
         // Produces one row per array element in a column named "Name", including the leading
         // blank element.
         DataTable DtWk = new DataTable();
         DtWk.Columns.Add("Name");
         foreach (string ss in PpArr)
         {
            DataRow DrWk = DtWk.NewRow();
            DrWk[0] = ss;
            DtWk.Rows.Add(DrWk);
         }
         return DtWk;
      }

      private void subSeitoIdoDataMk()
      {
         using (SQLiteConnection conn = new SQLiteConnection())
         {
            conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
            conn.Open();

            // PpNendo is placed into the SQL text as is, and PpGengo goes through
            // cUtil.FncAddCortStr first.
            strSql = "select SeiriNo,Kubun,Name from TaigakuKyugaku";
            strSql = strSql + " where NendoKubun = " + PpNendo;
            strSql = strSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);

            if (!String.IsNullOrEmpty(PpSqlCond))
               strSql = strSql + " and " + PpSqlCond;
            strSql += " order by SeiriNo";
            cDbW = new ClsDbSql2(strSql);
            cDbW.pConn = conn;
            cDbW.read();
            // With PpYobidasi set, an empty filtered result is replaced by every record of the
            // year, so the form still has rows to open on.
            if (PpYobidasi)
            {
               if (cDbW.pTable.Rows.Count == 0)
               {
                  strSql = "select SeiriNo,Kubun,Name from TaigakuKyugaku";
                  strSql = strSql + " where NendoKubun = " + PpNendo;
                  strSql = strSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
                  strSql += " order by SeiriNo";
                  cDbW = new ClsDbSql2(strSql);
                  cDbW.pConn = conn;
                  cDbW.read();
               }
            }
            // Copied so the list survives the next replacement of cDbW.
            wTableSeito = cDbW.pTable.Copy();
         }
      }

      /// <summary>
      /// Loads the record with the given SeiriNo for the current year into every input field. The
      /// query is expected to return at least one row, and only its first row is used.
      /// </summary>
      private void subSeitoDataDisp(string PseiriNo)
      {
         using (SQLiteConnection conn = new SQLiteConnection())
         {
            conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
            conn.Open();
            String strWk = " where NendoKubun = " + PpNendo;
            strWk = strWk + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
            strWk = strWk + " and SeiriNo=" + PseiriNo;

            strSql = "select * from TaigakuKyugaku " + strWk + " order by SeiriNo";

            cDbW = new ClsDbSql2(strSql);
            cDbW.pConn = conn;
            cDbW.read();
            Txt00Seiri.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<Int64>("SeiriNo"), "");
            Cmb00Kubun.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Kubun"), "");
            Txt00UketukeWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("UketukeWareki"), "");
            Msk00UketukeDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("UketukeYMD"), "");
            // Each date pair is stored as era letter plus trimmed masked text, the same form the
            // Validating handlers store.
            StrUketukeYMD = cUtil.FncNullRepStr(Txt00UketukeWareki.Text.Trim() + Msk00UketukeDate.Text.Trim(), "");
            Txt01Seito.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SeitoCode"), "");
            Txt02Gakuseki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("GakusekiNO"), "");
            Txt03Name.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Name"), "");
            Cmb01Katei.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Katei"), "");
            Cmb02Gakka.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Gakka"), "");
            Txt04Gakunen.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Gakunen"), "");
            Txt05Kumi.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Class"), "");
            Txt06Riyu.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Riyu"), "");
            Cmb03Kahi.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Kahi"), "");
            Txt07KyugakuWarekiFr.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyugakuStWareki"), "");
            Msk01KyugakuDateF.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyugakuStYMD"), "");
            StrKyugakuFrYMD = cUtil.FncNullRepStr(Txt07KyugakuWarekiFr.Text.Trim() + Msk01KyugakuDateF.Text.Trim(), "");
            Txt08KyugakuWarekiTo.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyugakuEdWareki"), "");
            Msk02KyugakuDateT.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyugakuEdYMD"), "");
            StrKyugakuToYMD = cUtil.FncNullRepStr(Txt08KyugakuWarekiTo.Text.Trim() + Msk02KyugakuDateT.Text.Trim(), "");
            Txt09KyokaWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyokaWareki"), "");
            Msk03KyokaDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("KyokaYMD"), "");
            StrKyokaYMD = cUtil.FncNullRepStr(Txt09KyokaWareki.Text.Trim() + Msk03KyokaDate.Text.Trim(), "");
            Txt10IdoWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("IdoWareki"), "");
            Msk04IdoDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("IdoYMD"), "");
            StrIdouYMD = cUtil.FncNullRepStr(Txt10IdoWareki.Text.Trim() + Msk04IdoDate.Text.Trim(), "");
            Txt11Biko.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Bikou"), "");
            LblStat.Text = "修正";
            // Remembers the loaded student code so Txt01Seito_Validating skips the master lookup
            // while the code is unchanged.
            LblSCD.Text = Txt01Seito.Text;
         }
      }

      //---------------------------------------------------------
      // 画面入力値クリア
      //---------------------------------------------------------
      private void subGamenClear()
      {
         // Blanks every control whose name starts with Txt, Msk or Cmb; labels, buttons and
         // LblStat are left to the callers.
         foreach (Control ct in this.Controls)
         {
            if (ct.Name.Substring(0, 3) == "Txt" || ct.Name.Substring(0, 3) == "Msk" || ct.Name.Substring(0, 3) == "Cmb")
            {
               ct.Text = "";
            }
         }
      }

      //---------------------------------------------------------
      //コンボボックス生成
      //---------------------------------------------------------
      private void subCombBoxMk(System.Collections.ArrayList ar, ComboBox cm, DataTable dt)
      {
         // Appends the "Name" column of dt (if given) to ar, then adds all of ar to the combo's
         // existing items. Items are added, not replaced, so a second call on the same combo adds
         // the entries again.
         if (dt != null)
         {
            string strWk = "";
            for (int ix = 0; ix < dt.Rows.Count; ix++)
            {
               strWk = dt.Rows[ix].Field<string>("Name");
               ar.Add(strWk);
            }
         }
         object[] wkar = ar.ToArray();
         cm.Items.AddRange(wkar);
      }

      //---------------------------------------------------------
      //イベント
      //---------------------------------------------------------
      //ファンクションKEY
      private void FormSeito_KeyDown(object sender, KeyEventArgs e)
      {
         // Runs before the focused control sees the key because KeyPreview is set. Return in a
         // combo or masked box is turned into Tab so entry moves to the next field.
         if (ActiveControl.Name.Substring(0, 3) == "Cmb" || ActiveControl.Name.Substring(0, 3) == "Msk")
         {
            if (e.KeyCode == Keys.Return)
            {//コンボ・マスク項目でリターンしたらtabキー自動送り出し
               SendKeys.Send("{TAB}");
            }
         }
         // Each function key selects its button before calling the click handler. Focus therefore
         // leaves the input field as it would on a mouse click, and sender and e are passed as
         // null.
         switch (e.KeyCode)
         {
            case Keys.F1:
               BtnPf01.Select(); BtnPf01_Click(this, null);
               break;
            case Keys.F2:
               BtnPf02.Select(); BtnPf02_Click(this, null); break;
            case Keys.F3:
               BtnPf03.Select(); BtnPf03_Click(this, null); break;
            case Keys.F4:
               BtnPf04.Select(); BtnPf04_Click(this, null); break;
            case Keys.F5:
               BtnPf05.Select(); BtnPf05_Click(this, null); break;
            case Keys.F6:
               BtnPf06.Select(); BtnPf06_Click(this, null); break;
            case Keys.F8:
               BtnPf08.Select(); BtnPf08_Click(this, null); break;
            case Keys.F10:
               BtnPf10.Select(); BtnPf10_Click(this, null); break;
            case Keys.Escape:
               // Escape closes the form without the save that F10 performs.
               Dispose(); break;
            case Keys.F7: break;
            case Keys.F9: break;
         }
      }
      //前データ
      private void BtnPf01_Click(object sender, EventArgs e)
      {
         //データ登録処理
         if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
             Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
         {
            // The save runs only when the receipt era and date are both non-empty and FncWaToSe600
            // returns a non-empty value for them.
            subSeitoDataToroku();
         }
         // From the new-entry position (Count), this lands on the last row. At row 0 nothing
         // moves, and the saved record stays on screen.
         if (intGyoPoss > 0)
         {
            intGyoPoss--;
            if ((intMaxGYo >= intGyoPoss) && (intGyoPoss >= 0))
            {
               subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<Int64>("SeiriNo").ToString());
            }
         }
         Cmb00Kubun.Select();
      }
      //次データ
      private void BtnPf02_Click(object sender, EventArgs e)
      {
         //データ登録処理
         if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
             Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
         {
            subSeitoDataToroku();
         }
         // Steps forward while a later row exists; from the last row or the new-entry position it
         // switches to a blank new entry.
         if (intMaxGYo > intGyoPoss)
         {
            intGyoPoss++;
            if ((intMaxGYo >= intGyoPoss) && (intGyoPoss >= 0))
            {
               subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<Int64>("SeiriNo").ToString());
            }
         }
         else
         {
            BtnPf08_Click(this, null);
         }
         Cmb00Kubun.Select();
      }
      //異動データの検索
      private void BtnPf03_Click(object sender, EventArgs e)
      {
         // PpKbn 1 together with the same year and condition is handed to the search form. The
         // PpIntPos it returns is used directly as an index into wTableSeito, but only when it is
         // between 0 and intMaxGYo.
         FormSearchIdo Search = new FormSearchIdo();
         Search.PpKbn = 1;
         Search.PpGengo = PpGengo;
         Search.PpNendo = PpNendo;
         Search.PpStrCond = PpSqlCond;
         Search.ShowDialog();
         if (Search.PpSelSeiriNo > -1)
         {
            if (Search.PpIntPos >= 0)
            {
               intGyoPoss = Search.PpIntPos;

               if ((intMaxGYo >= intGyoPoss) && (intGyoPoss >= 0))
               {
                  subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<Int64>("SeiriNo").ToString());
               }
            }
         }

         Txt01Seito.Select();
      }

      private void BtnPf04_Click(object sender, EventArgs e)
      {
         // After the table form closes, the list is rebuilt and the screen reset to a blank entry.
         // If PpGyoPos is below the new row count, that row is shown instead.
         FormHyoShusei Disp = new FormHyoShusei();
         Disp.PpDataType = 3;
         Disp.PpDtZaigaku = DtKubun;
         Disp.PpDtGakka = DtGakka;
         Disp.PpDtKatei = DtKatei;
         Disp.PpDtKahi = DtKahi;
         Disp.PpSqlCond = PpSqlCond;
         Disp.PpIdoGengo = PpGengo;
         Disp.PpIdoNendo = PpNendo;
         Disp.ShowDialog();
         subSeitoIdoDataMk();
         intMaxGYo = wTableSeito.Rows.Count - 1;
         intGyoPoss = wTableSeito.Rows.Count;

         BtnPf08_Click(this, null);
         if (Disp.PpGyoPos < wTableSeito.Rows.Count)
         {
            intGyoPoss = Disp.PpGyoPos;
            subSeitoDataDisp(wTableSeito.Rows[Disp.PpGyoPos].Field<Int64>("SeiriNo").ToString());
         }
         Cmb00Kubun.Select();
      }
      //生徒CD検索
      private void BtnPf05_Click(object sender, EventArgs e)
      {
         // The guard is needed because F5 calls this handler directly even while the button is
         // disabled.
         if (!(this.BtnPf05.Enabled)) return;
         FormSearchSeito Search = new FormSearchSeito();
         Search.ShowDialog();

         // An empty PpSelSeitoCD means nothing was chosen, and the current code is kept.
         if (Search.PpSelSeitoCD != "")
         {
            Txt01Seito.Text = Search.PpSelSeitoCD;
         }
         Txt01Seito.Select();
      }

      private void BtnPf06_Click(object sender, EventArgs e)
      {

         // Deletes the record whose SeiriNo is on screen, rebuilds the list and opens a blank
         // entry.
         if (MessageBox.Show("本当に削除しますか？", "確認", MessageBoxButtons.YesNo) == DialogResult.Yes)
         {
            subSeitoDataSakujo();

            subSeitoIdoDataMk();
            intMaxGYo = wTableSeito.Rows.Count - 1;
            intGyoPoss = wTableSeito.Rows.Count;

            BtnPf08.Select();
            BtnPf08_Click(this, null);
         }
         Cmb00Kubun.Select();
      }

      private void BtnPf07_Click(object sender, EventArgs e)
      { }

      private void BtnPf08_Click(object sender, EventArgs e)
      {
         // Puts the position past the last row so a later F1 returns to the last record.
         intMaxGYo = wTableSeito.Rows.Count - 1;
         intGyoPoss = wTableSeito.Rows.Count;
         subGamenClear();
         LblStat.Text = "新規";
         Cmb00Kubun.Select();
      }

      private void BtnPf09_Click(object sender, EventArgs e)
      { }
      //戻る
      private void BtnPf10_Click(object sender, EventArgs e)
      {
            //データ登録処理
            if (ClsUtility.FncWaToSe600(Txt00UketukeWareki.Text.Trim(), Msk00UketukeDate.Text.Trim()) != "" &&
                Txt00UketukeWareki.Text != "" && Msk00UketukeDate.Text != "")
            {
               // Closing with F10 saves under the same receipt-date condition as navigation.
               // Escape does not.
               subSeitoDataToroku();
            }
         Dispose();
      }

      /// <summary>
      /// Runs one parameterized statement on its own connection. An exception is shown as a message
      /// and not rethrown, so the statements that follow still run.
      /// </summary>
      private void subSeitoUpdate(string PpStrSql, params SQLiteParameter[] PpParams)
      {
         try
         {
            using (SQLiteConnection conn = new SQLiteConnection())
            {
               conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
               conn.Open();
               strSql = PpStrSql;
               using (SQLiteCommand cmd = new SQLiteCommand(strSql, conn))
               {
                  cmd.Parameters.AddRange(PpParams);
                  cmd.ExecuteNonQuery();
               }
            }
         }
         catch (Exception e)
         {
            MessageBox.Show(e.Message);
         }
      }

      //
      //データ登録
      //
      private void subSeitoDataToroku()
      {
         try
         {
            // Every screen field is passed as text. The Seireki properties are set to "", and
            // DataUpdate in ClsTblTaiKyuGaku does the write.
            ClsTblTaiKyuGaku cTblSeito2 = new ClsTblTaiKyuGaku();
            cTblSeito2.PpConStr = "Data Source = " + StaticDB.DBPathName;
            cTblSeito2.Pp01Nendo = PpNendo;
            cTblSeito2.Pp02SeiriNo = Txt00Seiri.Text;
            cTblSeito2.Pp03Kubun = Cmb00Kubun.Text;
            cTblSeito2.Pp04UketukeWar = Txt00UketukeWareki.Text;
            cTblSeito2.Pp04Uketukebi = Msk00UketukeDate.Text;
            cTblSeito2.Pp05SeitoCode = Txt01Seito.Text;
            cTblSeito2.Pp06GakusekiNo = Txt02Gakuseki.Text;
            cTblSeito2.Pp07Name = Txt03Name.Text;
            cTblSeito2.Pp08Katei = Cmb01Katei.Text;
            cTblSeito2.Pp09Gakka = Cmb02Gakka.Text;
            cTblSeito2.Pp10Gakunen = Txt04Gakunen.Text;
            cTblSeito2.Pp11Class = Txt05Kumi.Text;
            cTblSeito2.Pp12Riyu = Txt06Riyu.Text;
            cTblSeito2.Pp13Kahi = Cmb03Kahi.Text;
            cTblSeito2.Pp14KyuugakuFrWar = Txt07KyugakuWarekiFr.Text;
            cTblSeito2.Pp14KyuugakuFr = Msk01KyugakuDateF.Text;
            cTblSeito2.Pp15KyuugakuToWa = Txt08KyugakuWarekiTo.Text;
            cTblSeito2.Pp15KyuugakuTo = Msk02KyugakuDateT.Text;
            cTblSeito2.Pp16KyokaWar = Txt09KyokaWareki.Text;
            cTblSeito2.Pp16KyokaYMD = Msk03KyokaDate.Text;
            cTblSeito2.Pp17IdoWar = Txt10IdoWareki.Text;
            cTblSeito2.Pp17IdoYMD = Msk04IdoDate.Text;
            cTblSeito2.Pp18Biko = Txt11Biko.Text;
            cTblSeito2.Pp19SeirekiUketuke = "";
            cTblSeito2.Pp20SeirekiKyuuFr = "";
            cTblSeito2.Pp21SeirekiKyuuTo = "";
            cTblSeito2.Pp22SeirekiKyoka = "";
            cTblSeito2.Pp23SeirekiIdo = "";
            cTblSeito2.Pp24NendoWareki = PpGengo;
            cTblSeito2.DataUpdate();

            //許可された異動を生徒台帳の在学区分へ反映
            if (Cmb03Kahi.Text == "可")
            {
               // Reads the student's current ZaigakuCD from SeitoDaicyo. A missing row leaves it
               // "", and then no status change is made.
               String strZaigaku = "";
               using (SQLiteConnection conn = new SQLiteConnection())
               {
                  conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                  conn.Open();
                  strSql = "select ZaigakuCD from SeitoDaicyo where SeitoCode=@SeitoCode";
                  using (SQLiteCommand cmd = new SQLiteCommand(strSql, conn))
                  {
                     cmd.Parameters.AddWithValue("@SeitoCode", Txt01Seito.Text.Trim());
                     object objZaigaku = cmd.ExecuteScalar();
                     if (objZaigaku != null)
                     {
                        strZaigaku = objZaigaku.ToString();
                     }
                  }
               }

               if (strZaigaku != "")
               {
                  // The end date is parsed from the era letter joined to the masked text, the same
                  // way the Validating handlers parse it.
                  String strKyugakuToWk = Txt08KyugakuWarekiTo.Text + Msk02KyugakuDateT.Text;
                  DateTime dtKyugakuTo;
                  bool bRist = true;
                  // bRist is false only when Kubun is "休学" and the parsed end date is before
                  // today. A leave that has already ended does not set ZaigakuCD to "休学", and an
                  // unparsable end date keeps the update.
                  if (DateTime.TryParse(strKyugakuToWk, out dtKyugakuTo))
                  {
                     //休学データを登録した時の処理
                     if (DateTime.Today > dtKyugakuTo &&
                         Cmb00Kubun.Text == "休学")
                     {
                        bRist = false;
                     }
                     else
                     {
                        bRist = true;
                     }
                  }
                  else
                  {
                     bRist = true;
                  }

                  // A student already at "転出", "退学", "卒業" or "除籍" keeps that status here;
                  // otherwise ZaigakuCD becomes the Kubun text.
                  if (strZaigaku != "転出" && strZaigaku != "退学" && strZaigaku != "卒業" && strZaigaku != "除籍")
                  {
                     if (bRist == true)
                     {
                        strSql = "update SeitoDaicyo set ZaigakuCD=@ZaigakuCD";
                        strSql = strSql + " where SeitoCode=@SeitoCode";
                        subSeitoUpdate(strSql,
                           new SQLiteParameter("@ZaigakuCD", Cmb00Kubun.Text.Trim()),
                           new SQLiteParameter("@SeitoCode", Txt01Seito.Text.Trim()));
                     }
                  }
                  //復学の場合
                  if (Cmb00Kubun.Text.Trim() == "復学")
                  {
                     // "復学" resets ZaigakuCD to "在学" and clears TentaiYMD, TentaiNendo and Tekiyo.
                     // This runs whatever the current status is, so it also follows the update
                     // above.
                     strSql = "update SeitoDaicyo set ZaigakuCD='在学'";
                     strSql += ",TentaiYMD='',TentaiNendo='',Tekiyo=''";
                     strSql = strSql + " where SeitoCode=@SeitoCode";
                     subSeitoUpdate(strSql,
                        new SQLiteParameter("@SeitoCode", Txt01Seito.Text.Trim()));
                  }

                  //退学・除籍の場合
                  if (Cmb00Kubun.Text.Trim() == "退学" || Cmb00Kubun.Text.Trim() == "除籍")
                  {
                     // "退学" and "除籍" also record the Ido date as Tentai date and year, with Riyu
                     // as Tekiyo. The western date comes from FncWaToSe600 and its school year
                     // from FncSeirekiNendo.
                     strSql = "update SeitoDaicyo set";
                     strSql = strSql + " ZaigakuCD=@ZaigakuCD";
                     //退学・除籍者情報
                     strSql = strSql + ",TentaiWareki=@TentaiWareki";
                     strSql = strSql + ",TentaiYMD=@TentaiYMD";
                     var strTentaiYMDSeireki = ClsUtility.FncWaToSe600(Txt10IdoWareki.Text.Trim(), Msk04IdoDate.Text.Trim());
                     strSql = strSql + ",TentaiNendoWareki=@TentaiNendoWareki";
                     strSql = strSql + ",TentaiNendo=@TentaiNendo";
                     strSql = strSql + ",Tekiyo=@Tekiyo";
                     strTentaiYMDSeireki = ClsUtility.FncWaToSe600(Txt10IdoWareki.Text.Trim(), Msk04IdoDate.Text.Trim());
                     strSql = strSql + ",TentaiYMDSeireki=@TentaiYMDSeireki";
                     strSql = strSql + ",TentaiNendoSeireki=@TentaiNendoSeireki";
                     strSql = strSql + " where SeitoCode=@SeitoCode";
                     subSeitoUpdate(strSql,
                        new SQLiteParameter("@ZaigakuCD", Cmb00Kubun.Text),
                        new SQLiteParameter("@TentaiWareki", Txt10IdoWareki.Text.Trim()),
                        new SQLiteParameter("@TentaiYMD", Msk04IdoDate.Text.Trim()),
                        new SQLiteParameter("@TentaiNendoWareki", PpGengo.Trim()),
                        new SQLiteParameter("@TentaiNendo", PpNendo.Trim()),
                        new SQLiteParameter("@Tekiyo", Txt06Riyu.Text.Trim()),
                        new SQLiteParameter("@TentaiYMDSeireki", strTentaiYMDSeireki),
                        new SQLiteParameter("@TentaiNendoSeireki", cUtil.FncSeirekiNendo(strTentaiYMDSeireki)),
                        new SQLiteParameter("@SeitoCode", Txt01Seito.Text.Trim()));
                  }
               }
            }

            // After saving a new record the list is rebuilt so navigation includes it, and the
            // position stays at the new-entry index.
            if (LblStat.Text == "新規")
            {
               subSeitoIdoDataMk();
               intMaxGYo = wTableSeito.Rows.Count - 1;
               intGyoPoss = wTableSeito.Rows.Count;
            }
         }
         catch (Exception e)
         {
            // Any failure during the save is only shown; callers go on to navigate or close.
            MessageBox.Show(e.Message);
         }

      }

      //
      //データ削除
      //
      private void subSeitoDataSakujo()
      {
         try
         {
            // Deletion is keyed by year, era and the SeiriNo on screen.
            ClsTblTaiKyuGaku cTblSeito3 = new ClsTblTaiKyuGaku();
            cTblSeito3.PpConStr = "Data Source = " + StaticDB.DBPathName;
            cTblSeito3.Pp01Nendo = PpNendo;
            cTblSeito3.Pp24NendoWareki = PpGengo;
            cTblSeito3.Pp02SeiriNo = Txt00Seiri.Text;
            cTblSeito3.DataDelete();
         }
         catch (Exception e)
         {
            MessageBox.Show(e.Message);
         }

      }

      private void Txt01Seito_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // While this handler runs, ActiveControl is the control taking focus. Moving to New or to
         // the student search skips the lookup, and returning early also keeps BtnPf05 enabled for
         // that click.
         Txt01Seito.Text = Txt01Seito.Text.Trim();
         if (ActiveControl.Name == "BtnPf08") { return; }
         if (ActiveControl.Name == "BtnPf05") { return; }

         // Looks up the student only when the code differs from the one last loaded. A hit copies
         // number, name, department, grade and class, and sets Katei from StrCource. A miss shows
         // a message but does not cancel, so focus still moves on.
         if (Txt01Seito.Text != LblSCD.Text)
         {
            using (SQLiteConnection conn = new SQLiteConnection())
            {
               ClsTblSeito cTblSeito = new ClsTblSeito();
               cTblSeito.PpConStr = "Data Source = " + StaticDB.DBPathName;
               cTblSeito.Pp01SeitoCode = Txt01Seito.Text.Trim();
               DataTable DtSeito = cTblSeito.DataSelect().Copy();

               if (DtSeito.Rows.Count > 0)
               {
                  Txt02Gakuseki.Text = DtSeito.Rows[0].Field<string>("GakusekiNo");
                  Txt03Name.Text = DtSeito.Rows[0].Field<string>("Name");
                  Cmb02Gakka.SelectedItem = DtSeito.Rows[0].Field<string>("Gakka");
                  Txt04Gakunen.Text = DtSeito.Rows[0].Field<string>("Gakunen");
                  Txt05Kumi.Text = DtSeito.Rows[0].Field<string>("Class");
                  Cmb01Katei.Text = StrCource;

               }
               else
               {
                  MessageBox.Show("生徒コードを確認してください");
               }
            }
         }
         // Leaving the code field disables the student search again; Txt01Seito_Enter re-enables
         // it.
         BtnPf05.Enabled = false;
      }

      private void Txt00UketukeWareki_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Shared by all five era boxes: trims the text and makes it upper case.
         Control ct = (Control)sender;
         ct.Text = ct.Text.Trim().ToUpper();
      }
      //---------------------------------------------------------
      //日付チェック＆西暦取得
      //---------------------------------------------------------
      private void Msk00UketukeDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Reformats the text with fncDateFmt, then checks the era letter plus date with
         // DateTime.TryParse. Focus is held only when parsing fails and something besides slashes
         // was typed, so an empty date is accepted.
         Msk00UketukeDate.Text = cUtil.fncDateFmt(Msk00UketukeDate.Text);
         //Check
         DateTime Wdt;
         bool Rs;
         Control ct = (Control)sender;
         if (ct.Name == "Msk00UketukeDate")
         {
            Rs = DateTime.TryParse(Txt00UketukeWareki.Text.Trim() + ct.Text, out Wdt);
         }
         else
         {
            Rs = DateTime.TryParse(Txt00UketukeWareki.Text.Trim() + ct.Text + "/01/01", out Wdt);
         }

         if (!Rs && ct.Text.Replace("/", "").Trim() != "") e.Cancel = true;
         else StrUketukeYMD = Txt00UketukeWareki.Text.Trim() + Msk00UketukeDate.Text.Trim();

      }
      private void Msk01KyugakuDateF_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Same check for the leave start date paired with Txt07KyugakuWarekiFr; success updates
         // StrKyugakuFrYMD.
         Msk01KyugakuDateF.Text = cUtil.fncDateFmt(Msk01KyugakuDateF.Text);
         //Check
         DateTime Wdt;
         bool Rs;
         Control ct = (Control)sender;
         if (ct.Name == "Msk01KyugakuDateF")
         {
            Rs = DateTime.TryParse(Txt07KyugakuWarekiFr.Text.Trim() + ct.Text, out Wdt);
         }
         else
         {
            Rs = DateTime.TryParse(Txt07KyugakuWarekiFr.Text.Trim() + ct.Text + "/01/01", out Wdt);
         }

         if (!Rs && ct.Text.Replace("/", "").Trim() != "") e.Cancel = true;
         else StrKyugakuFrYMD = Txt07KyugakuWarekiFr.Text.Trim() + Msk01KyugakuDateF.Text.Trim();

      }
      private void Msk02KyugakuDateT_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Same check for the leave end date paired with Txt08KyugakuWarekiTo; success updates
         // StrKyugakuToYMD.
         Msk02KyugakuDateT.Text = cUtil.fncDateFmt(Msk02KyugakuDateT.Text);
         //Check
         DateTime Wdt;
         bool Rs;
         Control ct = (Control)sender;
         if (ct.Name == "Msk02KyugakuDateT")
         {
            Rs = DateTime.TryParse(Txt08KyugakuWarekiTo.Text.Trim() + ct.Text, out Wdt);
         }
         else
         {
            Rs = DateTime.TryParse(Txt08KyugakuWarekiTo.Text.Trim() + ct.Text + "/01/01", out Wdt);
         }

         if (!Rs && ct.Text.Replace("/", "").Trim() != "") e.Cancel = true;
         else StrKyugakuToYMD = Txt08KyugakuWarekiTo.Text.Trim() + Msk02KyugakuDateT.Text.Trim();

      }
      private void Msk03KyokaDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Same check for the permission date paired with Txt09KyokaWareki; success updates
         // StrKyokaYMD.
         Msk03KyokaDate.Text = cUtil.fncDateFmt(Msk03KyokaDate.Text);
         //Check
         DateTime Wdt;
         bool Rs;
         Control ct = (Control)sender;
         if (ct.Name == "Msk03KyokaDate")
         {
            Rs = DateTime.TryParse(Txt09KyokaWareki.Text.Trim() + ct.Text, out Wdt);
         }
         else
         {
            Rs = DateTime.TryParse(Txt09KyokaWareki.Text.Trim() + ct.Text + "/01/01", out Wdt);
         }

         if (!Rs && ct.Text.Replace("/", "").Trim() != "") e.Cancel = true;
         else StrKyokaYMD = Txt09KyokaWareki.Text.Trim() + Msk03KyokaDate.Text.Trim();

      }
      private void Msk04IdoDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
      {
         // Same check for the Ido date paired with Txt10IdoWareki. That date also feeds the Tentai
         // columns when a "退学" or "除籍" is saved.
         Msk04IdoDate.Text = cUtil.fncDateFmt(Msk04IdoDate.Text);
         //Check
         DateTime Wdt;
         bool Rs;
         Control ct = (Control)sender;
         if (ct.Name == "Msk04IdoDate")
         {
            Rs = DateTime.TryParse(Txt10IdoWareki.Text.Trim() + ct.Text, out Wdt);
         }
         else
         {
            Rs = DateTime.TryParse(Txt10IdoWareki.Text.Trim() + ct.Text + "/01/01", out Wdt);
         }

         if (!Rs && ct.Text.Replace("/", "").Trim() != "") e.Cancel = true;
         else StrIdouYMD = Txt10IdoWareki.Text.Trim() + Msk04IdoDate.Text.Trim();
 
      }

      private void Txt01Seito_Enter(object sender, EventArgs e)
      {
         // The student search is usable only from the code field; Txt01Seito_Validating turns it
         // off again.
         BtnPf05.Enabled = true;
      }

   }
}
