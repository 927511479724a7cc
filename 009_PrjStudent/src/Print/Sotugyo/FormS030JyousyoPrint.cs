/*
 * Collects print conditions for graduation-certificate fair-copy drafts and passes the chosen
 * students to the check screen. On load, department names from the Gakka table fill the combo box
 * and vertical layout is preselected. The multi-grade checkbox is shown and ticked only for the
 * 通信制 course. The print button opens a new SQLite connection and builds a SeitoDaicyo query whose
 * filters depend on ClsGlobalVar._course. It copies the result into wTable and reshapes the
 * birthday, grade and class columns for the chosen layout. wTable and a ClsPrintData with the
 * report number and head count then go to FormS031JyousyoCheck, which is shown modally while this
 * form is hidden.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PrjStudent.Lib;
using System.Data.SQLite;
using PrjStudent.Ini;

namespace PrjStudent.Print.Sotugyo
{
    public partial class FormS030JyousyoPrint : Form
    {
        /// <summary>
        /// Each read creates a new ClsDbSql2 and replaces this initial instance.
        /// </summary>
        private ClsDbSql2   cDbW = new ClsDbSql2();
        string              strSql;
        /// <summary>
        /// Working copy of the query result; it is rebuilt on each print click, reshaped and handed
        /// to the check screen.
        /// </summary>
        DataTable           wTable = new DataTable();
        ClsUtility          cUtil = new ClsUtility();

        public FormS030JyousyoPrint()
        {
            InitializeComponent();
        }

        private void FormJyousyoPrint_Load(object sender, EventArgs e)
        {
            // 学科コンボ設定
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                // Rows are ordered by Code, but only Name goes into the combo box. The print query
                // therefore filters Gakka on the displayed name text.
                strSql = "select Code,Name from Gakka order by Code";
                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();

                subCombBoxMk(cmb00Gakka, cDbW.pTable);

                // With no departments the combo box has no selection and its Text is empty, so a
                // later print filters on Gakka = ''.
                if (cmb00Gakka.Items.Count > 0)
                {
                    cmb00Gakka.SelectedIndex = 0;
                }
                else
                {
                    cmb00Gakka.SelectedIndex = -1;
                }
            }


            // Vertical layout is the default; at print time it decides the birthday column type
            // and the report number.
            Rbt01Syubetu.Checked = true;

            //通信制のみ限定で実施
            if (ClsGlobalVar._course == "通信制")
            {
                CbGakuKanri.Visible = true;
                CbGakuKanri.Checked = true;
            }
            else
            {
                CbGakuKanri.Visible = false;
                CbGakuKanri.Checked = false;
            }

        }

        /// <summary>
        /// Adds each row's Name in row order between BeginUpdate and EndUpdate, so the list
        /// repaints once. A null table just empties the box, and dt must have a Name column.
        /// </summary>
        private void subCombBoxMk(ComboBox cm, DataTable dt)
        {
            if (dt != null)
            {
                cm.Items.Clear();

                cm.BeginUpdate();

                foreach (DataRow r in dt.Rows)
                {
                    cm.Items.Add(r["Name"].ToString());
                }

                cm.EndUpdate();
            }
            else
            {
                cm.Items.Clear();
            }
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            Close();
        }

        private void btnKensaku_Click(object sender, EventArgs e)
        {
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                conn.Open();

                // Every course keeps only enrolled rows of the chosen department with a
                // certificate number above zero, and 全日制 also limits rows to the top grade in
                // Kanri. The sort key is appended as it stands.
                switch (ClsGlobalVar._course)
                {
                    case "全日制":

                        strSql = "select * from SeitoDaicyo ";
                        strSql += "where ZaigakuCD = '在学'";
                        // Single quotes in the department name are doubled so the name stays
                        // inside the SQL literal; for example, O'X becomes 'O''X'.
                        strSql += " and Gakka = '" + cmb00Gakka.Text.Replace("'", "''") + "'";
                        strSql += " and Gakunen = (select MaxGakunen from Kanri)";
                        strSql += " and SyosyoNo <> '' and SyosyoNo > 0";
                        strSql += ClsGlobalVar._sortSqlKey;

                        break;

                    case "定時制":

                        strSql = "select * from SeitoDaicyo ";
                        strSql += "where ZaigakuCD = '在学'";
                        strSql += " and Gakka = '" + cmb00Gakka.Text.Replace("'", "''") + "'";
                        strSql += " and SyosyoNo <> '' and SyosyoNo > 0";
                        strSql += ClsGlobalVar._sortSqlKey;

                        break;

                    case "通信制":
                        //20250627 学年管理あり/なしで処理変更
                        if(CbGakuKanri.Checked)
                        {
                            strSql = "select SeitoCode,GakusekiNo,Gakka,'' as Gakunen,Class,SyssekiNo";
                        }
                        else
                        {
                            strSql = "select SeitoCode,GakusekiNo,Gakka,Gakunen,Class,SyssekiNo";
                        }

                        strSql += ",Name,NameKana,Sex,GengoBirthday,BirthDay,Nenrei,SeirekiBirthDay,SyosyoNo";
                        strSql += " from SeitoDaicyo ";
                        strSql += "where ZaigakuCD = '在学'";
                        strSql += " and Gakka = '" + cmb00Gakka.Text.Replace("'", "''") + "'";
                        strSql += " and SyosyoNo <> '' and SyosyoNo > 0";
                        strSql += ClsGlobalVar._sortSqlKey;
                        break;

                    default:
                        break;
                }

                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();

                // A copy lets the layout columns be added and rows edited without changing
                // cDbW.pTable.
                wTable = cDbW.pTable.Copy();

                foreach (DataRow r in wTable.Rows)
                {
                    // DBNull grade and class values become empty strings, so Class_Update and the
                    // conversions below see text.
                    if (r["Gakunen"] == DBNull.Value)
                    {
                        r["Gakunen"] = "";
                    }

                    if (r["Class"] == DBNull.Value)
                    {
                        r["Class"] = "";
                    }
                }

                ClsPrintGlobal.Class_Update(wTable);

                // Commits the edits so far, which leaves every row Unchanged before the layout
                // columns are added.
                wTable.AcceptChanges();

                // An empty result shows a message and returns with this form still open.
                if (wTable.Rows.Count == 0)
                {
                    MessageBox.Show("設定されたデータはありません", "データ無し", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }

                if (Rbt01Syubetu.Checked)
                {
                    // In vertical layout the birthday becomes text from GetKansujiWareki, or an
                    // empty string when SeirekiBirthDay does not parse. Grade and class also pass
                    // through GetKansuji2.
                    wTable.Columns.Add("SeirekiBirthDayCast", typeof(string));
                    for (int i = 0; i < wTable.Rows.Count; i++)
                    {
                        //生年月日を取得している場合
                        if (DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out DateTime targetDT))
                        {
                            wTable.Rows[i]["SeirekiBirthDayCast"] = ClsUtility.GetKansujiWareki(targetDT.ToString());
                        }
                        //生年月日を取得していない場合
                        else
                        {
                            wTable.Rows[i]["SeirekiBirthDayCast"] = "";
                        }
                        //数字を漢数字に強制変換
                        wTable.Rows[i]["Gakunen"] = ClsUtility.GetKansuji2(wTable.Rows[i]["Gakunen"].ToString());
                        wTable.Rows[i]["Class"] = ClsUtility.GetKansuji2(wTable.Rows[i]["Class"].ToString());
                    }
                }
                else
                {
                    // Horizontal layout keeps a real DateTime. A birthday that fails to parse is
                    // stored as DateTime.MinValue, because TryParse sets its out value to the
                    // default.
                    wTable.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
                    for (int i = 0; i < wTable.Rows.Count; i++)
                    {
                        DateTime.TryParse(wTable.Rows[i]["SeirekiBirthDay"].ToString(), out DateTime targetDT);
                        wTable.Rows[i]["SeirekiBirthDayCast"] = targetDT;
                    }
                }

                ClsPrintData printData = new ClsPrintData();

                // The report number follows the layout radio button.
                if (Rbt01Syubetu.Checked)
                {
                    printData.ReportNo = 2421;
                }
                else
                {
                    printData.ReportNo = 2422;
                }

                printData.Ninzu = wTable.Rows.Count;

                // Hidden before the check screen opens; ShowDialog blocks until that screen
                // closes.
                this.Hide();
                var frmChk = new FormS031JyousyoCheck("JyuyoDaicyo");

                // Runs on wTable after the head count has been taken and just before the table is
                // handed over.
                ClsPrintGlobal.PrintData_SpaceToNull(wTable);

                frmChk.pTable = wTable;
                frmChk._printData = printData;
                frmChk.ShowDialog();

            }
        }
        //エンター制御
        private void FormS030JyousyoPrint_KeyDown(object sender, KeyEventArgs e)
        {

            // With KeyPreview on, Enter moves focus to the next tab-stop control and Shift+Enter
            // to the previous one, wrapping at either end.
            if (e.KeyCode == Keys.Return)
            {
                SelectNextControl(ActiveControl, (e.KeyData & Keys.Shift) != Keys.Shift, true, true, true);
            }

        }

        private void FormS030JyousyoPrint_KeyPress(object sender, KeyPressEventArgs e)
        {

            // Marks the Enter character as handled, so the focused control does not also process
            // it after KeyDown has moved focus.
            if (e.KeyChar == ((Char)Keys.Return))
            {
                e.Handled = true;
            }

        }

    }
}
