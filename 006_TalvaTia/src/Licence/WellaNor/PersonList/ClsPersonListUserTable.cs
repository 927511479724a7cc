/*
 * Stores one user record as public string fields and moves it between memory and the UserTable
 * table of a Jet OLE DB database file in the application's startup folder. Init clears every
 * field, and Set copies every field from another instance. SetDB and SetDB2 each insert the
 * current field values as one new row, the first through a parameterized INSERT and the second
 * through a DataSet with a command builder. GetDB2 loads the whole table and copies the first row
 * with a matching ID into this instance. Each database method resolves the file through
 * GetAppPathDbUserTable, opens its own connection, closes it in finally, and reports exceptions in
 * a message box instead of throwing.
 */
using System;
using TalvaTia;
using TalvaTia.SYS;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;

namespace TalvaTia.Licence.WellaNor.PersonList
{
    public class ClsPersonListUserTable
    {
        /// <summary>
        /// Static, so every instance shares it; it holds only the file name, which
        /// GetAppPathDbUserTable appends to the startup folder, so changing it redirects all three
        /// database methods at once.
        /// </summary>
        public static string DBUserTable = "WellaNor.mdb";
        /// <summary>
        /// Every field is a string, including the dates and TSum, so each value is written to the
        /// database as text and read back through ToString.
        /// </summary>
        public string ID = "";
        public string UserKana = "";
        public string UserName = "";
        public string Company = "";
        public string PostNo = "";
        public string Adres1 = "";
        public string Adres2 = "";
        public string Tel = "";
        public string Fax = "";
        public string Email = "";
        public string StDate = "";
        public string EdDate = "";
        public string FcDate = "";
        public string TSum = "";
        /// <summary>
        /// Maps to the database column PsWord in SetDB, SetDB2 and GetDB2, not to a column named
        /// PassWord.
        /// </summary>
        public string PassWord = "";

        public ClsPersonListUserTable()
        {
            // The field initializers already leave every field empty, so this call only sets the
            // same empty state again.
            Init();
        }

        /// <summary>
        /// GetDB2 leaves the fields untouched when no row matches, so call this before reusing an
        /// instance for another lookup if old values must not remain.
        /// </summary>
        public void Init()
        {
            ID = "";
            UserKana = "";
            UserName = "";
            Company = "";
            PostNo = "";
            Adres1 = "";
            Adres2 = "";
            Tel = "";
            Fax = "";
            Email = "";
            StDate = "";
            EdDate = "";
            FcDate = "";
            TSum = "";
            PassWord = "";
        }

        /// <summary>
        /// Copies all fifteen fields from obj; a null obj throws NullReferenceException on the
        /// first assignment, and because strings are immutable, later changes to obj's fields do
        /// not reach this instance.
        /// </summary>
        public void Set(ClsPersonListUserTable obj)
        {
            ID = obj.ID;
            UserKana = obj.UserKana;
            UserName = obj.UserName;
            Company = obj.Company;
            PostNo = obj.PostNo;
            Adres1 = obj.Adres1;
            Adres2 = obj.Adres2;
            Tel = obj.Tel;
            Fax = obj.Fax;
            Email = obj.Email;
            StDate = obj.StDate;
            EdDate = obj.EdDate;
            FcDate = obj.FcDate;
            TSum = obj.TSum;
            PassWord = obj.PassWord;
        }



        /// <summary>
        /// Returns 0 when the INSERT ran and 1 when opening the connection or executing the command
        /// threw; the error reaches the caller only as this code and a message box.
        /// </summary>
        public int SetDB()
        {

            string p = GetAppPathDbUserTable();
            OleDbConnection cn = new OleDbConnection();
            int iRtCd = 0;

            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + p;

            try
            {
                cn.Open();


                // The column list and the placeholder list must stay the same length and in the
                // same order, because each placeholder fills the column at its position.
                string strKoumoku1 = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                string strKoumoku2 = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
                OleDbCommand cm = new OleDbCommand("insert into UserTable " + strKoumoku1 + "values" + strKoumoku2, cn);


                {
                    // The OLE DB provider binds parameters by position, not by name, so these
                    // AddWithValue calls must follow the placeholder order in strKoumoku2 exactly;
                    // reordering them would put, for example, the kana value into the ID column.
                    cm.Parameters.AddWithValue("@ID", ID);
                    cm.Parameters.AddWithValue("@KANA", UserKana);
                    cm.Parameters.AddWithValue("@NAME", UserName);
                    cm.Parameters.AddWithValue("@COMPANY", Company);
                    cm.Parameters.AddWithValue("@POST", PostNo);
                    cm.Parameters.AddWithValue("@ADRSA", Adres1);
                    cm.Parameters.AddWithValue("@ADRSB", Adres2);
                    cm.Parameters.AddWithValue("@TEL", Tel);
                    cm.Parameters.AddWithValue("@FAX", Fax);
                    cm.Parameters.AddWithValue("@MAIL", Email);
                    cm.Parameters.AddWithValue("@SDATE", StDate);
                    cm.Parameters.AddWithValue("@EDATE", EdDate);
                    cm.Parameters.AddWithValue("@FDATE", FcDate);
                    cm.Parameters.AddWithValue("@TSUM", TSum);
                    cm.Parameters.AddWithValue("@PASWRD", PassWord);
                    cm.ExecuteNonQuery();

                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                iRtCd = 1;
            }
            finally
            {
                // The connection is created fresh for each call and is closed here on both the
                // success and the failure path.
                cn.Close();
                MessageBox.Show("OK ");
            }
            return iRtCd;
        }

        /// <summary>
        /// Inserts the same single row as SetDB, but through a DataSet; the return codes are 0 on
        /// success and 1 after an exception, as in SetDB.
        /// </summary>
        public int SetDB2()
        {

            string p = GetAppPathDbUserTable();
            OleDbConnection cn = new OleDbConnection();
            int iRtCd = 0;

            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + p;

            try
            {
                cn.Open();

                // Fill reads every existing row, but this method uses the result mainly for the
                // column schema that NewRow needs.
                OleDbDataAdapter da = new OleDbDataAdapter(" SELECT * FROM UserTable", cn);
                DataSet ds = new DataSet();                   // データセットを生成             
                da.Fill(ds, "UserTable");                      // UserTableテーブルをクエリした結果をセット              

                DataTable dt = ds.Tables["UserTable"];     // テーブルdtにテーブルの情報をセット                

                DataRow dr1 = dt.NewRow();                  // テーブルdtに新しい行を挿入
                dr1["ID"] = ID;
                dr1["UserKana"] = UserKana;
                dr1["UserName"] = UserName;
                dr1["Company"] = Company;
                dr1["PostNo"] = PostNo;
                dr1["Adres1"] = Adres1;
                dr1["Adres2"] = Adres2;
                dr1["Tel"] = Tel;
                dr1["Fax"] = Fax;
                dr1["Email"] = Email;
                dr1["StDate"] = StDate;
                dr1["EdDate"] = EdDate;
                dr1["FcDate"] = FcDate;
                dr1["TSum"] = TSum;
                dr1["PsWord"] = PassWord;
                // Adding the row marks it as Added, while the rows loaded by Fill stay Unchanged,
                // so the Update call sends only this one INSERT.
                dt.Rows.Add(dr1);

                // データベースの UserTable へ書き込むコマンドを生成
                OleDbCommandBuilder cb = new OleDbCommandBuilder(da);
                // The command builder derives the INSERT statement from the adapter's SELECT *
                // text, so the column names assigned above must match the table's columns.
                da.InsertCommand = cb.GetInsertCommand();

                // データセットの内容の反映
                da.Update(ds, "UserTable");

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                iRtCd = 1;
            }
            finally
            {
                cn.Close();
                MessageBox.Show("OK ");
            }
            return iRtCd;
        }

        /// <summary>
        /// Scans the loaded rows in order, copies the first row whose ID matches into this
        /// instance, and returns this same object rather than a new one; when nothing matches or an
        /// exception occurs, the fields keep whatever values they held before the call.
        /// </summary>
        public ClsPersonListUserTable GetDB2(string strID)
        {

            string p = GetAppPathDbUserTable();
            OleDbConnection cn = new OleDbConnection();
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + p;

            try
            {
                cn.Open();

                OleDbDataAdapter da = new OleDbDataAdapter(" SELECT * FROM UserTable", cn);
                DataSet ds = new DataSet();                   // データセットを生成             
                da.Fill(ds, "UserTable");                      // UserTableテーブルをクエリした結果をセット              

                DataTable dt = ds.Tables["UserTable"];     // テーブルdtにテーブルの情報をセット  

                int iRw = dt.Rows.Count;
                // The key is converted once, and each row's ID goes through the same
                // ClsValue.StrToInt call, so a match depends on the converted numbers rather than
                // on the ID text.
                int iK = ClsValue.StrToInt(strID);
                // データベースの UserTable から検出
                for (int i = 0; i < iRw; i++)
                {
                    DataRow dr1 = dt.Rows[i];
                    int iR = ClsValue.StrToInt(dr1["ID"].ToString());
                    if (iR == iK)
                    {
                        ID = dr1["ID"].ToString();
                        UserKana = dr1["UserKana"].ToString();
                        UserName = dr1["UserName"].ToString();
                        Company = dr1["Company"].ToString();
                        PostNo = dr1["PostNo"].ToString();
                        Adres1 = dr1["Adres1"].ToString();
                        Adres2 = dr1["Adres2"].ToString();
                        Tel = dr1["Tel"].ToString();
                        Fax = dr1["Fax"].ToString();
                        Email = dr1["Email"].ToString();
                        StDate = dr1["StDate"].ToString();
                        EdDate = dr1["EdDate"].ToString();
                        FcDate = dr1["FcDate"].ToString();
                        TSum = dr1["TSum"].ToString();
                        PassWord = dr1["PsWord"].ToString();
                        // With duplicate IDs, only the first matching row in table order is
                        // loaded.
                        break;

                    }
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
            }
            finally
            {
                cn.Close();
            }
            return this;
        }

        /// <summary>
        /// アプリを立ち上げたパスのフルパス＋DBファイルの名前を取得
        /// </summary>
        private string GetAppPathDbUserTable()
        {

            //アプリケーションを起動したパスを取得
            string p = Application.StartupPath;
            //終わりに\\が無ければ付ける
            if (p.EndsWith("\\") == false)
            {
                // Adds the separator only when it is missing, e.g. "C:\App" and "C:\App\" both
                // give "C:\App\WellaNor.mdb".
                p = p + "\\";
            }

            // A separator is added only when missing, so a startup path of "C:\App" and one of
            // "C:\App\" both produce "C:\App\WellaNor.mdb".
            p = p + ClsPersonListUserTable.DBUserTable;

            return p;
        }


    }
}
