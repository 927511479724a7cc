/*
 * Lets the user enter search conditions for graduates, queries the Sotugyo table in a SQLite
 * database, and passes the matching rows to FormSg022MeiboCheck for printing. On load, the
 * department combo box is filled from the department table and from the Gakka values already in
 * the graduate ledger. On search, each non-empty input becomes one condition passed to
 * ClsPrintUtility, and the text from GetWhere is added to the SQL. A computed DateTime column is
 * then added to the result before it is handed on. The Enter key moves focus between fields
 * instead of being typed.
 */
namespace PrjStudent.Print.Sotugyosei
{
    using PrjStudent.DB;
    using PrjStudent.Ini;
    using PrjStudent.Lib;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Data;
    using System.Data.Common;
    using System.Data.SQLite;
    using System.Drawing;
    using System.Windows.Forms;

    public class FormSg021MeiboPrint : Form
    {
        /// <summary>
        /// Query helper; it is replaced by a new instance built from the SQL on every search.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        private System.ComponentModel.IContainer components = null;
        private ComboBox cmb00Gakka;
        private ArrayList arrGakka = new ArrayList { "" };
        /// <summary>
        /// Result of the last search, shared by reference with the check form.
        /// </summary>
        private DataTable wTable = new DataTable();
        private string strSql;
        /// <summary>
        /// FrKoumoku and ToKoumoku are the working pair that HaniSiteiChk reads and rewrites; they
        /// must be set before calling it and read back afterward.
        /// </summary>
        private string FrKoumoku;
        private string ToKoumoku;
        private ctl.TextBoxEx txt06SotuWareki;

        public FormSg021MeiboPrint()
        {
            this.InitializeComponent();
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Closes the screen by disposing the form.
            base.Dispose();
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // The era letter and the year must be filled in together or left empty together, so
            // exactly one of them being filled is rejected. Both empty means the year is not used
            // as a filter.
            if (((this.txt06SotuWareki.Text != "") && (this.txt07SotuNen.Text == "")) || ((this.txt06SotuWareki.Text == "") && (this.txt07SotuNen.Text != "")))
            {
                MessageBox.Show("卒業年度の設定が誤っています", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            using (SQLiteConnection SQLiteConn = new SQLiteConnection())
            {
                // A set shared ledger path takes precedence over the main database path, and the
                // title notes that the shared ledger is being used.
                if (StaticDB.DBSotugyouPathName == null)
                {
                    SQLiteConn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                }
                else
                {
                    this.Text = this.Text + " 参照先【 共有卒業台帳 】";
                    SQLiteConn.ConnectionString = "Data Source = " + StaticDB.DBSotugyouPathName;
                }
                SQLiteConn.Open();
                this.strSql = "select *";
                this.strSql = this.strSql + " from Sotugyo";
                ClsPrintUtility utility = new ClsPrintUtility();
                if (this.txt00Code.Text != "")
                {
                    // Each value doubles its single quotes so it stays inside the SQL string
                    // literal. Kana, name and department use LIKE with a trailing % as prefix
                    // matches.
                    utility.DbSetuzokusi("SeitoCode = '" + this.txt00Code.Text.Trim().Replace("'", "''") + "'");
                }
                if (this.txt01Kana.Text != "")
                {
                    utility.DbSetuzokusi("NameKana LIKE '" + this.txt01Kana.Text.Trim().Replace("'", "''") + "%'");
                }
                if (this.txt04Name.Text != "")
                {
                    utility.DbSetuzokusi("Name LIKE '" + this.txt04Name.Text.Trim().Replace("'", "''") + "%'");
                }
                if (this.cmb00Gakka.Text != "")
                {
                    utility.DbSetuzokusi("Gakka LIKE '" + this.cmb00Gakka.Text.Trim().Replace("'", "''") + "%'");
                }
                // If only one class bound is filled, HaniSiteiChk copies it to the other side, so
                // the BETWEEN becomes an exact match. The normalized bounds are written back to
                // the text boxes so the user sees them.
                if ((this.txt02Class_Fr.Text != "") || (this.txt03Class_To.Text != ""))
                {
                    this.FrKoumoku = this.txt02Class_Fr.Text;
                    this.ToKoumoku = this.txt03Class_To.Text;
                    this.HaniSiteiChk();
                    this.txt02Class_Fr.Text = this.FrKoumoku;
                    this.txt03Class_To.Text = this.ToKoumoku;
                    utility.DbSetuzokusi("Class between '" + this.txt02Class_Fr.Text.Trim().Replace("'", "''") + "' and '" + this.txt03Class_To.Text.Trim().Replace("'", "''") + "'");
                }
                // Only the year is tested here, because the check at the top already guarantees
                // that the era letter is also filled.
                if (this.txt07SotuNen.Text != "")
                {
                    utility.DbSetuzokusi("SotugyoNendoWa = '" + this.txt06SotuWareki.Text.Trim().Replace("'", "''") + "'");
                    utility.DbSetuzokusi("SotugyoNendo = '" + this.txt07SotuNen.Text.Trim().Replace("'", "''") + "'");
                }
                this.strSql = this.strSql + utility.GetWhere();
                this.strSql = this.strSql + " order by SotugyoNendo,SyosyoNo";
                this.cDbW = new ClsDbSql2(this.strSql);
                this.cDbW.pConn = SQLiteConn;
                this.cDbW.read();
                // Copy gives a table that no longer depends on the helper's pTable, which is
                // replaced on the next search.
                this.wTable = this.cDbW.pTable.Copy();
                if (this.wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                else
                {
                    // The column is added after the query because it does not exist in Sotugyo. It
                    // holds whatever GetNendoFirstDay returns for each row's SotugyoYMDSeireki
                    // text.
                    this.wTable.Columns.Add("PrintNendoCast", typeof(DateTime));
                    for (int i = 0; i < this.wTable.Rows.Count; i++)
                    {
                        this.wTable.Rows[i]["PrintNendoCast"] = ClsUtility.GetNendoFirstDay(this.wTable.Rows[i]["SotugyoYMDSeireki"].ToString());
                    }
                    ClsPrintData _printData = new ClsPrintData();
                    _printData.ReportNo = 0x20L;
                    _printData.Ninzu = this.wTable.Rows.Count;
                    _printData.G_name = ClsGlobalVar._schoolName;
                    // The search screen is hidden while the check screen runs as a modal dialog,
                    // and receives the table and the print settings.
                    this.Hide();
                    FormSg022MeiboCheck check = new FormSg022MeiboCheck("Meibo2");
                    check.pTable = this.wTable;
                    check._printData = _printData;
                    check.ShowDialog();
                }
            }
        }

        private void FormSgMeibo01Print_Load(object sender, EventArgs e)
        {
            // The combo box always starts with an empty item, so selecting index 0 means "no
            // department filter".
            this.subCombBoxMk(this.cmb00Gakka);
            if (this.cmb00Gakka.Items.Count > 0)
            {
                this.cmb00Gakka.SelectedIndex = 0;
            }
            else
            {
                this.cmb00Gakka.SelectedIndex = -1;
            }
        }

        private void FormSg021MeiboPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Because KeyPreview is on, Enter moves to the next control in tab order and
                // Shift+Enter moves to the previous one.
                this.SelectNextControl(this.ActiveControl, (e.KeyData & Keys.Shift) != Keys.Shift, true, true, true);
            }
        }

        private void FormSg021MeiboPrint_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // Marking the Enter character as handled stops it from reaching the focused
                // control after KeyDown has already moved focus.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Normalizes the class range in place. For example, Fr "" and To "3" become 3..3, Fr "5"
        /// and To "" become 5..5, and Fr "5" and To "2" are swapped to 2..5. Equal values are left
        /// unchanged.
        /// </summary>
        private void HaniSiteiChk()
        {
            int num = this.FrKoumoku.CompareTo(this.ToKoumoku);
            if (num == -1)
            {
                if (this.FrKoumoku.Trim() == "")
                {
                    this.FrKoumoku = this.ToKoumoku;
                }
            }
            else if (num == 1)
            {
                if (this.ToKoumoku.Trim() == "")
                {
                    this.ToKoumoku = this.FrKoumoku;
                }
                else
                {
                    string toKoumoku = this.ToKoumoku;
                    this.ToKoumoku = this.FrKoumoku;
                    this.FrKoumoku = toKoumoku;
                }
            }
        }

        /// <summary>
        /// Releases designer components, then lets the base class dispose the form and its
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout; besides placing controls, it sets the tab order (code, kana, class
        /// range, name, department, era, year, search, back), turns on KeyPreview, and connects the
        /// load, key and button handlers.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(FormSg021MeiboPrint));
            this.lblSotuNen = new Label();
            this.txt07SotuNen = new TextBox();
            this.lblSotugyoNendo = new Label();
            this.label9 = new Label();
            this.txt03Class_To = new TextBox();
            this.txt02Class_Fr = new TextBox();
            this.lblClass = new Label();
            this.lblGakka = new Label();
            this.txt04Name = new TextBox();
            this.lblName = new Label();
            this.txt01Kana = new TextBox();
            this.lblKana = new Label();
            this.txt00Code = new TextBox();
            this.lbl01Code = new Label();
            this.lblComment1 = new Label();
            this.lblTitle = new Label();
            this.label2 = new Label();
            this.label1 = new Label();
            this.label4 = new Label();
            this.btnEnd = new Button();
            this.btnKensaku = new Button();
            this.label21 = new Label();
            this.label22 = new Label();
            this.txt06SotuWareki = new ctl.TextBoxEx();
            this.cmb00Gakka = new ComboBox();
            base.SuspendLayout();
            this.lblSotuNen.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblSotuNen.Location = new Point(0x33a, 0x113);
            this.lblSotuNen.Name = "lblSotuNen";
            this.lblSotuNen.Size = new Size(0x19, 0x13);
            this.lblSotuNen.TabIndex = 0x2a;
            this.lblSotuNen.Text = "年";
            this.lblSotuNen.TextAlign = ContentAlignment.MiddleCenter;
            this.txt07SotuNen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt07SotuNen.Location = new Point(0x313, 0x113);
            this.txt07SotuNen.Name = "txt07SotuNen";
            this.txt07SotuNen.Size = new Size(40, 0x16);
            this.txt07SotuNen.TabIndex = 7;
            this.lblSotugyoNendo.BackColor = Color.Navy;
            this.lblSotugyoNendo.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblSotugyoNendo.ForeColor = Color.White;
            this.lblSotugyoNendo.Location = new Point(0x289, 0x113);
            this.lblSotugyoNendo.Name = "lblSotugyoNendo";
            this.lblSotugyoNendo.Size = new Size(100, 0x17);
            this.lblSotugyoNendo.TabIndex = 0x27;
            this.lblSotugyoNendo.Text = "卒業年度";
            this.lblSotugyoNendo.TextAlign = ContentAlignment.MiddleCenter;
            this.label9.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.label9.Location = new Point(0x323, 0xec);
            this.label9.Name = "label9";
            this.label9.Size = new Size(0x19, 0x16);
            this.label9.TabIndex = 0x21;
            this.label9.Text = "～";
            this.label9.TextAlign = ContentAlignment.MiddleCenter;
            this.txt03Class_To.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt03Class_To.Location = new Point(0x343, 0xec);
            this.txt03Class_To.Name = "txt03Class_To";
            this.txt03Class_To.Size = new Size(40, 0x16);
            this.txt03Class_To.TabIndex = 3;
            this.txt02Class_Fr.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt02Class_Fr.Location = new Point(0x2f4, 0xec);
            this.txt02Class_Fr.Name = "txt02Class_Fr";
            this.txt02Class_Fr.Size = new Size(40, 0x16);
            this.txt02Class_Fr.TabIndex = 2;
            this.lblClass.BackColor = Color.Navy;
            this.lblClass.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblClass.ForeColor = Color.White;
            this.lblClass.Location = new Point(0x289, 0xec);
            this.lblClass.Name = "lblClass";
            this.lblClass.Size = new Size(100, 0x17);
            this.lblClass.TabIndex = 0x1f;
            this.lblClass.Text = "クラス";
            this.lblClass.TextAlign = ContentAlignment.MiddleCenter;
            this.lblGakka.BackColor = Color.Navy;
            this.lblGakka.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblGakka.ForeColor = Color.White;
            this.lblGakka.Location = new Point(0x17d, 0x113);
            this.lblGakka.Name = "lblGakka";
            this.lblGakka.Size = new Size(100, 0x17);
            this.lblGakka.TabIndex = 0x25;
            this.lblGakka.Text = "学　　科";
            this.lblGakka.TextAlign = ContentAlignment.MiddleCenter;
            this.txt04Name.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt04Name.Location = new Point(0xdd, 0x113);
            this.txt04Name.Name = "txt04Name";
            this.txt04Name.Size = new Size(0x84, 0x16);
            this.txt04Name.TabIndex = 4;
            this.lblName.BackColor = Color.Navy;
            this.lblName.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblName.ForeColor = Color.White;
            this.lblName.Location = new Point(0x72, 0x113);
            this.lblName.Name = "lblName";
            this.lblName.Size = new Size(100, 0x17);
            this.lblName.TabIndex = 0x23;
            this.lblName.Text = "生徒氏名";
            this.lblName.TextAlign = ContentAlignment.MiddleCenter;
            this.txt01Kana.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt01Kana.ImeMode = ImeMode.On;
            this.txt01Kana.Location = new Point(0x1e8, 0xec);
            this.txt01Kana.Name = "txt01Kana";
            this.txt01Kana.Size = new Size(0x84, 0x16);
            this.txt01Kana.TabIndex = 1;
            this.lblKana.BackColor = Color.Navy;
            this.lblKana.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lblKana.ForeColor = Color.White;
            this.lblKana.Location = new Point(0x17d, 0xec);
            this.lblKana.Name = "lblKana";
            this.lblKana.Size = new Size(100, 0x17);
            this.lblKana.TabIndex = 0x1d;
            this.lblKana.Text = "ふりがな";
            this.lblKana.TextAlign = ContentAlignment.MiddleCenter;
            this.txt00Code.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt00Code.ImeMode = ImeMode.Disable;
            this.txt00Code.Location = new Point(0xdd, 0xec);
            this.txt00Code.Name = "txt00Code";
            this.txt00Code.Size = new Size(0x84, 0x16);
            this.txt00Code.TabIndex = 0;
            this.lbl01Code.BackColor = Color.Navy;
            this.lbl01Code.Font = new System.Drawing.Font("MS UI Gothic", 11.25f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.lbl01Code.ForeColor = Color.White;
            this.lbl01Code.Location = new Point(0x72, 0xec);
            this.lbl01Code.Name = "lbl01Code";
            this.lbl01Code.Size = new Size(100, 0x17);
            this.lbl01Code.TabIndex = 0x1b;
            this.lbl01Code.Text = "生徒コード";
            this.lbl01Code.TextAlign = ContentAlignment.MiddleCenter;
            this.lblComment1.AutoSize = true;
            this.lblComment1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.lblComment1.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblComment1.Location = new Point(0x63, 0xab);
            this.lblComment1.Name = "lblComment1";
            this.lblComment1.Size = new Size(0x1f1, 0x2d);
            this.lblComment1.TabIndex = 0x1a;
            this.lblComment1.Text = "１．下記の検索条件を入力してください。\r\n※生徒コードを入力する場合は、他の条件を入力する必要はありません。\r\n　 全てのデータを見る場合は、そのまま 【検索】 ボタンを押して下さい。";
            this.lblTitle.BackColor = Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.lblTitle.ForeColor = Color.White;
            this.lblTitle.Location = new Point(0x183, 0x17);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(220, 30);
            this.lblTitle.TabIndex = 0x16;
            this.lblTitle.Text = "条件入力";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            this.label2.BackColor = Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.label2.ForeColor = Color.White;
            this.label2.Location = new Point(0x186, 20);
            this.label2.Name = "label2";
            this.label2.Size = new Size(220, 30);
            this.label2.TabIndex = 0x17;
            this.label2.TextAlign = ContentAlignment.MiddleCenter;
            this.label1.BackColor = Color.DodgerBlue;
            this.label1.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.label1.ForeColor = Color.White;
            this.label1.Location = new Point(0x189, 0x11);
            this.label1.Name = "label1";
            this.label1.Size = new Size(220, 30);
            this.label1.TabIndex = 0x18;
            this.label1.TextAlign = ContentAlignment.MiddleCenter;
            this.label4.BorderStyle = BorderStyle.Fixed3D;
            this.label4.Location = new Point(0x36, 150);
            this.label4.Name = "label4";
            this.label4.Size = new Size(0x377, 0xd0);
            this.label4.TabIndex = 0x19;
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.btnEnd.Location = new Point(0x30b, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new Size(150, 0x23);
            this.btnEnd.TabIndex = 9;
            this.btnEnd.Text = "戻　る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new EventHandler(this.btnEnd_Click);
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12f, FontStyle.Bold, GraphicsUnit.Point, 0x80);
            this.btnKensaku.Location = new Point(0x252, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new Size(150, 0x23);
            this.btnKensaku.TabIndex = 8;
            this.btnKensaku.Text = "検　索";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new EventHandler(this.btnKensaku_Click);
            this.label21.BackColor = Color.CornflowerBlue;
            this.label21.Location = new Point(0x255, 0x22d);
            this.label21.Name = "label21";
            this.label21.Size = new Size(150, 0x23);
            this.label21.TabIndex = 0x2c;
            this.label22.BackColor = Color.Salmon;
            this.label22.Location = new Point(0x30e, 0x22d);
            this.label22.Name = "label22";
            this.label22.Size = new Size(150, 0x23);
            this.label22.TabIndex = 0x2e;
            this.txt06SotuWareki.CharacterCasing = CharacterCasing.Upper;
            this.txt06SotuWareki.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.txt06SotuWareki.ImeMode = ImeMode.Disable;
            this.txt06SotuWareki.Location = new Point(0x2f4, 0x113);
            this.txt06SotuWareki.MaxLength = 1;
            this.txt06SotuWareki.Name = "txt06SotuWareki";
            this.txt06SotuWareki.Size = new Size(0x12, 0x17);
            this.txt06SotuWareki.TabIndex = 6;
            this.txt06SotuWareki.TextAlign = HorizontalAlignment.Right;
            this.txt06SotuWareki.Validated += new EventHandler(this.txt06SotuWareki_Validated);
            this.cmb00Gakka.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmb00Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 12f, FontStyle.Regular, GraphicsUnit.Point, 0x80);
            this.cmb00Gakka.FormattingEnabled = true;
            this.cmb00Gakka.Location = new Point(0x1e8, 0x113);
            this.cmb00Gakka.Name = "cmb00Gakka";
            this.cmb00Gakka.Size = new Size(0x84, 0x18);
            this.cmb00Gakka.TabIndex = 5;
            base.AutoScaleDimensions = new SizeF(6f, 12f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(0x3e2, 0x265);
            base.Controls.Add(this.cmb00Gakka);
            base.Controls.Add(this.btnEnd);
            base.Controls.Add(this.btnKensaku);
            base.Controls.Add(this.label21);
            base.Controls.Add(this.label22);
            base.Controls.Add(this.txt06SotuWareki);
            base.Controls.Add(this.lblSotuNen);
            base.Controls.Add(this.txt07SotuNen);
            base.Controls.Add(this.lblSotugyoNendo);
            base.Controls.Add(this.label9);
            base.Controls.Add(this.txt03Class_To);
            base.Controls.Add(this.txt02Class_Fr);
            base.Controls.Add(this.lblClass);
            base.Controls.Add(this.lblGakka);
            base.Controls.Add(this.txt04Name);
            base.Controls.Add(this.lblName);
            base.Controls.Add(this.txt01Kana);
            base.Controls.Add(this.lblKana);
            base.Controls.Add(this.txt00Code);
            base.Controls.Add(this.lbl01Code);
            base.Controls.Add(this.lblComment1);
            base.Controls.Add(this.lblTitle);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.label1);
            base.Controls.Add(this.label4);
            base.Icon = (Icon) manager.GetObject("$this.Icon");
            base.KeyPreview = true;
            base.Name = "FormSg021MeiboPrint";
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "印刷条件入力画面（卒業生名簿　卒業生用）";
            base.Load += new EventHandler(this.FormSgMeibo01Print_Load);
            base.KeyDown += new KeyEventHandler(this.FormSg021MeiboPrint_KeyDown);
            base.KeyPress += new KeyPressEventHandler(this.FormSg021MeiboPrint_KeyPress);
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        /// <summary>
        /// Fills the combo box with a leading blank item, then with the non-blank names from the
        /// department table in Code order. It then adds the distinct Gakka values from the local or
        /// network ledger (whichever the path setting selects) that are not already listed. This
        /// way, departments that exist only in old graduate records can still be chosen.
        /// </summary>
        private void subCombBoxMk(ComboBox cm)
        {
            DataTable table = ClsDB.SelectDB(DBName.学科, "Code ASC");
            cm.Items.Clear();
            cm.Items.Add("");
            foreach (DataRow row in table.Rows)
            {
                if (!string.IsNullOrWhiteSpace(row["Name"].ToString()))
                {
                    cm.Items.Add(row["Name"]);
                }
            }
            if (StaticDB.DBSotugyouPathName == null)
            {
                table = ClsDB.SelectDB_SQL(DBName.卒業台帳, "Select Gakka From Sotugyo Group by Gakka Order by Gakka ASC");
            }
            else
            {
                table = ClsDB.SelectDB_SQL(DBName.卒業台帳ネットワーク, "Select Gakka From Sotugyo Group by Gakka Order by Gakka ASC");
            }
            foreach (DataRow row2 in table.Rows)
            {
                if (!string.IsNullOrWhiteSpace(row2["Gakka"].ToString()) && !cm.Items.Contains(row2["Gakka"].ToString()))
                {
                    cm.Items.Add(row2["Gakka"]);
                }
            }
        }

        private void txt06SotuWareki_Validated(object sender, EventArgs e)
        {
            // Forces the era letter to upper case once focus leaves the box, so the value compared
            // against SotugyoNendoWa is upper case.
            this.txt06SotuWareki.Text = this.txt06SotuWareki.Text.ToUpper();
        }

        /// <summary>
        /// Controls created and laid out by InitializeComponent.
        /// </summary>
        private Button btnEnd;
        private Button btnKensaku;
        private Label label1;
        private Label label2;
        private Label label21;
        private Label label22;
        private Label label4;
        private Label label9;
        private Label lbl01Code;
        private Label lblClass;
        private Label lblComment1;
        private Label lblGakka;
        private Label lblKana;
        private Label lblName;
        private Label lblSotugyoNendo;
        private Label lblSotuNen;
        private Label lblTitle;
        private TextBox txt00Code;
        private TextBox txt01Kana;
        private TextBox txt02Class_Fr;
        private TextBox txt03Class_To;
        private TextBox txt04Name;
        private TextBox txt07SotuNen;
    }
}
