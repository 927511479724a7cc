/*
 * Lets the user pick a grade and a class of enrolled students, counts the matching students, and
 * passes the choice on to FormM052ClassMHCheck. On load, Combobox_Ini fills both combo boxes from
 * SeitoDaicyo through ClsDbSql2, opening a new SQLite connection for each query. Choosing a grade
 * filters the class list's DataView and enables the class list. When the shared setting
 * ClsGlobalVar._course is "通信制", the CbGakuKanri box is shown and checked, the grade condition is
 * dropped from the search, and classes from every grade are offered under an empty grade.
 * btnKensaku_Click builds the SQL, fills _data and opens the check form modally while this form is
 * hidden.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.Lib;
using PrjStudent.Ini;

namespace PrjStudent.Print
{
    public class FormSelectMH : Form
    {
        /// <summary>
        /// Must be assigned by the caller before a search; btnKensaku_Click writes Ninzu, Gakunen,
        /// Kumi and GakunenKanri into it and hands the same object to the check form.
        /// </summary>
        public ClsPrintData _data { get; set; }
        /// <summary>
        /// Replaced by a new instance in each combo loader and in the search, so it only ever holds
        /// the helper for the most recent query.
        /// </summary>
        private Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2();

        private DataTable wTable = new System.Data.DataTable();
        /// <summary>
        /// Used only by btnKensaku_Click; both combo loaders declare a local strSql that hides this
        /// field.
        /// </summary>
        private string strSql;
        private System.Windows.Forms.Label lbl00Gakunen;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label lblComment4;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txt00Gakunen;
        private System.Windows.Forms.TextBox txt01Class;
        private System.Windows.Forms.Label lbl03Class;
        private System.Windows.Forms.Label lbl02Nen;
        private System.Windows.Forms.Label lbl03Kumi;
        private System.Windows.Forms.ComboBox Cmb_Class;
        private System.Windows.Forms.ComboBox Cmb_Gakunen;
        private System.Windows.Forms.CheckBox CbGakuKanri;

        private System.ComponentModel.IContainer components = null;

        public FormSelectMH()
        {
            InitializeComponent();
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it, which is how the back button leaves the screen.
            Dispose();
        }

        /// <summary>
        /// SQL文字列リテラル用に単一引用符をエスケープする
        /// </summary>
        private static string EscapeSql(string value)
        {
            // Each single quote is doubled so the value stays inside one SQL literal, e.g. A'B
            // becomes A''B. Callers map a null selection to "" first, because Replace cannot be
            // called on null.
            return value.Replace("'", "''");
        }

        /// <summary>
        /// 検索処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnKensaku_Click(object sender, EventArgs e)
        {
            // Both a grade and a class must be selected. Each check shows a message, puts focus
            // back on the combo and returns before any query runs.
            if (Cmb_Gakunen.SelectedIndex == -1)
            {
                MessageBox.Show("学年を選択してください。", "情報",
                                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                Cmb_Gakunen.Select();
                return;
            }

            if (Cmb_Class.SelectedIndex == -1)
            {
                MessageBox.Show("クラスを選択してください。", "情報",
                                MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                Cmb_Class.Select();
                return;
            }

            // The check form's ShowDialog runs inside this using block, so the connection stays
            // open until that dialog closes.
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                strSql = "select seito.Gakunen as Gakunen,seito.Class as Class,SyssekiNo,Name,Syussinkou";
                strSql += ",Class.Tannin";
                strSql += " from SeitoDaicyo as seito";
                strSql += " Left join Class";

                // クラス名管理
                if (ClsGlobalVar._course == "通信制" && CbGakuKanri.Checked)
                {
                    // With the 通信制 option checked, one class can hold several grades, so the Class
                    // table is joined on the class alone.
                    strSql += " on seito.Class = Class.Class";
                }
                else
                {
                    // In every other case a student row matches a Class row only when both grade
                    // and class are equal.
                    strSql += " on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class";
                }

                // ocls collects the conditions passed to DbSetuzokusi, and GetWhere returns them
                // for appending after the join.
                ClsPrintUtility ocls = new ClsPrintUtility();

                // 学年管理
                if (ClsGlobalVar._course != "通信制")
                {
                    // The grade condition is always added outside 通信制. For 通信制 it is added only
                    // when the box is unchecked. For example, grade 1 adds " seito.Gakunen = '1'".
                    ocls.DbSetuzokusi(" seito.Gakunen = '" + EscapeSql(Cmb_Gakunen.SelectedValue == null ? "" : Cmb_Gakunen.SelectedValue.ToString()) 
                        + "'");
                }
                else
                {
                    // クラス名管理
                    if (!CbGakuKanri.Checked)
                    {
                        ocls.DbSetuzokusi(" seito.Gakunen = '" + EscapeSql(Cmb_Gakunen.SelectedValue == null ? "" : Cmb_Gakunen.SelectedValue.ToString())
                            + "'");
                    }
                }

                // IfNull makes a student whose Class is NULL match an empty selected value "",
                // which is how the loaders list such students.
                ocls.DbSetuzokusi(" IfNull(seito.Class, '') = '" + EscapeSql(Cmb_Class.SelectedValue == null ? "" : Cmb_Class.SelectedValue.ToString())
                    + "'");

                strSql += ocls.GetWhere();
                // The shared sort suffix is appended after the conditions.
                strSql += ClsGlobalVar._sortSqlKey;

                // Both joined tables have a Class column, so any Length(Class) in the built text,
                // such as one from the sort suffix, is qualified with seito.
                strSql = strSql.Replace("Length(Class)", "Length(seito.Class)");
                cDbW = new Lib.ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();

                // Copy gives this form its own table, independent of cDbW's.
                wTable = cDbW.pTable.Copy();
                // With no rows, the form stays open and unchanged, and _data is not touched.
                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                // The number of matching students becomes the head count for printing.
                _data.Ninzu = wTable.Rows.Count;

                _data.Gakunen = Cmb_Gakunen.SelectedValue == null ? "" : Cmb_Gakunen.SelectedValue.ToString();
                _data.Kumi = Cmb_Class.SelectedValue == null ? "" : Cmb_Class.SelectedValue.ToString();
                _data.GakunenKanri = CbGakuKanri.Checked; // クラス名管理

                // Nothing here shows the form again, so it stays hidden after the check dialog
                // returns.
                Hide();
                Print.FormM052ClassMHCheck Form = new Print.FormM052ClassMHCheck("ClassMH1");
                Form._printData = _data;
                Form.ShowDialog();
            }
        }

        /// <summary>
        /// Wired to the hidden txt00Gakunen's Validating event; it does nothing.
        /// </summary>
        private void txt00Gakunen_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
        }

        /// <summary>
        /// Wired to the hidden txt01Class's Validating event; it does nothing.
        /// </summary>
        private void txt01Class_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
        }

        /// <summary>
        /// イベントプロシージャの代わりに、KeyDownイベントをハンドルする
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormSelectMH_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // KeyPreview is on, so the form sees Enter first. Enter moves to the next tab stop
                // and Shift+Enter to the previous one, searching nested controls and wrapping
                // around.
                this.SelectNextControl(this.ActiveControl, !(((e.KeyData & Keys.Shift) == Keys.Shift)), true, true, true);
            }
        }


        /// <summary>
        /// オンフォームの場合、[Enter]キーを無効にする
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormSelectMH_KeyPress(object sender, KeyPressEventArgs e)
        {
            //押されたキーが Enter か？
            if (e.KeyChar == (char)13)
            {
                // Marking the Enter character handled keeps the focused control from processing it
                // after KeyDown has already moved focus.
                e.Handled = true; //押されたことにして、終了させる
            }
        }


        private void Combobox_Ini()
        {
            // Grades load first. While they bind, Cmb_Class has no DataSource yet, so the grade
            // change handler returns early.
            Cmb_Gakunen_Ini();
            Cmb_Class_Ini();
        }

        /// <summary>
        /// 学年キャンボ初期化
        /// </summary>
        private void Cmb_Gakunen_Ini()
        {
            string strSql = null;
            DataTable dt;

            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                cDbW = new Lib.ClsDbSql2();
                cDbW.pConn = conn;

                // SQL文
                strSql = "Select Gakunen From SeitoDaicyo " +
                          "WHERE ZaigakuCD = '在学' Group BY Gakunen";

                cDbW.Set(strSql);
                cDbW.read();
                dt = cDbW.pTable;

                // NULL grades become "" so they sort and compare as strings and show as an empty
                // entry.
                foreach (DataRow dr in dt.Rows)
                {
                    if (dr["Gakunen"] == System.DBNull.Value)
                    {
                        dr["Gakunen"] = "";
                    }
                }

                // 通信制学校の場合、学年を管理しない
                if (ClsGlobalVar._course == "通信制")
                {
                    // For 通信制, exactly one empty grade entry is ensured and added only when none
                    // exists. It pairs with the class rows Cmb_Class_Ini adds under grade "".
                    int count = 0;
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        if (dt.Rows[i]["Gakunen"].ToString() == "")
                        {
                            count++;
                        }
                    }

                    if (count == 0)
                    {
                        DataRow dr = dt.NewRow();
                        dr["Gakunen"] = "";
                        dt.Rows.Add(dr);
                    }
                }

                // Commits the edits so every row is Unchanged before binding.
                dt.AcceptChanges();

                DataView wkDataView = new DataView(dt);

                Cmb_Gakunen.ValueMember = "Gakunen";
                Cmb_Gakunen.DisplayMember = "Gakunen";
                Cmb_Gakunen.DataSource = wkDataView;

                // The sort is set after binding; the list shows grades in ascending order.
                wkDataView.Sort = "Gakunen ASC";
            }

            // No grade starts selected, so the class filter is not yet applied and the user must
            // choose.
            Cmb_Gakunen.SelectedIndex = -1;
        }

        /// <summary>
        /// クラスキャンボ初期化
        /// </summary>
        private void Cmb_Class_Ini()
        {
            string strSql = null;
            DataTable dt;

            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                cDbW = new Lib.ClsDbSql2();
                cDbW.pConn = conn;

                // SQL文
                strSql = "Select Gakunen, SeitoDaicyo.Class, " +
                          "(CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END) AS Value," +
                          "((CASE WHEN (SeitoDaicyo.Class Is Null) THEN '' ELSE " +
                          "(CASE WHEN (ClassMaster.Class Is Null) THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)" +
                          "END)) AS Display From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID) " +
                          "WHERE ZaigakuCD = '在学' Group BY Gakunen, Value";

                cDbW.Set(strSql);
                cDbW.read();
                dt = cDbW.pTable;

                foreach (DataRow dr in dt.Rows)
                {
                    if (dr["Gakunen"] == System.DBNull.Value)
                    {
                        dr["Gakunen"] = "";
                    }
                    if (dr["Class"] == System.DBNull.Value)
                    {
                        dr["Class"] = "";
                    }
                }

                // クラスの場合、クラス名を管理する　チェックなし
                if (ClsGlobalVar._course == "通信制")
                {
                    // For 通信制, one row per distinct class is added under grade "", shown by
                    // KumiNo. A row is skipped when dt already holds grade "" with the same class.
                    cDbW = new Lib.ClsDbSql2();
                    cDbW.pConn = conn;
                    strSql = "select '' as Gakunen, Class, Class as Value, KumiNo as Display";
                    strSql += " from SeitoDaicyo";
                    strSql += " Group BY Value,Display";
                    strSql += " order BY Value,Display";

                    cDbW.Set(strSql);
                    cDbW.read();
                    DataTable dt1 = cDbW.pTable.Copy();

                    for (int i = 0; i < dt1.Rows.Count; i++)
                    {
                        DataView ofiltra = new DataView(dt);
                        // Example filter: Gakunen='' and Class='2'. Count 0 means the pair is
                        // missing and is added.
                        ofiltra.RowFilter = "Gakunen='" + dt1.Rows[i]["Gakunen"].ToString().Trim()
                            + "' and Class='" + dt1.Rows[i]["Class"].ToString() + "'";
                        if (ofiltra.Count == 0)
                        {
                            DataRow dr = dt.NewRow();
                            dr["Gakunen"] = dt1.Rows[i]["Gakunen"].ToString();
                            dr["Class"] = dt1.Rows[i]["Class"].ToString();
                            dr["Value"] = dt1.Rows[i]["Value"].ToString();
                            dr["Display"] = dt1.Rows[i]["Display"].ToString();
                            dt.Rows.Add(dr);
                        }
                        ofiltra.RowFilter = "";
                    }
                }

                dt.AcceptChanges();

                DataView wkDataView = new DataView(dt);

                Cmb_Class.ValueMember = "Value";
                Cmb_Class.DisplayMember = "Display";
                Cmb_Class.DataSource = wkDataView;

                // Within a grade, classes are listed in ascending order of the Class column.
                wkDataView.Sort = "Gakunen ASC, Class ASC";
            }

            // The class list stays disabled until a grade is chosen.
            Cmb_Class.Enabled = false;
            Cmb_Class.SelectedIndex = -1;
        }

        /// <summary>
        /// 学年選択後、クラスのフィルター処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Cmb_Gakunen_SelectedValueChanged(object sender, EventArgs e)
        {
            // SelectedValue is null when no grade is selected, e.g. after SelectedIndex is set to
            // -1.
            if (Cmb_Gakunen.SelectedValue == null)
            {
                return;
            }


            // DataSource is still null while the grade combo binds during load.
            if (Cmb_Class.DataSource == null)
            {
                return;
            }

            ((DataView)Cmb_Class.DataSource).RowFilter = "Gakunen = '" + Cmb_Gakunen.SelectedValue?.ToString() + "'";
            // The filter keeps only class rows of the chosen grade; grade 2 keeps Gakunen '2'
            // rows, and grade "" keeps the 通信制 rows. The class selection is then cleared so a
            // stale class is not kept.
            Cmb_Class.Enabled = true;
            Cmb_Class.SelectedIndex = -1;
        }

        private void FormSelectMH_Load(object sender, EventArgs e)
        {
            Combobox_Ini();

            // 学年管理
            if (ClsGlobalVar._course == "通信制")
            {
                CbGakuKanri.Visible = true;
                // Checking the box raises CheckedChanged. That selects the first grade, which
                // filters and enables the class list.
                CbGakuKanri.Checked = true;
                lbl03Class.Text = "クラス名";
            }
            else
            {
                CbGakuKanri.Visible = false;
                // The check box starts unchecked, so this raises no event.
                CbGakuKanri.Checked = false;
                lbl03Class.Text = "クラス";
            }
        }

        private void CbGakuKanri_CheckedChanged(object sender, EventArgs e)
        {
            if (ClsGlobalVar._course == "通信制")
            {
                // The guard avoids setting index 0 on an empty list.
                if (Cmb_Gakunen.Items.Count > 0)
                {
                    Cmb_Gakunen.SelectedIndex = 0;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Releases designer components only when called with disposing true, then lets the
            // base form clean up.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// Both combos use DropDownList, so only listed values can be chosen. KeyPreview routes
        /// keys to the form handlers, and both text boxes are invisible.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSelectMH));
            this.lbl00Gakunen = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.btnEnd = new System.Windows.Forms.Button();
            this.btnKensaku = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.lblComment4 = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txt00Gakunen = new System.Windows.Forms.TextBox();
            this.txt01Class = new System.Windows.Forms.TextBox();
            this.lbl03Class = new System.Windows.Forms.Label();
            this.lbl02Nen = new System.Windows.Forms.Label();
            this.lbl03Kumi = new System.Windows.Forms.Label();
            this.Cmb_Class = new System.Windows.Forms.ComboBox();
            this.Cmb_Gakunen = new System.Windows.Forms.ComboBox();
            this.CbGakuKanri = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // lbl00Gakunen
            // 
            this.lbl00Gakunen.BackColor = System.Drawing.Color.Navy;
            this.lbl00Gakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl00Gakunen.ForeColor = System.Drawing.Color.White;
            this.lbl00Gakunen.Location = new System.Drawing.Point(294, 282);
            this.lbl00Gakunen.Name = "lbl00Gakunen";
            this.lbl00Gakunen.Size = new System.Drawing.Size(100, 23);
            this.lbl00Gakunen.TabIndex = 6;
            this.lbl00Gakunen.Text = "学年";
            this.lbl00Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.label8.Location = new System.Drawing.Point(337, 233);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(182, 15);
            this.label8.TabIndex = 5;
            this.label8.Text = "クラスを入力してください。";
            // 
            // btnEnd
            // 
            this.btnEnd.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnEnd.Location = new System.Drawing.Point(779, 560);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(150, 35);
            this.btnEnd.TabIndex = 16;
            this.btnEnd.Text = "戻\u3000る";
            this.btnEnd.UseVisualStyleBackColor = true;
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // 
            // btnKensaku
            // 
            this.btnKensaku.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnKensaku.Location = new System.Drawing.Point(594, 560);
            this.btnKensaku.Name = "btnKensaku";
            this.btnKensaku.Size = new System.Drawing.Size(150, 35);
            this.btnKensaku.TabIndex = 14;
            this.btnKensaku.Text = "検\u3000索";
            this.btnKensaku.UseVisualStyleBackColor = true;
            this.btnKensaku.Click += new System.EventHandler(this.btnKensaku_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(597, 557);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(150, 35);
            this.label21.TabIndex = 15;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(782, 557);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(150, 35);
            this.label22.TabIndex = 17;
            // 
            // lblComment4
            // 
            this.lblComment4.AutoSize = true;
            this.lblComment4.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblComment4.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.lblComment4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblComment4.Location = new System.Drawing.Point(293, 192);
            this.lblComment4.Name = "lblComment4";
            this.lblComment4.Size = new System.Drawing.Size(190, 16);
            this.lblComment4.TabIndex = 4;
            this.lblComment4.Text = "クラス名票を印刷します。";
            // 
            // lblTitle
            // 
            this.lblTitle.BackColor = System.Drawing.Color.Navy;
            this.lblTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblTitle.ForeColor = System.Drawing.Color.White;
            this.lblTitle.Location = new System.Drawing.Point(325, 27);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(344, 30);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "クラス入力画面";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.White;
            this.label2.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(328, 24);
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
            this.label1.Location = new System.Drawing.Point(331, 21);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(344, 30);
            this.label1.TabIndex = 2;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(54, 160);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(887, 240);
            this.label4.TabIndex = 3;
            // 
            // txt00Gakunen
            // 
            this.txt00Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt00Gakunen.Location = new System.Drawing.Point(399, 251);
            this.txt00Gakunen.Name = "txt00Gakunen";
            this.txt00Gakunen.Size = new System.Drawing.Size(55, 22);
            this.txt00Gakunen.TabIndex = 12;
            this.txt00Gakunen.Visible = false;
            this.txt00Gakunen.Validating += new System.ComponentModel.CancelEventHandler(this.txt00Gakunen_Validating);
            // 
            // txt01Class
            // 
            this.txt01Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txt01Class.Location = new System.Drawing.Point(613, 250);
            this.txt01Class.Name = "txt01Class";
            this.txt01Class.Size = new System.Drawing.Size(55, 22);
            this.txt01Class.TabIndex = 13;
            this.txt01Class.Visible = false;
            this.txt01Class.Validating += new System.ComponentModel.CancelEventHandler(this.txt01Class_Validating);
            // 
            // lbl03Class
            // 
            this.lbl03Class.BackColor = System.Drawing.Color.Navy;
            this.lbl03Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl03Class.ForeColor = System.Drawing.Color.White;
            this.lbl03Class.Location = new System.Drawing.Point(533, 283);
            this.lbl03Class.Name = "lbl03Class";
            this.lbl03Class.Size = new System.Drawing.Size(100, 23);
            this.lbl03Class.TabIndex = 9;
            this.lbl03Class.Text = "クラス";
            this.lbl03Class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl02Nen
            // 
            this.lbl02Nen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl02Nen.Location = new System.Drawing.Point(504, 286);
            this.lbl02Nen.Name = "lbl02Nen";
            this.lbl02Nen.Size = new System.Drawing.Size(23, 15);
            this.lbl02Nen.TabIndex = 8;
            this.lbl02Nen.Text = "年";
            // 
            // lbl03Kumi
            // 
            this.lbl03Kumi.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl03Kumi.Location = new System.Drawing.Point(746, 287);
            this.lbl03Kumi.Name = "lbl03Kumi";
            this.lbl03Kumi.Size = new System.Drawing.Size(23, 15);
            this.lbl03Kumi.TabIndex = 11;
            this.lbl03Kumi.Text = "組";
            // 
            // Cmb_Class
            // 
            this.Cmb_Class.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Class.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Class.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Class.FormattingEnabled = true;
            this.Cmb_Class.Location = new System.Drawing.Point(639, 284);
            this.Cmb_Class.Name = "Cmb_Class";
            this.Cmb_Class.Size = new System.Drawing.Size(101, 23);
            this.Cmb_Class.TabIndex = 10;
            // 
            // Cmb_Gakunen
            // 
            this.Cmb_Gakunen.BackColor = System.Drawing.SystemColors.Window;
            this.Cmb_Gakunen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Cmb_Gakunen.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Cmb_Gakunen.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Cmb_Gakunen.FormattingEnabled = true;
            this.Cmb_Gakunen.Location = new System.Drawing.Point(400, 283);
            this.Cmb_Gakunen.Name = "Cmb_Gakunen";
            this.Cmb_Gakunen.Size = new System.Drawing.Size(101, 23);
            this.Cmb_Gakunen.TabIndex = 7;
            this.Cmb_Gakunen.SelectedValueChanged += new System.EventHandler(this.Cmb_Gakunen_SelectedValueChanged);
            // 
            // CbGakuKanri
            // 
            this.CbGakuKanri.AutoSize = true;
            this.CbGakuKanri.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CbGakuKanri.ForeColor = System.Drawing.Color.Red;
            this.CbGakuKanri.Location = new System.Drawing.Point(340, 316);
            this.CbGakuKanri.Name = "CbGakuKanri";
            this.CbGakuKanri.Size = new System.Drawing.Size(336, 17);
            this.CbGakuKanri.TabIndex = 20;
            this.CbGakuKanri.Text = "(通信制学校向け) 同一クラスで、複数学年を管理する";
            this.CbGakuKanri.UseVisualStyleBackColor = true;
            this.CbGakuKanri.CheckedChanged += new System.EventHandler(this.CbGakuKanri_CheckedChanged);
            // 
            // FormSelectMH
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CbGakuKanri);
            this.Controls.Add(this.Cmb_Class);
            this.Controls.Add(this.Cmb_Gakunen);
            this.Controls.Add(this.lbl03Kumi);
            this.Controls.Add(this.lbl02Nen);
            this.Controls.Add(this.txt01Class);
            this.Controls.Add(this.lbl03Class);
            this.Controls.Add(this.txt00Gakunen);
            this.Controls.Add(this.lbl00Gakunen);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.btnEnd);
            this.Controls.Add(this.btnKensaku);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.lblComment4);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormSelectMH";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "クラス入力画面（クラス名票）";
            this.Load += new System.EventHandler(this.FormSelectMH_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormSelectMH_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormSelectMH_KeyPress);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
