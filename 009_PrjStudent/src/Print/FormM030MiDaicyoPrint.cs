/*
 * Collects the print conditions for the ID-card issue ledger. It then opens a check screen with
 * the matching SeitoDaicyo rows. On load the form pre-fills the issue date, fills the grade and
 * class combo boxes from enrolled students, and shows the multi-grade checkbox only for the "通信制"
 * course. Choosing a grade narrows the class list through its DataView filter and enables it. The
 * search button builds a SELECT from the chosen grade, class and the global sort key, and reads
 * the rows into wTable. It packs the parameters into a ClsPrintData, hides this form and shows
 * FormM031MdCheck modally.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using PrjStudent.Ini;
using System.Data.SQLite;//**2014/10/11
using System.Data.SqlTypes;//**DiscountCase
using System.IO; //**Directories
using PrjStudent.Lib;

namespace PrjStudent.Print
{
    public partial class FormM030MiDaicyoPrint : System.Windows.Forms.Form
    {
        /// <summary>
        /// Rebuilt from scratch on each search click; only btnKensaku_Click uses it.
        /// </summary>
        private string strSql;
        private System.Windows.Forms.GroupBox GrpBox1;
        private System.Windows.Forms.RadioButton RbtMcodeGakuseki;
        private System.Windows.Forms.RadioButton RbtMcodeSeito;
        private System.Windows.Forms.Label lblMibunNo;
        private System.Windows.Forms.Button btnEnd;
        private System.Windows.Forms.Button btnKensaku;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.MaskedTextBox msk00HakkoDate;
        private System.Windows.Forms.Label lblHakkoDate;
        private System.Windows.Forms.TextBox txt01Class;
        private System.Windows.Forms.Label lblClass;
        private System.Windows.Forms.Label lblComment4;
        private System.Windows.Forms.Label lblComment2;
        private System.Windows.Forms.Label lblComment1;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txt00Gakunen;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private ctl.TextBoxEx txt02HakkoWareki;
        /// <summary>
        /// Each query method assigns a fresh ClsDbSql2 here before reading, so the field only
        /// reflects the most recent query.
        /// </summary>
        private ClsDbSql2 cDbW = new ClsDbSql2();
        /// <summary>
        /// Holds a copy of the last search result; its row count becomes Ninzu and the table itself
        /// goes to the check screen.
        /// </summary>
        private System.Data.DataTable wTable = new System.Data.DataTable();
        private ComboBox Cmb_Gakunen;
        private ComboBox Cmb_Class;
        private CheckBox CbGakuKanri;

        public FormM030MiDaicyoPrint()
        {
            InitializeComponent();
        }

        private void btnEnd_Click(object sender, EventArgs e)
        { //**戻るﾎﾞﾀﾝ処理
            // Disposing the form closes it and runs the designer Dispose override, which also
            // releases the components container.
            Dispose();
        }

        private void FormMiDaicyoPrint_Load(object sender, EventArgs e)
        {//*** 画面初期設定 ***
            // The masked date box (mask 00/00/00) and the one-character era box are pre-filled
            // here; btnKensaku_Click later joins them as era plus date text to get a western date.
            msk00HakkoDate.Text = ClsUtility.SeirekiToWarekiSlash("");
            txt02HakkoWareki.Text = ClsUtility.GetTodayGengoShortName("");

            // Student code is the default ID number, which maps to G_Kubun 1 in the search.
            RbtMcodeSeito.Checked = true;

            // The combos must be filled before the checkbox is set: setting Checked to true fires
            // CbGakuKanri_CheckedChanged, which selects grade index 0 and only works if the list
            // already has items.
            Combobox_Ini();
            //----コンボ選択時------------------
            if (ClsGlobalVar._course == "通信制")
            {
                // Checked changes from its default false here, so the handler runs and the first
                // grade in ascending order is preselected at start.
                CbGakuKanri.Visible = true;
                CbGakuKanri.Checked = true;
            }
            else
            {
                CbGakuKanri.Visible = false;
                // Assigning false to an already unchecked box raises no CheckedChanged, so the
                // grade stays unselected for other courses.
                CbGakuKanri.Checked = false;
            }
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        { //**検索ﾎﾞﾀﾝ処理
            //-----2014/06/25 入力チェック-----------------
            if (Cmb_Gakunen.SelectedIndex == -1)
            {
                // Cmb_Gakunen_Ini leaves the grade at -1, so outside the "通信制" start-up selection
                // the user must pick one before searching.
                MessageBox.Show("学年を入力してください", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            //**検索処理
            using (var sqlConnection2 = new SQLiteConnection())
            {    //**using節終了時に.Dispose()が実行される
                // The connection is opened per search and disposed when the using block ends,
                // including the early return when no rows are found.
                sqlConnection2.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                sqlConnection2.Open();
                //**↓SQL文作成							
                strSql = "select *";
                strSql += " from SeitoDaicyo";


                // Each condition is handed to ClsPUtil, and the text from GetWhere is appended
                // after the FROM clause.
                ClsPrintUtility ClsPUtil = new ClsPrintUtility();//2014/10/13
                // Outside "通信制" the grade always filters; inside it the grade filters only when
                // the checkbox is off, so a checked box returns the chosen class across all
                // grades.
                if (ClsGlobalVar._course != "通信制") //2014/10/13
                {
                    //--2018/07/13 LTrim,RTrim追加  学年一覧表と学年絞込み部分が同じため
                    ClsPUtil.DbSetuzokusi(" Gakunen = '" + Cmb_Gakunen.SelectedValue.ToString().Trim().Replace("'", "''") + "'");
                }
                else
                { //2014/10/13
                    //---------2018/07/05---------------
                    if (CbGakuKanri.Checked == false)
                    {
                        // Trim plus doubling single quotes keeps the value inside the SQL literal,
                        // e.g. O'B becomes 'O''B'.
                        ClsPUtil.DbSetuzokusi(" Gakunen = '" + Cmb_Gakunen.SelectedValue.ToString().Trim().Replace("'", "''") + "'");
                    }
                    //-----------------------------------
                }

                // With no class chosen, every class of the grade is included.
                if (Cmb_Class.SelectedIndex != -1)
                {
                    // IfNull turns a null Class into '', so the blank class entry (Value '' in
                    // Cmb_Class_Ini) matches students whose class is null.
                    ClsPUtil.DbSetuzokusi(" IfNull(Class, '') = '" + Cmb_Class.SelectedValue.ToString().Trim().Replace("'", "''") + "'");
                }
                // WHERE must come before the sort key, so _sortSqlKey has to be text that can
                // follow the conditions.
                strSql += ClsPUtil.GetWhere();

                strSql += ClsGlobalVar._sortSqlKey;  // 印刷順設定時の印刷順 2014/08/30
                //**↑SQL分作成

                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = sqlConnection2;
                // read fills pTable, and Copy gives wTable its own rows, independent of later
                // reads through cDbW.
                cDbW.read();
                wTable = cDbW.pTable.Copy();

                //**↓設定されたデータは無いかをチェック 20131128
                if (wTable.Rows.Count == 0)
                {
                    // Returning here keeps this form visible so the user can change the
                    // conditions.
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }
                //**↑設定されたデータは無いかをチェック

                ClsPrintData wPrintData = new ClsPrintData();

                //*** パラメータの設定 ***
                wPrintData.ReportNo = 23;

                // In the "通信制" course this can be the blank grade entry added in Cmb_Gakunen_Ini.
                wPrintData.Gakunen = Cmb_Gakunen.SelectedValue.ToString();
                // SelectedValue is null when no class was picked, and Kumi becomes empty.
                if (Cmb_Class.SelectedValue == null)
                {
                    wPrintData.Kumi = "";
                }
                else
                {
                    wPrintData.Kumi = Cmb_Class.SelectedValue.ToString();
                }

                wPrintData.Ninzu = wTable.Rows.Count;

                //---------------2018/07/05---------------
                wPrintData.GakunenKanri = CbGakuKanri.Checked;
                //-----------------------------------------

                string wagou;
                // The era letter is mapped to an era prefix; prefix plus the mask text goes to
                // WarekiToSeireki and is formatted as yyyy/MM/dd.
                wagou = ClsUtility.GetGengoShortNameToWago(txt02HakkoWareki.Text);

                //**日付を西暦に置き換える
                wPrintData.HakkoYMD = ClsUtility.WarekiToSeireki(wagou + msk00HakkoDate.Text).ToString("yyyy/MM/dd");

                if (RbtMcodeSeito.Checked == true)
                {
                    // G_Kubun 1 means the student code option; 0 means the 学籍番号 option.
                    wPrintData.G_Kubun = 1;
                }
                else
                {
                    wPrintData.G_Kubun = 0;
                }

                //-----以上が追加分------------------
                Hide();

                // ShowDialog blocks until the check screen closes, and the SQLite connection stays
                // open until then because this runs inside the using block.
                FormM031MdCheck frm = new FormM031MdCheck("MiDaicyo");
                wPrintData.Ninzu = wTable.Rows.Count;
                frm._printData = wPrintData;
                // The check screen lists the students found here, so the empty class entry keeps
                // to the students with no class.
                frm.pTable = wTable;
                // Runs after _printData and pTable are set, so the check screen has both before it
                // is shown.
                frm.ShowDialog();
                //**↑
            } //using (var sqlConnection2 = new SQLiteConnection())            
        }

        private void txt00Gakunen_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
        }

        private void FormM030MiDaicyoPrint_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // KeyPreview lets the form see Enter first: Enter moves focus forward, Shift+Enter
                // backward, wrapping and stepping into nested controls.
                SelectNextControl(ActiveControl, !((e.KeyData & Keys.Shift) == Keys.Shift), true, true, true);
            }
        }

        private void msk00HakkoDate_Enter(object sender, EventArgs e)
        {
            msk00HakkoDate.Focus();
            // Focusing and then selecting everything makes typed digits overwrite the whole date
            // instead of inserting.
            msk00HakkoDate.SelectAll();
        }

        private void FormM030MiDaicyoPrint_KeyPress(object sender, KeyPressEventArgs e)//20131216
        {
            //Enter :Keyで\rが飛んで来て\aの音がなるため
            if (e.KeyChar == 13)
            {
                // Pairs with the KeyDown handler: KeyDown moves focus, and this swallows the
                // matching character 13.
                e.Handled = true;
            }
        }

        private void Combobox_Ini()
        {
            // Grades are bound first while Cmb_Class has no DataSource, so the grade binding's
            // change event returns early in Cmb_Gakunen_SelectedValueChanged.
            Cmb_Gakunen_Ini();

            Cmb_Class_Ini();
        }

        private void Cmb_Gakunen_Ini()
        {
            string sSql = null;

            // Disposed in finally even if the query throws; the SelectedIndex reset after it runs
            // only on success.
            var sqlConnection = new SQLiteConnection();
            try
            {
                sqlConnection.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                sqlConnection.Open();

                cDbW = new ClsDbSql2();
                cDbW.pConn = sqlConnection;

                // Yields one row per distinct grade among students with ZaigakuCD '在学'; a null
                // grade forms its own row.
                sSql = "Select Gakunen From SeitoDaicyo WHERE ZaigakuCD = '在学' Group BY Gakunen";
                cDbW.Set(sSql);
                cDbW.read();
                System.Data.DataTable wDt = cDbW.pTable;

                //**Null対策
                foreach (System.Data.DataRow wDr in wDt.Rows)
                {
                    if (wDr["Gakunen"] == System.DBNull.Value)
                    {
                        // Replacing DBNull with "" lets the value compare as text and show as a
                        // blank entry.
                        wDr["Gakunen"] = "";
                    }
                }
                //**

                //----2013/10/10 通信制空選択対策----------------
                //----通信制時のみ、全学年・各クラスの選択肢を追加--start
                if (ClsGlobalVar._course == "通信制")
                {
                    int wCount = 0;
                    for (int i = 0; i <= wDt.Rows.Count - 1; i++)
                    {
                        if (wDt.Rows[i]["Gakunen"].ToString() == "")
                        {
                            wCount++;
                        }
                    }
                    // A blank grade row is added only when none exists yet, giving "通信制" users an
                    // entry not tied to a grade.
                    if (wCount == 0)
                    {  //合計データは1個 
                        System.Data.DataRow wDr2 = wDt.NewRow();
                        wDr2["Gakunen"] = "";
                        wDt.Rows.Add(wDr2);
                    }
                }
                //----通信制時のみ、全学年・各クラスの選択肢を追加--end
                //----End----------------------------
                wDt.AcceptChanges();

                System.Data.DataView wDv = new System.Data.DataView(wDt);

                Cmb_Gakunen.ValueMember = "Gakunen";
                Cmb_Gakunen.DisplayMember = "Gakunen";
                Cmb_Gakunen.DataSource = wDv;

                // The sort is set on the view after binding, so the list displays grades in
                // ascending order.
                wDv.Sort = "Gakunen ASC";

            }
            finally
            {
                if (sqlConnection != null) sqlConnection.Dispose();
            }

            // Binding may have selected the first row; resetting to -1 leaves no grade chosen.
            Cmb_Gakunen.SelectedIndex = -1;
        }

        private void Cmb_Class_Ini()
        {
            string sSql = null;
            var sqlConnection = new SQLiteConnection();

            try
            {
                sqlConnection.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                sqlConnection.Open();

                cDbW = new ClsDbSql2();
                cDbW.pConn = sqlConnection;
                //**組と結びつける場合
                sSql = "Select Gakunen, SeitoDaicyo.Class, (CASE WHEN SeitoDaicyo.Class Is Null THEN '' ELSE SeitoDaicyo.Class END) AS Value,((CASE WHEN (SeitoDaicyo.Class Is Null) THEN ''";
                // Value is the class code, or '' when null. Display is the ClassMaster name when
                // the code matches an ID, the raw code otherwise, and '' when null.
                sSql += " ELSE (CASE WHEN (ClassMaster.Class Is Null) THEN SeitoDaicyo.Class ELSE ClassMaster.Class END)END)) AS Display From SeitoDaicyo LEFT JOIN ClassMaster ON(SeitoDaicyo.Class = ID)";
                // One row per grade and class value, limited to enrolled students.
                sSql += " WHERE ZaigakuCD = '在学' Group BY Gakunen, Value";
                cDbW.Set(sSql);
                cDbW.read();
                System.Data.DataTable wDt = cDbW.pTable.Copy();

                //**Null対策
                foreach (System.Data.DataRow wDr in wDt.Rows)
                {
                    if (wDr["Gakunen"] == System.DBNull.Value)
                    {
                        wDr["Gakunen"] = "";
                    }
                    if (wDr["Class"] == System.DBNull.Value)
                    {
                        // Class null becomes "" so the RowFilter below can match Class=''.
                        wDr["Class"] = "";
                    }
                }
                //**
                //----2013/10/10 通信制空選択対策----------------------------
                //----通信制時のみ、全学年・各クラスの選択肢を追加--start
                if (ClsGlobalVar._course == "通信制")
                {
                    cDbW = new ClsDbSql2();
                    cDbW.pConn = sqlConnection;
                    // This query has no enrollment condition, so it lists every class code in
                    // SeitoDaicyo, each with grade '' and KumiNo as display.
                    sSql = "select '' as Gakunen, Class, Class as Value, KumiNo as Display";
                    sSql += " from SeitoDaicyo";
                    sSql += " Group BY Value,Display";
                    sSql += " order BY Value,Display";
                    cDbW.Set(sSql);
                    cDbW.read();
                    System.Data.DataTable wDt1 = cDbW.pTable.Copy();
                    for (int i = 0; i <= wDt1.Rows.Count - 1; i++)
                    {
                        System.Data.DataView wDv = new System.Data.DataView(wDt);
                        wDv.RowFilter = "Gakunen='" + wDt1.Rows[i]["Gakunen"].ToString().Trim()
                                        + "' and Class='" + wDt1.Rows[i]["Class"].ToString() + "'";
                        // A blank-grade row is added for a class only if one with the same class
                        // is not already present, so choosing the blank grade offers every class.
                        if (wDv.Count == 0)
                        { //合計データは1個 
                            System.Data.DataRow wDr2 = wDt.NewRow();
                            wDr2["Gakunen"] = wDt1.Rows[i]["Gakunen"].ToString();
                            wDr2["Class"] = wDt1.Rows[i]["Class"].ToString();
                            wDr2["Value"] = wDt1.Rows[i]["Value"].ToString();
                            wDr2["Display"] = wDt1.Rows[i]["Display"].ToString();
                            wDt.Rows.Add(wDr2);
                        }
                        wDv.RowFilter = "";
                    }
                }
                //----通信制時のみ、全学年・各クラスの選択肢を追加--end
                //----End----------------------------

                wDt.AcceptChanges();

                System.Data.DataView wDv2 = new System.Data.DataView(wDt);
                // Value feeds the class condition in the search; Display is what the user sees.
                Cmb_Class.ValueMember = "Value";

                Cmb_Class.DisplayMember = "Display";

                Cmb_Class.DataSource = wDv2;
                // The later RowFilter on this view keeps this grade-then-class order.
                wDv2.Sort = "Gakunen ASC, Class ASC";
                //**

            }
            finally
            {
                if (sqlConnection != null) sqlConnection.Dispose();
            }

            // The class list stays disabled until a grade is chosen.
            Cmb_Class.Enabled = false;

            Cmb_Class.SelectedIndex = -1;
        }

        private void Cmb_Gakunen_SelectedValueChanged(object sender, EventArgs e)
        {
            // Null after SelectedIndex is set to -1, so clearing the grade leaves the class list
            // unchanged.
            if (Cmb_Gakunen.SelectedValue == null)
            {
                return;
            }
            if (Cmb_Class.DataSource == null) return;
            ((System.Data.DataView)Cmb_Class.DataSource).RowFilter = "Gakunen = '" + Cmb_Gakunen.SelectedValue?.ToString() + "'";//20210512
            // The filter above keeps only classes of the chosen grade; for example, the blank
            // grade shows the rows added for "通信制".
            Cmb_Class.Enabled = true;
            Cmb_Class.SelectedIndex = -1;
        }
 
        private void CbGakuKanri_CheckedChanged(object sender, EventArgs e)
        {
            if (ClsGlobalVar._course == "通信制")
            {
                //---2018/07/13 チェックを入れても、クラス欄が更新されない
                if (Cmb_Gakunen.Items.Count > 0)
                {
                    // Runs on both checking and unchecking; if the selection changes,
                    // Cmb_Gakunen_SelectedValueChanged refilters, enables and clears the class
                    // list.
                    Cmb_Gakunen.SelectedIndex = 0;
                }
                //-----------------------------
            }
        }
    }
}
