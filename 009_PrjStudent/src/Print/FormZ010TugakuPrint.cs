/*
 * Collects student search conditions and two era-style dates for printing the commuting
 * certificate (通学証明書), then hands the results to a follow-up form. The search button checks that
 * both dates are filled in and builds a SELECT on SeitoDaicyo in strSql. Each filled condition
 * goes through Setuzokusi, which uses the chek flag to add " where " or " and ". The two range
 * pairs are put in order through the shared FrKoumoku/ToKoumoku fields and HaniSiteiChk. The query
 * runs over a SQLite connection, and the copied table plus a ClsPrintData go to FormZ000StCheck
 * when there is exactly one row, otherwise to FormZ001StSelect.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PrjStudent.Lib;

namespace PrjStudent.Print
{
	public class FormZ010TugakuPrint : System.Windows.Forms.Form
	{
		/// <summary>
		/// SQL text built up during one search click; Setuzokusi appends to it directly, so the two
		/// must run in step.
		/// </summary>
		private string strSql;
		/// <summary>
		/// In/out pair for HaniSiteiChk: the caller loads the raw from/to texts here and reads back
		/// the ordered values.
		/// </summary>
		private string FrKoumoku;
		private string ToKoumoku;
		private System.Windows.Forms.Label lblTitle;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label lblComment1;
		private System.Windows.Forms.Label lblComment2;
		private System.Windows.Forms.Label lblComment3;
		private System.Windows.Forms.Label lblComment4;
		private System.Windows.Forms.Label lbl01Code;
		private System.Windows.Forms.TextBox txt00Code;
		private System.Windows.Forms.TextBox txt01Kana;
		private System.Windows.Forms.Label lblKana;
		private System.Windows.Forms.TextBox txt02Gakunen_Fr;
		private System.Windows.Forms.Label lblGakunen;
		private System.Windows.Forms.TextBox txt04Name;
		private System.Windows.Forms.Label lblName;
		private System.Windows.Forms.TextBox txt05Gakka;
		private System.Windows.Forms.Label lblGakka;
		private System.Windows.Forms.TextBox txt06Class_Fr;
		private System.Windows.Forms.Label lblClass;
		private System.Windows.Forms.TextBox txt07Class_To;
		private System.Windows.Forms.TextBox txt03Gakunen_To;
		private System.Windows.Forms.Label lblKara1;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.TextBox txt08HakkoNo;
		private System.Windows.Forms.Label lblHakkoNo;
		private System.Windows.Forms.Label lblDate;
		private System.Windows.Forms.MaskedTextBox msk00SiyouDate;
		private ClsDbSql2 cDbW = new ClsDbSql2();
		private DataTable wTable = new DataTable();
		/// <summary>
		/// 0 until the first condition is added, then 1, telling Setuzokusi whether to write "
		/// where " or " and ".
		/// </summary>
		private int chek = 0;
		private PrjStudent.ctl.TextBoxEx Txt09SiyouWareki;
		private PrjStudent.ctl.TextBoxEx txt10HakkoWareki;
		private System.Windows.Forms.MaskedTextBox msk01HakkoDate;
		private System.Windows.Forms.Label lblHakkoDate;
		private System.Windows.Forms.Button btnEnd;
		private System.Windows.Forms.Button btnKensaku;
		private System.Windows.Forms.Label label21;
		private System.Windows.Forms.Label label22;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.CheckBox chk00Hakko;
		private System.Windows.Forms.CheckBox chk01Kaisi;
		private System.Windows.Forms.Label label4;
		private System.ComponentModel.IContainer components = null;

		#region コンストラクタ・ディストラクタ

		public FormZ010TugakuPrint()
		{
			InitializeComponent();
		}

		#endregion

		#region イベントプロシージャ

		#region ボタン

		/// <summary>
		/// 終了ボタン
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnEnd_Click(object sender, System.EventArgs e)
		{
			// Disposing the form closes the window without going through a separate Close call.
			this.Dispose();
		}
        #endregion

        #region ラベル

        private void lblComment1_Click(object sender, System.EventArgs e)
		{

		}

		private void lblComment4_Click(object sender, System.EventArgs e)
		{

		}
		#endregion

        #region ロード
		/// <summary>
		/// ロード処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void FormTugakuPrint_Load_1(object sender, System.EventArgs e)
		{
			// Both print options start checked, so both dates print unless the user unticks them.
			chk00Hakko.Checked = true;
			chk01Kaisi.Checked = true;
			// Overwrites the designer defaults, including the "H" era letters, with values from
			// ClsUtility given an empty argument.
			msk00SiyouDate.Text = ClsUtility.SeirekiToWarekiSlash("");
			Txt09SiyouWareki.Text = ClsUtility.GetTodayGengoShortName("");
			msk01HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
			txt10HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");
		}
		#endregion

        #region 検索条件決定

		/// <summary>
		/// 検索処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnKensaku_Click(object sender, System.EventArgs e)
		{
			#region 必須情報入力チェック

            // Slashes are stripped and the text trimmed, so a mask holding only its literals and
            // blanks counts as empty.
            string strUseStartSeireki = msk00SiyouDate.Text.Replace("/", "").Trim();
			if (strUseStartSeireki == "")
			{
                System.Windows.Forms.MessageBox.Show("使用開始日が設定されていません", "入力エラー",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
			}
            string strHakkou = msk01HakkoDate.Text.Replace("/", "").Trim();
            if (strHakkou == "")
            {
                System.Windows.Forms.MessageBox.Show("発行日付が設定されていません", "入力エラー",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }
			#endregion
			
			// Must be reset on every click; otherwise a second search would start its first
			// condition with " and " and no WHERE.
			chek = 0;

			// The Japanese column aliases are the keys read back from wTable below, so renaming
			// one means changing those lookups too.
			strSql = "select SeitoCode as 生徒コード,Gakka as 学科,Gakunen as 学年,Class as クラス";
			strSql += ",SyssekiNo as 出席番号,Name as 名前,SeirekiBirthDay as 誕生日";
			strSql += " from SeitoDaicyo";
            #region 条件入力チェック

            if (txt00Code.Text != "")
            {
                Setuzokusi();
                // Single quotes are doubled so the typed value stays inside the SQL string
                // literal.
                strSql = strSql + "SeitoCode = '" + txt00Code.Text.Trim().Replace("'", "''") + "'";
            }

            if (txt01Kana.Text != "")
            {
                Setuzokusi();
                // Trailing % makes this a prefix match, e.g. "やま" matches every NameKana starting
                // with it.
                strSql = strSql + "NameKana LIKE '" + txt01Kana.Text.Trim().Replace("'", "''") + "%'";
            }

            if (txt04Name.Text != "")
            {
                Setuzokusi();
                strSql = strSql + "Name LIKE '" + txt04Name.Text.Trim().Replace("'", "''") + "%'";
            }

            if (txt05Gakka.Text != "")
            {
                Setuzokusi();
                strSql = strSql + "Gakka LIKE '" + txt05Gakka.Text.Trim().Replace("'", "''") + "%'";
            }
			
			// Either bound alone is enough; HaniSiteiChk copies the filled bound into the empty
			// one, so only "2" in the To box gives between '2' and '2'.
			if (txt02Gakunen_Fr.Text != "" || txt03Gakunen_To.Text != "")
			{
				Setuzokusi();
				FrKoumoku = txt02Gakunen_Fr.Text;
				ToKoumoku = txt03Gakunen_To.Text;
				HaniSiteiChk();

				// The ordered values are written back to the boxes, so the user sees the range
				// actually searched.
				txt02Gakunen_Fr.Text = FrKoumoku;
				txt03Gakunen_To.Text = ToKoumoku;
				strSql = strSql + "Gakunen between '" + txt02Gakunen_Fr.Text.Trim().Replace("'", "''") + "' and '" + txt03Gakunen_To.Text.Trim().Replace("'", "''") + "'";
			}
			
			if (txt06Class_Fr.Text != "" || txt07Class_To.Text != "")
			{
				Setuzokusi();
				FrKoumoku = txt06Class_Fr.Text;
				ToKoumoku = txt07Class_To.Text;
				HaniSiteiChk();

				txt06Class_Fr.Text = FrKoumoku;
				txt07Class_To.Text = ToKoumoku;
				strSql = strSql + "Class between '" + txt06Class_Fr.Text.Trim().Replace("'", "''") + "' and '" + txt07Class_To.Text.Trim().Replace("'", "''") + "'";
			}
			#endregion
			
			// Appended after every condition so it follows any WHERE clause; its text comes from
			// ClsGlobalVar.
			strSql += "" + ClsGlobalVar._sortSqlKey;

            // The table is copied inside the using block, so wTable still holds rows after the
            // connection is disposed.
            using (var con = new System.Data.SQLite.SQLiteConnection())
            {
                con.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;
                con.Open();
                cDbW = new ClsDbSql2(strSql);
                // The connection must be assigned before read() is called.
                cDbW.pConn = con;
                cDbW.read();
                wTable = cDbW.pTable.Copy();
            }

            ClsPrintData printData = new ClsPrintData();
            printData.ReportNo = 1;
            printData.HakkoNo = txt08HakkoNo.Text;

            string SiyoGengo = ClsUtility.GetGengoShortNameToWago(Txt09SiyouWareki.Text);
            // The era letter is mapped first and prefixed to the masked date, then converted and
            // formatted as yyyy/MM/dd for ClsPrintData.
            printData.SiyoYMD = ClsUtility.WarekiToSeireki(SiyoGengo + msk00SiyouDate.Text).ToString("yyyy/MM/dd");
        
            string HakkoGengo = ClsUtility.GetGengoShortNameToWago(txt10HakkoWareki.Text);
            printData.HakkoYMD = ClsUtility.WarekiToSeireki(HakkoGengo + msk01HakkoDate.Text).ToString("yyyy/MM/dd");
			
			printData.PrtHakko = chk00Hakko.Checked;
			printData.PrtSiyo = chk01Kaisi.Checked;

            printData.GengoDay = ClsUtility.GetTodayGengo();
            printData.G_name = ClsGlobalVar._schoolName;
            printData.G_jyuusyo = ClsGlobalVar._address;
            printData.G_daihyo = ClsGlobalVar._headmasterName;

			// Exactly one hit goes straight to the check form with that row's fields; zero or
			// several hits go to the selection form with the whole table.
			if (wTable.Rows.Count == 1)
			{
                this.Hide();
                var frm = new FormZ000StCheck("Tugaku");
			    printData.StudentCD = wTable.Rows[0]["生徒コード"].ToString();
                printData.Gakunen = wTable.Rows[0]["学年"].ToString();
                printData.Gakka = wTable.Rows[0]["学科"].ToString();
                printData.Birthday = wTable.Rows[0]["誕生日"].ToString();
                printData.Name = wTable.Rows[0]["名前"].ToString();
				frm._printData = printData;
				frm.ShowDialog();
			}
			else
			{
                this.Hide();
                var formList = new FormZ001StSelect("Tugaku");
				formList.pTable = wTable;
                formList._printData = printData;
				formList.ShowDialog();
			}
		}

        /// <summary>
        /// 使用日付
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void msk00SiyouDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Skips the check when focus is on btnEnd, so a bad date does not stop the user from
            // leaving.
            if (this.ActiveControl.Name == "btnEnd")
            {
                return;
            }
            string wago = ClsUtility.GetGengoShortNameToWago (Txt09SiyouWareki.Text);
            // If the era letter gives no mapping, the date is not checked here at all.
            if (wago == "")
            {
                return;
            }
            if (!ClsUtility.WarekiDateChk(wago + msk00SiyouDate.Text))
            {
                System.Windows.Forms.MessageBox.Show("使用日付の入力が誤っています", "入力エラー",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                // Cancelling keeps focus in the date box until a valid date is entered.
                e.Cancel = true;
            }
        }

        /// <summary>
        /// SQL文
        /// </summary>
        private void Setuzokusi()
		{
			// Example: a code and a name give "... from SeitoDaicyo where SeitoCode = 'x' and Name
			// LIKE 'y%'".
			if (chek == 0)
			{
				strSql = strSql + " where ";
				chek = 1;
			}
			else
			{
				strSql = strSql + " and ";
			}
		}

		/// <summary>
		/// 比較
		/// </summary>
		private void HaniSiteiChk()
		{
			int Hikaku;
			// Ordering is by string comparison, not by number: "3" against "1" swaps to 1 to 3,
			// but "10" sorts before "9".
			Hikaku = FrKoumoku.CompareTo(ToKoumoku);
			if (Hikaku == -1)
			{
				// A blank From takes the To value; an empty To compares greater, so it is handled
				// in the other branch.
				if (FrKoumoku.Trim() == "")
				{
					FrKoumoku = ToKoumoku;
				}
			}
			else if (Hikaku == 1)
			{
				if (ToKoumoku.Trim() == "")
				{
					ToKoumoku = FrKoumoku;
				}
				else
				{
					// Both bounds are filled but reversed, so they are swapped.
					string wk;
					wk = ToKoumoku;
					ToKoumoku = FrKoumoku;
					FrKoumoku = wk;
				}
			}
		}
		#endregion

        #region エンターキー処理

        private void msk01HakkoDate_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this.ActiveControl.Name == "btnEnd")
            {
                return;
            }
            string wago = ClsUtility.GetGengoShortNameToWago(txt10HakkoWareki.Text);
            if (wago == "")
            {
                return;
            }
            if (!ClsUtility.WarekiDateChk(wago + msk01HakkoDate.Text))
            {
                System.Windows.Forms.MessageBox.Show("発行日付の入力が誤っています", "入力エラー",
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        private void FormZ010TugakuPrint_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Enter)
            {
                // Enter moves to the next control in tab order and Shift+Enter moves back,
                // wrapping at the ends; this works because KeyPreview is set.
                this.SelectNextControl(this.ActiveControl, !e.Shift, true, true, true);
            }

        }

        private void msk00SiyouDate_Enter(object sender, EventArgs e)
        {
            // Selecting all the text on entry lets the user type a whole new date over the old
            // one.
            msk00SiyouDate.Focus();
            msk00SiyouDate.SelectAll();
        }

        private void msk01HakkoDate_Enter(object sender, EventArgs e)
        {
            msk01HakkoDate.Focus();
            msk01HakkoDate.SelectAll();
        }

        private void Txt09SiyouWareki_Validated(object sender, System.EventArgs e)
        {
            // Stores the era letter in upper case after the user leaves the box.
            Txt09SiyouWareki.Text = Txt09SiyouWareki.Text.ToUpper();
        }

        private void txt10HakkoWareki_Validated(object sender, System.EventArgs e)
        {
            txt10HakkoWareki.Text = txt10HakkoWareki.Text.ToUpper();
        }
        /// <summary> 
        /// 使用されているリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

        private void FormZ010TugakuPrint_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // Marks the Enter character as handled so it is not passed on to the focused
                // control after KeyDown has moved focus.
                e.Handled = true;
            }
        }

        #endregion
        #endregion

        #region コンポーネント デザイナで生成されたコード 

        /// <summary>
        /// Designer layout; it also wires the Load, KeyDown, KeyPress, Validating, Validated, Enter
        /// and Click handlers this form depends on.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormZ010TugakuPrint));
            this.lblTitle = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblComment1 = new System.Windows.Forms.Label();
            this.lblComment2 = new System.Windows.Forms.Label();
            this.lblComment3 = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lbl01Code = new System.Windows.Forms.Label();
            this.txt00Code = new System.Windows.Forms.TextBox();
            this.txt01Kana = new System.Windows.Forms.TextBox();
            this.lblKana = new System.Windows.Forms.Label();
            this.txt02Gakunen_Fr = new System.Windows.Forms.TextBox();
            this.lblGakunen = new System.Windows.Forms.Label();
            this.txt04Name = new System.Windows.Forms.TextBox();
            this.lblName = new System.Windows.Forms.Label();
            this.txt05Gakka = new System.Windows.Forms.TextBox();
            this.lblGakka = new System.Windows.Forms.Label();
            this.txt06Class_Fr = new System.Windows.Forms.TextBox();
            this.lblClass = new System.Windows.Forms.Label();
            this.txt07Class_To = new System.Windows.Forms.TextBox();
            this.txt03Gakunen_To = new System.Windows.Forms.TextBox();
            this.lblKara1 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.txt08HakkoNo = new System.Windows.Forms.TextBox();
            this.lblHakkoNo = new System.Windows.Forms.Label();
            this.lblDate = new System.Windows.Forms.Label();
            this.msk00SiyouDate = new System.Windows.Forms.MaskedTextBox();
            this.msk01HakkoDate = new System.Windows.Forms.MaskedTextBox();
            this.lblHakkoDate = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.chk00Hakko = new System.Windows.Forms.CheckBox();
            this.chk01Kaisi = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txt10HakkoWareki = new PrjStudent.ctl.TextBoxEx();
            this.Txt09SiyouWareki = new PrjStudent.ctl.TextBoxEx();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(387, 26);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(220, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "条件入力";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = System.Drawing.Color.White;
            this.label1.Location = new System.Drawing.Point(393, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(220, 30);
            this.label1.TabIndex = 1;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(390, 23);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(220, 30);
            this.label2.TabIndex = 2;
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblComment1
            // 
            this.lblComment1.AutoSize = true;
            this.lblComment1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment1.Location = new System.Drawing.Point(99, 89);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new System.Drawing.Size(497, 45);
            this.lblComment1.TabIndex = 3;
            this.lblComment1.Text = "１．下記の検索条件を入力してください。\r\n※生徒コードを入力する場合は、他の条件を入力する必要はありません。\r\n" +
                "\u3000 全てのデータを見る場合は、そのまま \u3010検索\u3011 ボタンを押して下さい。";
            this.lblComment1.Click += new System.EventHandler(this.lblComment1_Click);
            // 
            // lblComment2
            // 
            this.lblComment2.AutoSize = true;
            this.lblComment2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment2.Location = new System.Drawing.Point(99, 257);
            this.lblComment2.Name = "lblComment2";
            this.lblComment2.Size = new System.Drawing.Size(384, 15);
            this.lblComment2.TabIndex = 4;
            this.lblComment2.Text = "２．通学証明書に印刷する発行番号を入力してください。";
            // 
            // lblComment3
            // 
            this.lblComment3.AutoSize = true;
            this.lblComment3.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment3.Location = new System.Drawing.Point(99, 339);
            this.lblComment3.Name = "lblComment3";
            this.lblComment3.Size = new System.Drawing.Size(235, 15);
            this.lblComment3.TabIndex = 5;
            this.lblComment3.Text = "３．使用開始日を入力して下さい。";
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(99, 413);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(324, 15);
            this.lblComment4.TabIndex = 6;
            this.lblComment4.Text = "４．通学証明書の発行日付を入力してください。";
            this.lblComment4.Click += new System.EventHandler(this.lblComment4_Click);
            // 
            // lbl01Code
            // 
            this.lbl01Code.BackColor = System.Drawing.Color.Navy;
            this.lbl01Code.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl01Code.ForeColor = System.Drawing.Color.White;
            this.lbl01Code.Location = new System.Drawing.Point(114, 154);
            this.lbl01Code.Name = "lbl01Code";
            this.lbl01Code.Size = new System.Drawing.Size(100, 23);
            this.lbl01Code.TabIndex = 7;
            this.lbl01Code.Text = "生徒コード";
            this.lbl01Code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt00Code
            // 
            this.txt00Code.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Code.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt00Code.Location = new System.Drawing.Point(221, 154);
            this.txt00Code.Name = "txt00Code";
            this.txt00Code.Size = new System.Drawing.Size(132, 22);
            this.txt00Code.TabIndex = 8;
            // 
            // txt01Kana
            // 
            this.txt01Kana.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Kana.ImeMode = System.Windows.Forms.ImeMode.On;
            this.txt01Kana.Location = new System.Drawing.Point(488, 154);
            this.txt01Kana.Name = "txt01Kana";
            this.txt01Kana.Size = new System.Drawing.Size(132, 22);
            this.txt01Kana.TabIndex = 10;
            // 
            // lblKana
            // 
            this.lblKana.BackColor = System.Drawing.Color.Navy;
            this.lblKana.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblKana.ForeColor = System.Drawing.Color.White;
            this.lblKana.Location = new System.Drawing.Point(381, 154);
            this.lblKana.Name = "lblKana";
            this.lblKana.Size = new System.Drawing.Size(100, 23);
            this.lblKana.TabIndex = 9;
            this.lblKana.Text = "ふりがな";
            this.lblKana.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt02Gakunen_Fr
            // 
            this.txt02Gakunen_Fr.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt02Gakunen_Fr.Location = new System.Drawing.Point(756, 154);
            this.txt02Gakunen_Fr.Name = "txt02Gakunen_Fr";
            this.txt02Gakunen_Fr.Size = new System.Drawing.Size(40, 22);
            this.txt02Gakunen_Fr.TabIndex = 12;
            // 
            // lblGakunen
            // 
            this.lblGakunen.BackColor = System.Drawing.Color.Navy;
            this.lblGakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakunen.ForeColor = System.Drawing.Color.White;
            this.lblGakunen.Location = new System.Drawing.Point(649, 154);
            this.lblGakunen.Name = "lblGakunen";
            this.lblGakunen.Size = new System.Drawing.Size(100, 23);
            this.lblGakunen.TabIndex = 11;
            this.lblGakunen.Text = "学年";
            this.lblGakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt04Name
            // 
            this.txt04Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt04Name.Location = new System.Drawing.Point(221, 193);
            this.txt04Name.Name = "txt04Name";
            this.txt04Name.Size = new System.Drawing.Size(132, 22);
            this.txt04Name.TabIndex = 16;
            // 
            // lblName
            // 
            this.lblName.BackColor = System.Drawing.Color.Navy;
            this.lblName.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblName.ForeColor = System.Drawing.Color.White;
            this.lblName.Location = new System.Drawing.Point(114, 193);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(100, 23);
            this.lblName.TabIndex = 15;
            this.lblName.Text = "生徒氏名";
            this.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt05Gakka
            // 
            this.txt05Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt05Gakka.Location = new System.Drawing.Point(488, 193);
            this.txt05Gakka.Name = "txt05Gakka";
            this.txt05Gakka.Size = new System.Drawing.Size(132, 22);
            this.txt05Gakka.TabIndex = 18;
            // 
            // lblGakka
            // 
            this.lblGakka.BackColor = System.Drawing.Color.Navy;
            this.lblGakka.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGakka.ForeColor = System.Drawing.Color.White;
            this.lblGakka.Location = new System.Drawing.Point(381, 193);
            this.lblGakka.Name = "lblGakka";
            this.lblGakka.Size = new System.Drawing.Size(100, 23);
            this.lblGakka.TabIndex = 17;
            this.lblGakka.Text = "学\u3000\u3000科";
            this.lblGakka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt06Class_Fr
            // 
            this.txt06Class_Fr.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt06Class_Fr.Location = new System.Drawing.Point(756, 193);
            this.txt06Class_Fr.Name = "txt06Class_Fr";
            this.txt06Class_Fr.Size = new System.Drawing.Size(40, 22);
            this.txt06Class_Fr.TabIndex = 20;
            // 
            // lblClass
            // 
            this.lblClass.BackColor = System.Drawing.Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblClass.ForeColor = System.Drawing.Color.White;
            this.lblClass.Location = new System.Drawing.Point(649, 193);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new System.Drawing.Size(100, 23);
            this.lblClass.TabIndex = 19;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt07Class_To
            // 
            this.txt07Class_To.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt07Class_To.Location = new System.Drawing.Point(835, 193);
            this.txt07Class_To.Name = "txt07Class_To";
            this.txt07Class_To.Size = new System.Drawing.Size(40, 22);
            this.txt07Class_To.TabIndex = 22;
            // 
            // txt03Gakunen_To
            // 
            this.txt03Gakunen_To.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt03Gakunen_To.Location = new System.Drawing.Point(835, 154);
            this.txt03Gakunen_To.Name = "txt03Gakunen_To";
            this.txt03Gakunen_To.Size = new System.Drawing.Size(40, 22);
            this.txt03Gakunen_To.TabIndex = 14;
            // 
            // lblKara1
            // 
            this.lblKara1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblKara1.Location = new System.Drawing.Point(803, 154);
            this.lblKara1.Name = "lblKara1";
            this.lblKara1.Size = new System.Drawing.Size(25, 22);
            this.lblKara1.TabIndex = 13;
            this.lblKara1.Text = "～";
            this.lblKara1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label9
            // 
            this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label9.Location = new System.Drawing.Point(803, 193);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(25, 22);
            this.label9.TabIndex = 21;
            this.label9.Text = "～";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt08HakkoNo
            // 
            this.txt08HakkoNo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt08HakkoNo.Location = new System.Drawing.Point(221, 292);
            this.txt08HakkoNo.Name = "txt08HakkoNo";
            this.txt08HakkoNo.Size = new System.Drawing.Size(132, 22);
            this.txt08HakkoNo.TabIndex = 24;
            // 
            // lblHakkoNo
            // 
            this.lblHakkoNo.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoNo.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoNo.ForeColor = System.Drawing.Color.White;
            this.lblHakkoNo.Location = new System.Drawing.Point(114, 292);
            this.lblHakkoNo.Name = "lblHakkoNo";
            this.lblHakkoNo.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoNo.TabIndex = 23;
            this.lblHakkoNo.Text = "発行番号";
            this.lblHakkoNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblDate
            // 
            this.lblDate.BackColor = System.Drawing.Color.Navy;
            this.lblDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblDate.ForeColor = System.Drawing.Color.White;
            this.lblDate.Location = new System.Drawing.Point(114, 369);
            this.lblDate.Name = "lblDate";
            this.lblDate.Size = new System.Drawing.Size(100, 23);
            this.lblDate.TabIndex = 25;
            this.lblDate.Text = "年月日";
            this.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // msk00SiyouDate
            // 
            this.msk00SiyouDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk00SiyouDate.Location = new System.Drawing.Point(248, 369);
            this.msk00SiyouDate.Mask = "00/00/00";
            this.msk00SiyouDate.Name = "msk00SiyouDate";
            this.msk00SiyouDate.Size = new System.Drawing.Size(79, 22);
            this.msk00SiyouDate.TabIndex = 27;
            this.msk00SiyouDate.Enter += new System.EventHandler(this.msk00SiyouDate_Enter);
            this.msk00SiyouDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk00SiyouDate_Validating);
            // 
            // msk01HakkoDate
            // 
            this.msk01HakkoDate.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.msk01HakkoDate.Location = new System.Drawing.Point(248, 454);
            this.msk01HakkoDate.Mask = "00/00/00";
            this.msk01HakkoDate.Name = "msk01HakkoDate";
            this.msk01HakkoDate.Size = new System.Drawing.Size(79, 22);
            this.msk01HakkoDate.TabIndex = 30;
            this.msk01HakkoDate.Enter += new System.EventHandler(this.msk01HakkoDate_Enter);
            this.msk01HakkoDate.Validating += new System.ComponentModel.CancelEventHandler(this.msk01HakkoDate_Validating);
            // 
            // lblHakkoDate
            // 
            this.lblHakkoDate.BackColor = System.Drawing.Color.Navy;
            this.lblHakkoDate.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblHakkoDate.ForeColor = System.Drawing.Color.White;
            this.lblHakkoDate.Location = new System.Drawing.Point(114, 454);
            this.lblHakkoDate.Name = "lblHakkoDate";
            this.lblHakkoDate.Size = new System.Drawing.Size(100, 23);
            this.lblHakkoDate.TabIndex = 28;
            this.lblHakkoDate.Text = "発行日付";
            this.lblHakkoDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 563);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 34;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 563);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 33;
            this.btnKensaku.Text = "検\u3000索";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 560);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 82;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 560);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 83;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.MistyRose;
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label3.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label3.Location = new System.Drawing.Point(649, 257);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(250, 20);
            this.label3.TabIndex = 84;
            this.label3.Text = "※チェックを外すと印刷されません。";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // chk00Hakko
            // 
            this.chk00Hakko.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk00Hakko.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk00Hakko.Location = new System.Drawing.Point(684, 292);
            this.chk00Hakko.Name = "chk00Hakko";
            this.chk00Hakko.Size = new System.Drawing.Size(191, 24);
            this.chk00Hakko.TabIndex = 31;
            this.chk00Hakko.Text = "発行年月を印刷する";
            this.chk00Hakko.UseVisualStyleBackColor = false;
            // 
            // chk01Kaisi
            // 
            this.chk01Kaisi.BackColor = System.Drawing.Color.LightGoldenrodYellow;
            this.chk01Kaisi.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.chk01Kaisi.Location = new System.Drawing.Point(684, 327);
            this.chk01Kaisi.Name = "chk01Kaisi";
            this.chk01Kaisi.Size = new System.Drawing.Size(191, 24);
            this.chk01Kaisi.TabIndex = 32;
            this.chk01Kaisi.Text = "開始年月日を印刷する";
            this.chk01Kaisi.UseVisualStyleBackColor = false;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 68);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 477);
            this.label4.TabIndex = 87;
            // 
            // txt10HakkoWareki
            // 
            this.txt10HakkoWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txt10HakkoWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt10HakkoWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txt10HakkoWareki.Location = new System.Drawing.Point(224, 454);
            this.txt10HakkoWareki.MaxLength = 1;
            this.txt10HakkoWareki.Name = "txt10HakkoWareki";
            this.txt10HakkoWareki.Size = new System.Drawing.Size(18, 23);
            this.txt10HakkoWareki.TabIndex = 29;
            this.txt10HakkoWareki.Text = "H";
            this.txt10HakkoWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt10HakkoWareki.Validated += new System.EventHandler(this.txt10HakkoWareki_Validated);
            // 
            // Txt09SiyouWareki
            // 
            this.Txt09SiyouWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.Txt09SiyouWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Txt09SiyouWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.Txt09SiyouWareki.Location = new System.Drawing.Point(224, 369);
            this.Txt09SiyouWareki.MaxLength = 1;
            this.Txt09SiyouWareki.Name = "Txt09SiyouWareki";
            this.Txt09SiyouWareki.Size = new System.Drawing.Size(18, 23);
            this.Txt09SiyouWareki.TabIndex = 26;
            this.Txt09SiyouWareki.Text = "H";
            this.Txt09SiyouWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.Txt09SiyouWareki.Validated += new System.EventHandler(this.Txt09SiyouWareki_Validated);
            // 
            // FormZ010TugakuPrint
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.chk01Kaisi);
            this.Controls.Add(this.chk00Hakko);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.txt10HakkoWareki);
            this.Controls.Add(this.msk01HakkoDate);
            this.Controls.Add(this.lblHakkoDate);
            this.Controls.Add(this.Txt09SiyouWareki);
            this.Controls.Add(this.msk00SiyouDate);
            this.Controls.Add(this.lblDate);
            this.Controls.Add(this.txt08HakkoNo);
            this.Controls.Add(this.lblHakkoNo);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.lblKara1);
            this.Controls.Add(this.txt07Class_To);
            this.Controls.Add(this.txt03Gakunen_To);
            this.Controls.Add(this.txt06Class_Fr);
            this.Controls.Add(this.lblClass);
            this.Controls.Add(this.txt05Gakka);
            this.Controls.Add(this.lblGakka);
            this.Controls.Add(this.txt04Name);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.txt02Gakunen_Fr);
            this.Controls.Add(this.lblGakunen);
            this.Controls.Add(this.txt01Kana);
            this.Controls.Add(this.lblKana);
            this.Controls.Add(this.txt00Code);
            this.Controls.Add(this.lbl01Code);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblComment3);
            this.Controls.Add(this.lblComment2);
            this.Controls.Add(this.lblComment1);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormZ010TugakuPrint";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力（通学証明書）";
            this.Load += new System.EventHandler(this.FormTugakuPrint_Load_1);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormZ010TugakuPrint_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormZ010TugakuPrint_KeyPress);
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

	}
}
