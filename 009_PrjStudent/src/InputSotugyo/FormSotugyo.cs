/*
 * Lets the user edit graduate records in the SQLite table Sotugyo one at a time. On load it builds
 * the department list from the Gakka master plus any department names found only in Sotugyo, then
 * loads wTableSeito, the ordered list of Seq keys that F1, F2, F3 and F4 move through by the index
 * intGyoPoss. An index equal to the row count means a blank new record. Moving away with F1, F2 or
 * F10 first saves the screen through SubSeitoDataToroku when the graduation date converts and the
 * number and name are filled. LblSeq holds the key of the shown row ("0" when new), and LblStat
 * ("新規" or "修正") decides whether the list is reloaded after a save.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace PrjStudent.InputSotugyo {
	/// <summary>
	/// 卒業生入力画面
	/// </summary>
	public partial class FormSotugyo : Form {

		/// <summary>
		/// 元号 呼出し元からセット
		/// </summary>
		public string PpGengo;

		/// <summary>
		/// 年度 呼出し元からセット
		/// </summary>
		public string PpNendo;

		/// <summary>
		/// Sql文の条件
		/// </summary>
		public string PpSqlCond;

		/// <summary>
		/// 呼出し元からの引数受け
		/// </summary>
		public bool PpYobidasi = false;

		/// <summary>
		/// Shared by every query method and overwritten before each read.
		/// </summary>
		private string strSql;  // SQL文
		/// <summary>
		/// Each query builds a fresh instance; after read() its pTable holds the result for the
		/// connection set in pConn.
		/// </summary>
		private Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();
		private DataTable wTable = new DataTable();		 // 作業用DataTable
		/// <summary>
		/// Holds a single Seq column ordered by SotugyoNendoSeireki then SyosyoNo; intGyoPoss
		/// indexes into it.
		/// </summary>
		private DataTable wTableSeito = new DataTable(); // 作業用DataTable-生徒データの保持用
		private Lib.ClsUtility cUtil = new Lib.ClsUtility();	 // ユーティリティ
		/// <summary>
		/// Last valid index, Rows.Count - 1, so -1 when the list is empty.
		/// </summary>
		private int intMaxGYo = 0;
		/// <summary>
		/// Current index. It equals Rows.Count when a new record is on screen; e.g. with 3 rows,
		/// intMaxGYo is 2, the new position is 3, and F1 from there shows row 2.
		/// </summary>
		private int intGyoPoss = 0;

		// 各コンボボックスにセットするリストのコレクションを用意する

		ArrayList arrKubun = new ArrayList() { "", "転入", "転出" };   // 区分
		/// <summary>
		/// Feeds both DtSeibetu (passed to the table view) and the items of Cmb03Seibetu.
		/// </summary>
		ArrayList arrSeibetu = new ArrayList() { "男", "女" };         // 性別
		/// <summary>
		/// Starts with one empty entry so the department combo offers a blank first choice;
		/// subCombBoxMk appends the names after it.
		/// </summary>
		ArrayList arrGakka = new ArrayList() { "" };                   // 学科
		private ArrayList arrKahi = new ArrayList() { "", "可", "否" };       // 可否 

		// 作業用のコレクション
		ArrayList arrWk = new ArrayList();

		/// <summary>
		/// Rebuilt from era letter plus masked text whenever a record is shown or a valid birth
		/// date is entered.
		/// </summary>
		string StrBirthDayYMD = "";     // 生年月日（和暦&生年月日を結合して格納用し、チェックに使用）
		string StrSotugyoYMD = "";     // 卒業年月日（和暦&卒業年月日を結合して格納用し、チェックに使用）

		/// <summary>
		/// One Name column, built from arrSeibetu on load.
		/// </summary>
		DataTable DtSeibetu = new DataTable();      // 性別のデータテーブル
		DataTable DtGakka = new DataTable();      // 学科のデータテーブル
		/// <summary>
		/// コンストラクター
		/// </summary>
		public FormSotugyo() {
			InitializeComponent();
		}

		//-------------------------------------
		// 開始時の処理
		//-------------------------------------
		private void FormSeito_Load(object sender, EventArgs e) {

			// データテーブルを作る 性別
			DtSeibetu = subArrToDataTbl(arrSeibetu);

			// セット用データの用意-学科
			using (System.Data.SQLite.SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection()) {
				// The database path comes from Ini.StaticDB; each method opens and disposes its
				// own connection.
				cn.ConnectionString = @"Data Source = " + Ini.StaticDB.DBPathName;
				cn.Open();

				// 学科マスターからの読込
				strSql = "select Code,Name from Gakka order by Code";
				cDbW = new Lib.ClsDbSql2(strSql);
				cDbW.pConn = cn;
				cDbW.read();
				// Copied so DtGakka stays valid after cDbW is replaced by the next query.
				DtGakka = cDbW.pTable.Copy();

				// 卒業生テーブルから学科のみ読込
				strSql = "select distinct Gakka from Sotugyo order by Gakka";
				cDbW = new Lib.ClsDbSql2(strSql);
				cDbW.pConn = cn;
				cDbW.read();

				// 学科マスターにない学科は学科のデータテーブルに追加
				for (int i = 0; i < cDbW.pTable.Rows.Count; i++) {
					bool flag = true;
					for (int j = 0; j < DtGakka.Rows.Count; j++) {
						if (cDbW.pTable.Rows[i]["Gakka"].ToString() == DtGakka.Rows[j]["Name"].ToString()) {
							flag = false;
						}
					}
					if (flag == true) {
						// データテーブルへの追加
						DataRow workRow = DtGakka.NewRow();
						// The new code is the current row count plus one, e.g. a master of 5 rows
						// gives "6" to the first added name and "7" to the next.
						workRow["Code"] = (DtGakka.Rows.Count + 1).ToString();
						workRow["Name"] = cDbW.pTable.Rows[i]["Gakka"].ToString();
						DtGakka.Rows.Add(workRow);
					}
				}

				// Appends DtGakka names to arrGakka and loads the combo; it runs once on load,
				// since another call would append the names again.
				subCombBoxMk(arrGakka, Cmb02Gakka, DtGakka);

				// 卒業生テーブルから必要数を切り出す
				SubSotugyoDataMk();
				// Starting one past the last row puts navigation in the new-record position.
				intMaxGYo = wTableSeito.Rows.Count - 1;
				intGyoPoss = wTableSeito.Rows.Count;
			}

			// コンボボックスにリストのデータをセットする
			// 性別
			foreach (Control c in this.Controls) {
				// An exact type test, so a subclass of ComboBox would not match.
				if (c.GetType() == typeof(ComboBox)) {
					ComboBox cmb = (ComboBox)c;
					if (cmb.Name == "Cmb03Seibetu") {
						subCombBoxMk(arrSeibetu, cmb, null);
					}
				}
			}


			// Opened without PpYobidasi, or with it but no rows: show a blank new record.
			// Otherwise step back one from the new position to show the last row.
			if (!PpYobidasi || (PpYobidasi && wTableSeito.Rows.Count == 0)) {
				// データが無ければ空表示
				subGamenClear();
				LblStat.Text = "新規";
				LblSeq.Text = "0";
			} else {
				intGyoPoss--;
				// Guard keeps the index inside 0..intMaxGYo before reading a row.
				if (intMaxGYo >= intGyoPoss && intGyoPoss >= 0) {
					subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("Seq").ToString());
				}
				LblStat.Text = "修正";
			}
		}


		//-------------------------------------
		// データテーブルを作る
		//-------------------------------------
		private DataTable subArrToDataTbl(ArrayList PpArr) {
			// Builds a one-column Name table with one row per list item, in order; every item must
			// be a string for the foreach cast.
			DataTable dt = new DataTable();

			// データテーブルの作成
			dt.Columns.Add("Name");
			foreach (string s in PpArr) {
				DataRow dr = dt.NewRow();
				dr[0] = s;      // Nameに配列の値格納
				dt.Rows.Add(dr);
			}

			// データテーブル返却
			return dt;

		}


		//-------------------------------------
		// 卒業生テーブルから必要数を切り出す
		//-------------------------------------
		private void SubSotugyoDataMk() {

			using (System.Data.SQLite.SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection()) {
				cn.ConnectionString = @"Data Source = " + Ini.StaticDB.DBPathName;
				cn.Open();

				strSql = "select Seq from Sotugyo";
				// PpSqlCond is appended as the whole WHERE body; null or empty means all rows.
				if (!String.IsNullOrEmpty(PpSqlCond)) strSql = strSql + " where " + PpSqlCond;
				strSql += " order by SotugyoNendoSeireki,SyosyoNo";   //卒業年度＆証書番号順で取得

				cDbW = new Lib.ClsDbSql2(strSql);
				cDbW.pConn = cn;
				cDbW.read();

				// スタートメニューから呼び出され且つテーブルに無かったら
				if (PpYobidasi) {
					// When called with PpYobidasi and the condition matched nothing, the list is
					// reloaded without it so navigation still has rows.
					if (cDbW.pTable.Rows.Count == 0) {	// 件数が無い
						// 呼び出された元の対象以下にならないようにSqlWhere入れないで再読込
						strSql = "select Seq from Sotugyo";
						strSql += " order by SotugyoNendoSeireki,SyosyoNo";   //卒業年度＆証書番号順で取得
						cDbW = new Lib.ClsDbSql2(strSql);
						cDbW.pConn = cn;
						cDbW.read();
					}
				}

				// Copied so the list survives the next query replacing cDbW.
				wTableSeito = cDbW.pTable.Copy();
			}
		}


		//-------------------------------------
		// 卒業生テーブルからデータの取り出し
		//-------------------------------------
		private void subSeitoDataDisp(string PseiriNo) {

			// Expects PseiriNo to be an existing Seq, since the first result row is read without a
			// count check.
			LblSeq.Text = "";
			using (System.Data.SQLite.SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection()) {
				cn.ConnectionString = @"Data Source = " + Ini.StaticDB.DBPathName;
				cn.Open();

				var wkSql = "where Seq='" + PseiriNo + "'";
				strSql = "select * from Sotugyo " + wkSql + " order by SotugyoNendoSeireki,SyosyoNo";
				cDbW = new Lib.ClsDbSql2(strSql);
				cDbW.pConn = cn;
				cDbW.read();

				Txt00SotugyoWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SotugyoWareki"), "");
				Msk00SotugyoDate.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SotugyoYMD"), "");
				// Keeps the era letter plus date string in step with the record just shown.
				StrSotugyoYMD = cUtil.FncNullRepStr(Txt00SotugyoWareki.Text.Trim() + Msk00SotugyoDate.Text.Trim(), "");

				// The stored number goes through FncNullSpRepLng before being shown as text.
				Txt01SotugyoNo.Text = cUtil.FncNullSpRepLng(cUtil.FncNullRepStr(cDbW.pTable.Rows[0]["SyosyoNo"], "")).ToString();

				Cmb02Gakka.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Gakka"), "");
				Txt03Name.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Name"), "");
				Txt04Furigana.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("NameKana"), "");

				// Matched through SelectedItem because the box is a DropDownList and takes only
				// its listed items.
				Cmb03Seibetu.SelectedItem = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Sex"), "");

				Txt05BirthWareki.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("BirthdayWareki"), "");
				Msk01BirthDay.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Birthday"), "");
				StrBirthDayYMD = cUtil.FncNullRepStr(Txt05BirthWareki.Text.Trim() + Msk01BirthDay.Text.Trim(), "");

				Txt06Yuubin.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("PostNo"), "");
				Txt07Addr.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("RenrakuSaki"), "");
				Txt08Tel.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Tel"), "");
				Txt09Shushoku.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("SyusyokuSingakuSaki"), "");
				Txt10Name2.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("OldName"), "");
				Txt11GakkoName.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<string>("Sotugyoko"), "");
				// Seq is read as long; showing it marks this screen as an existing record.
				LblSeq.Text = cUtil.FncNullRepStr(cDbW.pTable.Rows[0].Field<long>("Seq"), "");
				LblStat.Text = "修正";
			}
		}




		//-------------------------------------
		// 画面クリア
		//-------------------------------------
		private void subGamenClear() {

			// Resets to the new-record state and blanks every direct child whose name starts with
			// Txt, Msk or Cmb; labels and buttons keep their text.
			LblSeq.Text = "0";
			LblStat.Text = "新規";

			foreach (Control c in this.Controls) {
				// Substring(0, 3) requires every control name on the form to be at least three
				// characters, which holds for the designer names.
				if (c.Name.Substring(0, 3) == "Txt" || c.Name.Substring(0, 3) == "Msk" || c.Name.Substring(0, 3) == "Cmb") {
					c.Text = "";
				}
			}
		}


		//-------------------------------------
		// ComboBoxを作る
		//-------------------------------------
		private void subCombBoxMk(System.Collections.ArrayList ar, System.Windows.Forms.ComboBox cm, DataTable dt) {

			// データテーブルからArrayListへ移し替え
			if (dt != null) {
				// Copies the Name column into ar, then adds the whole of ar, including entries
				// already in it, to the combo.
				string wS = "";
				for (int i = 0; i < dt.Rows.Count; i++) {
					wS = dt.Rows[i].Field<string>("Name");
					ar.Add(wS);
				}
			}

			// コレクションの内容を配列へコピー
			object[] arWk = ar.ToArray();

			// コンボボックスにリストを追加
			cm.Items.AddRange(arWk);
		}


		//-------------------------------------
		// Key操作定義
		//-------------------------------------
		private void FormSeito_KeyDown(object sender, KeyEventArgs e) {

			// Enterキーで項目移動
			if (this.ActiveControl.Name.Substring(0, 3) == "Cmb" || this.ActiveControl.Name.Substring(0, 3) == "Msk") {
				// Enter moves focus only from combo and masked boxes; KeyPreview lets the form see
				// the key before the control does.
				if (e.KeyCode == Keys.Return) {
					SendKeys.Send("{TAB}");
				}
			}

			// ファンクション
			switch (e.KeyCode) {
				// Each function key selects its button first, moving focus off the current field
				// so its Validating handler runs, then calls the click handler directly with null
				// args.
				case Keys.F1:
					BtnPf01.Select();
					BtnPf01_Click(this, null);     // 前データ      
					break;

				case Keys.F2:
					BtnPf02.Select();
					BtnPf02_Click(this, null);     // 次データ

					break;

				case Keys.F3:
					BtnPf03.Select();
					BtnPf03_Click(this, null);     // 卒業生データの検索

					break;

				case Keys.F4:
					BtnPf04.Select();
					BtnPf04_Click(this, null);     // 表形式

					break;

				case Keys.F6:
					BtnPf06.Select();
					BtnPf06_Click(this, null);     // 行削除

					break;

				case Keys.F8:
					BtnPf08.Select();
					BtnPf08_Click(this, null);     // 新規

					break;

				case Keys.F10:
					BtnPf10.Select();
					BtnPf10_Click(this, null);     // 戻る

					break;

				// Closes the form without the save that F10 performs.
				case Keys.Escape:
					base.Dispose();
					break;

			}
		}

		//-------------------------------------
		// ボタン操作
		//-------------------------------------
		#region ボタン操作

		//-------------------------------------
		// F1 前データ
		//-------------------------------------
		private void BtnPf01_Click(object sender, EventArgs e) {

			// 登録
			if (Lib.ClsUtility.FncWaToSe600(Txt00SotugyoWareki.Text, Msk00SotugyoDate.Text) != "" && Txt01SotugyoNo.Text.Trim() != "" && Txt03Name.Text != "") {
				// Saves only when the graduation date converts through FncWaToSe600 and both
				// certificate number and name are non-empty.
				SubSeitoDataToroku();
			}

			// 前データの表示
			if (0 < intGyoPoss) {
				intGyoPoss--;
				if (intMaxGYo >= intGyoPoss && intGyoPoss >= 0) {
					subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("Seq").ToString());
				}
			}
			Txt00SotugyoWareki.Select();
		}


		//-------------------------------------
		// F2 次データ
		//-------------------------------------
		private void BtnPf02_Click(object sender, EventArgs e) {

			// 登録
			if (Lib.ClsUtility.FncWaToSe600(Txt00SotugyoWareki.Text, Msk00SotugyoDate.Text) != "" && Txt01SotugyoNo.Text.Trim() != "" && Txt03Name.Text != "") {
				SubSeitoDataToroku();
			}
			// At or beyond the last row, F2 switches to a blank new record through the F8 handler
			// instead.
			if (intMaxGYo > intGyoPoss) {
				intGyoPoss++;
				if (intMaxGYo >= intGyoPoss && intGyoPoss >= 0) {
					subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("Seq").ToString());
				}
			} else {
				BtnPf08_Click(this, null);
			}
			Txt00SotugyoWareki.Select();
		}

		//-------------------------------------
		// F3 卒業生データの検索
		//-------------------------------------
		private void BtnPf03_Click(object sender, EventArgs e) {

			PrjStudent.Search.FormSearchSotugyo wF = new PrjStudent.Search.FormSearchSotugyo();
			wF.PpStrCond = PpSqlCond;
			wF.ShowDialog();

			// PpSelSeiriNo above -1 means a row was picked; PpIntPos is used as an index into
			// wTableSeito.
			if (wF.PpSelSeiriNo > -1) {
				if (wF.PpIntPos >= 0) {
					// 指定して場所へ移動
					intGyoPoss = wF.PpIntPos;
					if (intMaxGYo >= intGyoPoss && intGyoPoss >= 0) {
						subSeitoDataDisp(wTableSeito.Rows[intGyoPoss].Field<long>("Seq").ToString());
					}
				}
			}
			Txt00SotugyoWareki.Select();
		}



		//-------------------------------------
		// F4 表形式
		//-------------------------------------
		private void BtnPf04_Click(object sender, EventArgs e) {
			PrjStudent.Search.FormHyoShusei wF = new PrjStudent.Search.FormHyoShusei();
			wF.PpDataType = 2;  //卒業生
			wF.PpDtSeibetu = DtSeibetu;
			wF.PpDtGakka = DtGakka;
			wF.PpSqlCond = PpSqlCond;
			wF.ShowDialog();

			// The table view may have changed rows, so the key list is reloaded and the screen
			// reset to new before jumping to the returned row.
			SubSotugyoDataMk();
			intMaxGYo = wTableSeito.Rows.Count - 1;
			intGyoPoss = wTableSeito.Rows.Count;

			LblSeq.Text = "0";
			BtnPf08_Click(this, null);                                              // 新規

			// A returned position at or past the row count leaves the blank new record showing.
			if (wF.PpGyoPos < wTableSeito.Rows.Count) {
				intGyoPoss = wF.PpGyoPos;
				subSeitoDataDisp(wTableSeito.Rows[wF.PpGyoPos].Field<long>("Seq").ToString());
			}
			Txt00SotugyoWareki.Select();
		}


		//-------------------------------------
		// F5
		//-------------------------------------
		private void BtnPf05_Click(object sender, EventArgs e) {
		}

		//-------------------------------------
		// F6 行削除
		//-------------------------------------
		private void BtnPf06_Click(object sender, EventArgs e) {

			if (MessageBox.Show("本当に削除しますか？", "確認", MessageBoxButtons.YesNo) == DialogResult.Yes) {
				// Deletion runs only after a Yes answer and when LblSeq is non-blank.
				if (LblSeq.Text.Trim() != "") {
					// データ削除
					subSeitoDataSakujo();

					// 卒業生テーブルから必要数を切り出す
					SubSotugyoDataMk();
					intMaxGYo = wTableSeito.Rows.Count - 1;
					intGyoPoss = wTableSeito.Rows.Count;

					LblSeq.Text = "0";
					LblStat.Text = "新規";

					BtnPf08.Select();                                              // 新規
					BtnPf08_Click(this, null);

				}
			}
			Txt00SotugyoWareki.Select();
		}



		//-------------------------------------
		// F7
		//-------------------------------------
		private void BtnPf07_Click(object sender, EventArgs e) {
		}



		//-------------------------------------
		// F8 新規
		//-------------------------------------
		private void BtnPf08_Click(object sender, EventArgs e) {

			LblSeq.Text = "0";
			// Recomputes the bounds from the current list and parks the index at the new-record
			// position.
			intMaxGYo = wTableSeito.Rows.Count - 1;
			intGyoPoss = wTableSeito.Rows.Count;
			subGamenClear();

			Txt00SotugyoWareki.Select();
		}


		//-------------------------------------
		// F9
		//-------------------------------------
		private void BtnPf09_Click(object sender, EventArgs e) {
		}


		//-------------------------------------
		// F10 戻る
		//-------------------------------------
		private void BtnPf10_Click(object sender, EventArgs e) {

			// 登録
			if (Lib.ClsUtility.FncWaToSe600(Txt00SotugyoWareki.Text, Msk00SotugyoDate.Text) != "" && Txt01SotugyoNo.Text.Trim() != "" && Txt03Name.Text != "") {
				SubSeitoDataToroku();
			}

			base.Dispose();
		}

		#endregion

		//-------------------------------------
		// データベースへ登録
		//-------------------------------------
		private void SubSeitoDataToroku() {

			// Copies every screen field into ClsTblSotugyo and calls DataUpdate; Seq from LblSeq
			// is passed along, "0" for a new record. Any exception is shown in a message box.
			try {
				var sd = new Lib.ClsTblSotugyo();   //生徒（卒業生）データクラスを呼出

				sd.PpConStr = "Data Source = " + Ini.StaticDB.DBPathName;      //  データベース接続文字列
				sd.Pp01SeitoCode = "";     //  01生徒コード
				sd.Pp02GakusekiNo = "";     //  02学籍番号
				sd.Pp03SotugyoWareki = Txt00SotugyoWareki.Text.Trim();     //  03卒業和暦
				sd.Pp03SotugyoYMD = cUtil.fncDateFmt(Msk00SotugyoDate.Text.Trim());     //  03卒業年月日
				long outSyosyoNo = 0;
				// A number that does not parse as long is stored as 0, e.g. "2900001-001" with its
				// hyphen gives 0.
				if (long.TryParse(Txt01SotugyoNo.Text, out outSyosyoNo)) {
					sd.Pp05SyosyoNo = outSyosyoNo;     //  05証書番号
				} else {
					sd.Pp05SyosyoNo = 0;
				}
				sd.Pp06Gakka = Cmb02Gakka.Text.Trim();     //  06学科
				sd.Pp07Gakunen = "";     //  07学年
				sd.Pp08Class = "";     //  08組
				sd.Pp09SyussekiNo = 0;     //  09出席番号
				sd.Pp10Name = Txt03Name.Text.Trim();     //  10氏名
				sd.Pp11NameKana = Txt04Furigana.Text.Trim();     //  11氏名カナ
				sd.Pp12Sex = Cmb03Seibetu.Text.Trim();     //  12性別
				sd.Pp13BirthdayWareki = Txt05BirthWareki.Text.Trim();     //  13生年月日和暦
				sd.Pp13Birthday = cUtil.fncDateFmt(Msk01BirthDay.Text.Trim());     //  13生年月日
				sd.Pp14PostNo = Txt06Yuubin.Text.Trim();     //  14郵便番号
				sd.Pp15RenrakuSaki = Txt07Addr.Text.Trim();     //  15連絡先
				sd.Pp16Tel = Txt08Tel.Text.Trim();     //  16電話番号
				sd.Pp17SyusyokuSingakuSaki = Txt09Shushoku.Text.Trim();     //  17就職進学先
				sd.Pp18OldName = Txt10Name2.Text.Trim();     //  18旧姓名
				sd.Pp19Flag = "";     //  19フラグ
				sd.Pp20Sotugyoko = Txt11GakkoName.Text.Trim();     //  20卒業校
				sd.Pp21Seq = LblSeq.Text.Trim();     //  Seq
				// Both values join the era letter directly to the masked yy/mm/dd text, the same
				// string StrSotugyoYMD and StrBirthDayYMD hold.
				sd.Pp22SeirekiSotugyo = Txt00SotugyoWareki.Text.Trim() + Msk00SotugyoDate.Text.Trim();     //  SeirekiSotugyo
				sd.Pp23SeirekiBirthday = Txt05BirthWareki.Text.Trim() + Msk01BirthDay.Text.Trim();     //  SeirekiBirthday

				string wS = sd.DataUpdate();

				// After saving a new record the key list is reloaded so it can be reached with F1,
				// and the screen stays in the new-record position.
				if (LblStat.Text == "新規") {
					// 卒業生テーブルから必要数を切り出す
					SubSotugyoDataMk();
					intMaxGYo = wTableSeito.Rows.Count - 1;
					intGyoPoss = wTableSeito.Rows.Count;

					LblSeq.Text = "0";
				}

			} catch (Exception e) {
				MessageBox.Show(e.Message);
			}

		}

		//-------------------------------------
		// 行削除（データベースから削除）
		//-------------------------------------
		private void subSeitoDataSakujo() {

			try {
				var sd = new Lib.ClsTblSotugyo();

				sd.PpConStr = "Data Source = " + Ini.StaticDB.DBPathName;
				sd.Pp21Seq = LblSeq.Text.Trim();
				sd.DataDelete();

				// wTableSeitoから削除
				wTableSeito.Rows[intGyoPoss].Delete();
				wTableSeito.AcceptChanges();
				intMaxGYo = wTableSeito.Rows.Count - 1;

			} catch (Exception e) {
				MessageBox.Show(e.Message);
			}
		}

		#region   テキストボックスのバリデート
		//-------------------------------------
		// 証書番号のバリデート
		//-------------------------------------
		private void Txt01Seito_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
		}

		//-------------------------------------
		// テキストバリデート
		//-------------------------------------

		// 和暦のバリデート（入力を大文字に置き換え）
		private void Txt00UketukeWareki_Validating(object sender, System.ComponentModel.CancelEventArgs e) {

			Control tb = (Control)sender;
			// Shared by both era boxes; trims and upper-cases the letter.
			tb.Text = tb.Text.Trim().ToUpper();
		}

		// 卒業年月日のバリデート
		private void Msk00SotugyoDate_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
			// Reformats the text with fncDateFmt, then tries to parse era letter plus text; a
			// failed parse on a non-blank value cancels, keeping focus here.
			Msk00SotugyoDate.Text = cUtil.fncDateFmt(Msk00SotugyoDate.Text);

			DateTime dt;
			bool blFlag;
			Control mk = (Control)sender;
			if (mk.Name == "Msk00SotugyoDate") {
				blFlag = DateTime.TryParse(Txt00SotugyoWareki.Text.Trim() + mk.Text, out dt);
			} else {
				blFlag = DateTime.TryParse(Txt00SotugyoWareki.Text.Trim() + mk.Text + "/01/01", out dt);
			}
			// A mask with no digits, only slashes and spaces, counts as blank and is accepted.
			if (blFlag == false && mk.Text.Replace("/", "").Trim() != "") {
				e.Cancel = true;
			} else {
				StrSotugyoYMD = Txt00SotugyoWareki.Text.Trim() + Msk00SotugyoDate.Text.Trim();
			}
		}
		// 生年月日
		private void Msk01BirthDay_Validating(object sender, System.ComponentModel.CancelEventArgs e) {
			// Same steps as the graduation date, using the birth era letter and updating
			// StrBirthDayYMD.
			Msk01BirthDay.Text = cUtil.fncDateFmt(Msk01BirthDay.Text);

			DateTime dt;
			bool blFlag;
			Control mk = (Control)sender;
			if (mk.Name == "Msk01BirthDay") {
				blFlag = DateTime.TryParse(Txt05BirthWareki.Text.Trim() + mk.Text, out dt);
			} else {
				blFlag = DateTime.TryParse(Txt05BirthWareki.Text.Trim() + mk.Text + "/01/01", out dt);
			}
			if (blFlag == false && mk.Text.Replace("/", "").Trim() != "") {
				e.Cancel = true;
			} else {
				StrBirthDayYMD = Txt05BirthWareki.Text.Trim() + Msk01BirthDay.Text.Trim();
			}
		}

		private void Txt03Name_Validated(object sender, EventArgs e) {

		}

		private void Txt03Name_TextChanged(object sender, EventArgs e) {
			// Every name change regenerates the reading from ClsIme, overwriting anything typed
			// into Txt04Furigana.
			ClsIme ime = new ClsIme();
			Txt04Furigana.Text = ime.GetYomigana(Txt03Name.Text);
		}

		#endregion
	}
}
