/*
 * A Windows form for picking which school year's withdrawal and leave-of-absence records to print.
 * The choices are the current year, one past year given as an era letter plus a year number, or
 * every year before the current one. On print, the form queries the TaigakuKyugaku table in the
 * SQLite database and adds DateTime copies of the date-text columns. It then fills the report
 * template from that table and opens a print preview. The era letter is checked as either text box
 * loses focus, and Enter moves focus between controls.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;



using jp.co.systembase.report;                                  //SB:帳票
using jp.co.systembase.report.renderer.gdi;                     //SB:帳票
using jp.co.systembase.report.data;                             //SB:帳票
using jp.co.systembase.json;                                    //SB:帳票
using System.Data.SQLite;
using PrjStudent.Lib;
using wss = System.Windows.Forms;

using PrjStudent.Print.Sotugyo;

using PrjStudent.Ini;

namespace PrjStudent.Print
{
	public class FormM062IdoPrint : Form
	{
		/// <summary>
		/// Replaced with a new query object on each print. It is only created here so that it is
		/// never null.
		/// </summary>
		private ClsDbSql2 cDbW = new ClsDbSql2();
        private String strSql;
        /// <summary>
        /// Holds a copy of the query result, so adding columns does not alter the table owned by
        /// cDbW.
        /// </summary>
        private DataTable wTable = new DataTable();
        #region#Windows フォーム デザイナで生成されたコード

        private GroupBox GrpBox1;
		private Label lblComment1;
		private Label lblComment2;
		private TextBox txtKyuNendo;
		private RadioButton RbtKyunendo;
		private RadioButton RbtGennendo;
		private Label lblComment0;
		private Button btnEnd;
		private Button btnKensaku;
		private Label label21;
		private Label label22;
		private Label lblTitle;
		private Label label2;
		private Label label1;
		private ctl.TextBoxEx txt00KyunenWareki;
		/// <summary>
		/// 必要なデザイナ変数です。
		/// </summary>
		private IContainer components = null;

		public FormM062IdoPrint()
		{
			//     この呼び出しは、Windows フォーム デザイナで必要です。
			InitializeComponent();
		}
		//'フォームが破棄される前にコンポーネントの一覧に対して dispose() を呼び出して、
		//' すべてのリソースを解放するために、dispose はオーバーライドされます。
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}


		/// <summary>
		/// 作成した戻るＦｒｍボタンをクリック
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnEnd_Click(System.Object sender, System.EventArgs e)
		{
			// Disposing the form closes it. The Validating handlers skip their checks while this
			// button is active, so a bad era letter cannot block closing.
			this.Dispose();
        }
        #endregion


        #region#コントロール機能

		private void FormIdoS02Print_Load(object sender, System.EventArgs e)
		{
			// Setting Checked raises RbtGennendo_CheckedChanged. The explicit disables below cover
			// the case where the button was already checked.
			RbtGennendo.Checked = true;
			txt00KyunenWareki.Enabled = false;
			txtKyuNendo.Enabled = false;
			lblComment1.Enabled = false;

        }

		/// <summary>
		/// Only this radio button is wired. Both buttons share GrpBox1, so selecting RbtKyunendo
		/// unchecks this one and raises the event that enables the past-year inputs.
		/// </summary>
		private void RbtGennendo_CheckedChanged(object sender, System.EventArgs e)
		{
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

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // Refuses only a year number with no era letter. A blank era with a blank year goes
            // ahead and, in past-year mode, prints every earlier year.
            if (!(txt00KyunenWareki.Text == "" && txtKyuNendo.Text != ""))
            {
                // Defaults to the Western year of the current school year's first day. The
                // current-year filter and the "all earlier years" filter both use it.
                string WNendo = ClsUtility.NendoFirstDay().Year.ToString();
                using (SQLiteConnection ConnectionDB = new SQLiteConnection())
                {
                    ConnectionDB.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                    ConnectionDB.Open();

                    strSql = "select *";
                    strSql += " from TaigakuKyugaku";
                    if (RbtGennendo.Checked)
                    {
                        strSql = strSql + " where NendoSeireki = '" + WNendo + "'";
                    }
                    else
                    {
                        if (txtKyuNendo.Text != "")
                        {
                            string wWarekiM = ClsUtility.GetGengoShortNameToWagoNotMsg(txt00KyunenWareki.Text);
                            // The converted era name, the typed year and "/04/02" form one
                            // Japanese-calendar date. Only the Western year of that date is kept
                            // as the filter value.
                            WNendo = ClsUtility.WarekiToSeireki(wWarekiM + txtKyuNendo.Text + "/04/02").Year.ToString();
                            strSql = strSql + " where NendoSeireki = '" + WNendo + "'";
                        }
                        else
                        {
                            // The year is compared as quoted text. With four-digit years, '2019'
                            // sorts before '2020', so this selects all earlier years.
                            strSql = strSql + " where NendoSeireki < '" + WNendo + "'";
                        }
                    }
                    strSql += " order by NendoKubun,SeiriNo";
                    cDbW = (new ClsDbSql2(strSql));
                    cDbW.pConn = ConnectionDB;
                    cDbW.read();
                    // Copy gives the form its own table, so the columns added below do not touch
                    // cDbW.pTable.
                    wTable = cDbW.pTable.Copy();

                    if (wTable.Rows.Count == 0)
                    {
                        MessageBox.Show("設定されたデータはありません", "データ無し", 
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        //カラム追加
                        wTable.Columns.Add("UketukeSeirekiCast", typeof(DateTime));     //2019/09/30　061対応
                        // The added DateTime columns hold parsed versions of the text date
                        // columns, so the report can handle them as dates.
                        wTable.Columns.Add("KyokaSeirekiCast", typeof(DateTime));
                        wTable.Columns.Add("IdoSeirekiCast", typeof(DateTime));

                        wTable.Columns.Add("KyugakuStSeirekiCast", typeof(DateTime));
                        wTable.Columns.Add("KyugakuEdSeirekiCast", typeof(DateTime));
                        wTable.Columns.Add("NendoKubunCast", typeof(DateTime));

                        for (int i = 0; i < wTable.Rows.Count; i++)
                        {
                            //2020/02/24　西暦に文字列が入っていたら日付型に変換できないのでチェックを入れる
                            DateTime.TryParse(wTable.Rows[i]["UketukeSeireki"].ToString(), out DateTime wCast);
                            // When TryParse fails, wCast is DateTime.MinValue. A row with non-date
                            // text in UketukeSeireki therefore gets 0001/01/01 instead of an
                            // exception.
                            wTable.Rows[i]["UketukeSeirekiCast"] = wCast;
                            DateTime.TryParse(wTable.Rows[i]["KyokaSeireki"].ToString(), out wCast);
                            wTable.Rows[i]["KyokaSeirekiCast"] = wCast;
                            DateTime.TryParse(wTable.Rows[i]["IdoSeireki"].ToString(), out wCast);
                            wTable.Rows[i]["IdoSeirekiCast"] = wCast;

                            // The leave start and end columns are filled only when the source text
                            // is non-empty. Otherwise they stay DBNull rather than MinValue.
                            if (wTable.Rows[i]["KyugakuStYMD"].ToString() != "")
                            {
                                DateTime.TryParse(wTable.Rows[i]["KyugakuStSeireki"].ToString(), out wCast);
                                wTable.Rows[i]["KyugakuStSeirekiCast"] = wCast;
                            }

                            if (wTable.Rows[i]["KyugakuEdSeireki"].ToString() != "")
                            {
                                DateTime.TryParse(wTable.Rows[i]["KyugakuEdSeireki"].ToString(), out wCast);
                                wTable.Rows[i]["KyugakuEdSeirekiCast"] = wCast;
                            }

                            // Appending "/04/02" turns a year such as "2020" into April 2, 2020, a
                            // DateTime the report can use for the year value.
                            DateTime.TryParse(wTable.Rows[i]["NendoSeireki"]?.ToString() + "/04/02".ToString(), out DateTime WDay);
                            wTable.Rows[i]["NendoKubunCast"] = WDay;
                        }

                        #region#表示時データ

                        ClsPrintData iPrint = new ClsPrintData();
                        // The report number selects which IReport implementation the factory
                        // creates. The template path is then set on that instance.
                        iPrint.ReportNo = 26; // (必須)

                        ClsReportFactory iReportFactory = new ClsReportFactory();
                        IReport iReport = iReportFactory.CreateReportInstance(iPrint.ReportNo);
                        iReport._reportPathName = @"report\" + "生徒異動（退学・休学）" + ".rrpt";

                        Report report = new Report(Json.Read(iReport.GetReportPathName()));  //2020/02/04

                        iReport.Report = report;
                        // The report is taken back from iReport after this call, so whatever
                        // CreateGlobalScopeAdd leaves in iReport.Report is what gets filled.
                        iReport.CreateGlobalScopeAdd(iPrint); //V401.0.0対応により変更

                        report = iReport.Report;

                        // Runs on wTable before Fill, so the report binds to the processed values.
                        ClsPrintGlobal.PrintData_SpaceToNull(wTable);

                        report.Fill(new ReportDataSource(wTable)); //データフィールド名 固定

                        ReportPages pages = report.GetPages();
                        Printer printer = new Printer( pages );

                        #endregion

						// The form is hidden while the modal preview runs, and ShowDialog blocks
						// until the preview closes.
						this.Hide();
						FmPrintPreview printPreview = new FmPrintPreview( printer );
						printPreview.StartUpZoomFit = true;
						printPreview.ShowDialog();
					}
				}

			}
			else
			{
				MessageBox.Show("元号が入力されていません", "入力エラー", wss.MessageBoxButtons.OK, wss.MessageBoxIcon.Error);
			}
        }

        private void txtKyuNendo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			
			// Leaving the text box to click Back skips validation, so the form can be closed with
			// invalid input.
			if (this.ActiveControl.Name == "btnEnd")
			{
				//'[戻る]ボタンをクリック時は、以下のチェック対象外にさせる

			}
			else
			{
				
				string wWareki = txt00KyunenWareki.Text;
				if (!(wWareki == ""))
				{
					string wWarekiM = ClsUtility.GetGengoShortNameToWagoNotMsg(wWareki);
					// An empty result from the era conversion means the letter was not recognised.
					// Setting e.Cancel keeps focus in the text box. An empty era is allowed
					// through here and is checked at print time instead.
					if (wWarekiM == "")
					{
												MessageBox.Show("元号の入力が誤っています","入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
						e.Cancel = true;
					}
				}
			}
        }

		/// <summary>
		/// Same check as txtKyuNendo_Validating, run when the era letter box itself loses focus.
		/// </summary>
		private void txt00KyunenWareki_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			
			if (this.ActiveControl.Name == "btnEnd")
			{
				//'[戻る]ボタンをクリック時は、以下のチェック対象外にさせる

			}
			else
			{
				string wWareki = txt00KyunenWareki.Text;
				if (!(wWareki == ""))
				{
					string wWarekiM = ClsUtility.GetGengoShortNameToWagoNotMsg(wWareki);
					if (wWarekiM == "")
					{
												MessageBox.Show("元号の入力が誤っています","入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
						e.Cancel = true;
					}
				}
			}
        }

		private void FormM062IdoPrint_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Enter)
			{
				// KeyPreview is true, so the form sees Enter before the controls do. Enter moves
				// to the next tab stop and Shift+Enter to the previous one, wrapping around and
				// descending into GrpBox1's children.
				SelectNextControl(ActiveControl, ((e.KeyData & Keys.Shift) != Keys.Shift), true, true, true);
			}
		}

		private void FormM062IdoPrint_KeyPress(System.Object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (e.KeyChar == 13)
			{
				// Marking the Enter character handled stops it being passed on to the focused
				// control after KeyDown has already moved focus.
				e.Handled = true;
			}
		}
        #endregion

		#region#Windows フォーム デザイナで生成されたコード
		/// <summary>
		///  デザイナ サポートに必要なメソッドです。
		///  このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormM062IdoPrint));
			this.GrpBox1 = new System.Windows.Forms.GroupBox();
			this.txt00KyunenWareki = new PrjStudent.ctl.TextBoxEx();
			this.lblComment1 = new System.Windows.Forms.Label();
			this.lblComment2 = new System.Windows.Forms.Label();
			this.txtKyuNendo = new System.Windows.Forms.TextBox();
			this.RbtKyunendo = new System.Windows.Forms.RadioButton();
			this.RbtGennendo = new System.Windows.Forms.RadioButton();
			this.lblComment0 = new System.Windows.Forms.Label();
			this.btnEnd = new System.Windows.Forms.Button();
			this.btnKensaku = new System.Windows.Forms.Button();
			this.label21 = new System.Windows.Forms.Label();
			this.label22 = new System.Windows.Forms.Label();
			this.lblTitle = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.GrpBox1.SuspendLayout();
			this.SuspendLayout();
			//
			//GrpBox1
			//
			this.GrpBox1.Controls.Add(this.txt00KyunenWareki);
			this.GrpBox1.Controls.Add(this.lblComment1);
			this.GrpBox1.Controls.Add(this.lblComment2);
			this.GrpBox1.Controls.Add(this.txtKyuNendo);
			this.GrpBox1.Controls.Add(this.RbtKyunendo);
			this.GrpBox1.Controls.Add(this.RbtGennendo);
			this.GrpBox1.Controls.Add(this.lblComment0);
			this.GrpBox1.Location = new System.Drawing.Point(190, 160);
			this.GrpBox1.Name = "GrpBox1";
			this.GrpBox1.Size = new System.Drawing.Size(616, 222);
			this.GrpBox1.TabIndex = 0;
			this.GrpBox1.TabStop = false;
			//
			//txt00KyunenWareki
			//
			this.txt00KyunenWareki.BackColor = System.Drawing.SystemColors.Window;
			this.txt00KyunenWareki.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.txt00KyunenWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.txt00KyunenWareki.ImeMode = System.Windows.Forms.ImeMode.Disable;
			this.txt00KyunenWareki.Location = new System.Drawing.Point(180, 112);
			this.txt00KyunenWareki.MaxLength = 1;
			this.txt00KyunenWareki.Name = "txt00KyunenWareki";
			this.txt00KyunenWareki.Size = new System.Drawing.Size(18, 23);
			this.txt00KyunenWareki.TabIndex = 2;
			this.txt00KyunenWareki.Text = "H";
			this.txt00KyunenWareki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.txt00KyunenWareki.Validating += new System.ComponentModel.CancelEventHandler(this.txt00KyunenWareki_Validating);
			//
			//lblComment1
			//
			this.lblComment1.Enabled = false;
			this.lblComment1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.lblComment1.Location = new System.Drawing.Point(286, 112);
			this.lblComment1.Name = "lblComment1";
			this.lblComment1.Size = new System.Drawing.Size(45, 23);
			this.lblComment1.TabIndex = 295;
			this.lblComment1.Text = "年度";
			this.lblComment1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//lblComment2
			//
			this.lblComment2.AutoSize = true;
			this.lblComment2.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.lblComment2.Location = new System.Drawing.Point(84, 155);
			this.lblComment2.Name = "lblComment2";
			this.lblComment2.Size = new System.Drawing.Size(439, 30);
			this.lblComment2.TabIndex = 294;
			this.lblComment2.Text = "年度を入力しない場合は、過去の生徒異動処理簿を年度毎に" + "\r\n" + "全て印刷します。";
			//
			//txtKyuNendo
			//
			this.txtKyuNendo.Enabled = false;
			this.txtKyuNendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.txtKyuNendo.Location = new System.Drawing.Point(204, 113);
			this.txtKyuNendo.Name = "txtKyuNendo";
			this.txtKyuNendo.Size = new System.Drawing.Size(76, 22);
			this.txtKyuNendo.TabIndex = 3;
			this.txtKyuNendo.Validating += new System.ComponentModel.CancelEventHandler(this.txtKyuNendo_Validating);
			//
			//RbtKyunendo
			//
			this.RbtKyunendo.AutoSize = true;
			this.RbtKyunendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.RbtKyunendo.Location = new System.Drawing.Point(67, 114);
			this.RbtKyunendo.Name = "RbtKyunendo";
			this.RbtKyunendo.Size = new System.Drawing.Size(76, 19);
			this.RbtKyunendo.TabIndex = 1;
			this.RbtKyunendo.TabStop = true;
			this.RbtKyunendo.Text = "旧年度";
			this.RbtKyunendo.UseVisualStyleBackColor = true;
			//
			//RbtGennendo
			//
			this.RbtGennendo.AutoSize = true;
			this.RbtGennendo.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.RbtGennendo.Location = new System.Drawing.Point(67, 59);
			this.RbtGennendo.Name = "RbtGennendo";
			this.RbtGennendo.Size = new System.Drawing.Size(76, 19);
			this.RbtGennendo.TabIndex = 0;
			this.RbtGennendo.TabStop = true;
			this.RbtGennendo.Text = "現年度";
			this.RbtGennendo.UseVisualStyleBackColor = true;
			this.RbtGennendo.CheckedChanged += new System.EventHandler(this.RbtGennendo_CheckedChanged);
			//
			//lblComment0
			//
			this.lblComment0.AutoSize = true;
			this.lblComment0.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.lblComment0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblComment0.Location = new System.Drawing.Point(41, 0);
			this.lblComment0.Name = "lblComment0";
			this.lblComment0.Size = new System.Drawing.Size(239, 16);
			this.lblComment0.TabIndex = 292;
			this.lblComment0.Text = "印刷する年度を指定してください";
			//
			//btnEnd
			//
			this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.btnEnd.Location = new System.Drawing.Point(779, 560);
			this.btnEnd.Name = "btnEnd";
			this.btnEnd.Size = new System.Drawing.Size(150, 35);
			this.btnEnd.TabIndex = 5;
			this.btnEnd.Text = "戻　る";
			this.btnEnd.UseVisualStyleBackColor = true;
			this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
			//
			//btnKensaku
			//
			this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.btnKensaku.Location = new System.Drawing.Point(594, 560);
			this.btnKensaku.Name = "btnKensaku";
			this.btnKensaku.Size = new System.Drawing.Size(150, 35);
			this.btnKensaku.TabIndex = 4;
			this.btnKensaku.Text = "印　刷";
			this.btnKensaku.UseVisualStyleBackColor = true;
			this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
			//
			//label21
			//
			this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
			this.label21.Location = new System.Drawing.Point(597, 557);
			this.label21.Name = "label21";
			this.label21.Size = new System.Drawing.Size(150, 35);
			this.label21.TabIndex = 303;
			//
			//label22
			//
			this.label22.BackColor = System.Drawing.Color.Salmon;
			this.label22.Location = new System.Drawing.Point(782, 557);
			this.label22.Name = "label22";
			this.label22.Size = new System.Drawing.Size(150, 35);
			this.label22.TabIndex = 304;
			//
			//lblTitle
			//
			this.lblTitle.BackColor = System.Drawing.Color.Navy;
			this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.lblTitle.ForeColor = System.Drawing.Color.White;
			this.lblTitle.Location = new System.Drawing.Point(310, 24);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(374, 30);
			this.lblTitle.TabIndex = 300;
			this.lblTitle.Text = "生徒異動処理簿（退学・休学・留学・復学・除籍）";
			this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//label2
			//
			this.label2.BackColor = System.Drawing.Color.White;
			this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.label2.ForeColor = System.Drawing.Color.White;
			this.label2.Location = new System.Drawing.Point(313, 21);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(374, 30);
			this.label2.TabIndex = 302;
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//label1
			//
			this.label1.BackColor = System.Drawing.Color.DodgerBlue;
			this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(128));
			this.label1.ForeColor = System.Drawing.Color.White;
			this.label1.Location = new System.Drawing.Point(316, 18);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(374, 30);
			this.label1.TabIndex = 301;
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//FormM062IdoPrint
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(994, 613);
			this.Controls.Add(this.GrpBox1);
			this.Controls.Add(this.btnEnd);
			this.Controls.Add(this.btnKensaku);
			this.Controls.Add(this.label21);
			this.Controls.Add(this.label22);
			this.Controls.Add(this.lblTitle);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.KeyPreview = true;
			this.Name = "FormM062IdoPrint";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "生徒移動処理簿（退学・休学・留学・復学・除籍）年度指定";
			this.Load += new System.EventHandler(this.FormIdoS02Print_Load);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormM062IdoPrint_KeyDown);
			this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormM062IdoPrint_KeyPress);
			this.GrpBox1.ResumeLayout(false);
			this.GrpBox1.PerformLayout();
			this.ResumeLayout(false);
		}
        #endregion
    }
}
