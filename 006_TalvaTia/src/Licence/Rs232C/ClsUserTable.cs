/*
 * Holds one user record of the licence database as fifteen public string fields and moves it
 * between memory and the UserTable table of an Access file named by DBUserTable in the program
 * folder. Each database method resolves the path through GetAppPathDbUserTable, opens its own Jet
 * OLE DB connection and closes it in a finally block, so no connection outlives a call. SetDB and
 * SetDB2 insert this object's fields as a new row, one with a parameterised INSERT and one through
 * a DataAdapter and command builder. GetDB2 loads the row whose ID matches into this object.
 * Failures inside the try blocks are shown in a message box instead of being thrown.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.Rs232C
{
    //************************************************************************
    // ユーザーデータベース関連
    //************************************************************************
    public class ClsUserTable
    {
        //*** プログラムフォルダ内の DB 名 ********************

        public static string DBUserTable = "UserData.mdb";

        //******************************************************
        // フィールド
        public string ID         = "";
        /// <summary>
        /// All values, including the three dates and TSum, are held as text, and each starts as an
        /// empty string rather than null.
        /// </summary>
        public string UserKana   = "";
        public string UserName   = "";
        public string Company    = "";
        public string PostNo     = "";
        public string Adres1     = "";
        public string Adres2     = "";
        public string Tel        = "";
        public string Fax        = "";
        public string Email      = "";
        public string StDate     = "";
        public string EdDate     = "";
        public string FcDate     = "";
        public string TSum       = "";
        /// <summary>
        /// Stored in the PsWord column. The field and column names differ, so SetDB, SetDB2 and
        /// GetDB2 each map them by hand.
        /// </summary>
        public string PassWord   = "";

        //==== コンストラクタ ====
        public ClsUserTable()
        {
            // Init sets every field to an empty string. The field initialisers already do the
            // same, so a fresh record never holds null.
            Init();
        }

        //**** フィールド初期化 ****
        public void Init()
        {
            // Clears all fifteen fields so one instance can be reused before GetDB2, which leaves
            // the fields untouched when no ID matches.
            ID  = "";
            UserKana = "";
            UserName = "";
            Company  = "";
            PostNo   = "";
            Adres1   = "";
            Adres2   = "";
            Tel  = "";
            Fax  = "";
            Email= "";
            StDate  = "";
            EdDate  = "";
            FcDate  = "";
            TSum    = "";
            PassWord   = "";
        }

        //**** 他のクラスから値を この ClsUserTable にセット ****
        public void Set(ClsUserTable obj)
        {
            // Copies all fifteen fields from obj. Because strings are immutable, later changes to
            // either object do not affect the other. A null obj throws NullReferenceException.
            this.ID  = obj.ID;
            this.UserKana = obj.UserKana;
            this.UserName = obj.UserName;
            this.Company  = obj.Company;
            this.PostNo= obj.PostNo;
            this.Adres1= obj.Adres1;
            this.Adres2= obj.Adres2;
            this.Tel= obj.Tel;
            this.Fax= obj.Fax;
            this.Email= obj.Email;
            this.StDate= obj.StDate;
            this.EdDate= obj.EdDate;
            this.FcDate= obj.FcDate;
            this.TSum  = obj.TSum;
            this.PassWord = obj.PassWord;
        }

        //*************************************************
        // ユーザーデータベースへデータを追加する
        public int SetDB()
        {
            string strDBName = GetAppPathDbUserTable();

            OleDbConnection oleDbConnection = new OleDbConnection();
            int iRetCode = 0;

            // The Jet 4.0 provider exists only for 32-bit processes, so in a 64-bit process Open
            // fails and control lands in the catch.
            oleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= "+strDBName;
            try
            {
                ClsUserTable c = new ClsUserTable();

                oleDbConnection.Open();

                string S1 = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                string S2 = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";

                OleDbCommand oleDbCommand = new
 OleDbCommand("insert into UserTable " + S1 + "values" + S2, oleDbConnection);

                // OleDb binds parameters by position, not by name, so these AddWithValue calls
                // must stay in the same order as the columns in S1 and the placeholders in S2.
                oleDbCommand.Parameters.AddWithValue("@ID", this.ID);
                oleDbCommand.Parameters.AddWithValue("@KANA", this.UserKana);
                oleDbCommand.Parameters.AddWithValue("@NAME", this.UserName);
                oleDbCommand.Parameters.AddWithValue("@COMPANY", this.Company);
                oleDbCommand.Parameters.AddWithValue("@POST", this.PostNo);
                oleDbCommand.Parameters.AddWithValue("@ADRSA", this.Adres1);
                oleDbCommand.Parameters.AddWithValue("@ADRSB", this.Adres2);
                oleDbCommand.Parameters.AddWithValue("@TEL", this.Tel);
                oleDbCommand.Parameters.AddWithValue("@FAX", this.Fax);
                oleDbCommand.Parameters.AddWithValue("@MAIL", this.Email);
                oleDbCommand.Parameters.AddWithValue("@SDATE", this.StDate);
                oleDbCommand.Parameters.AddWithValue("@EDATE", this.EdDate);
                oleDbCommand.Parameters.AddWithValue("@FDATE", this.FcDate);
                oleDbCommand.Parameters.AddWithValue("@TSUM", this.TSum);
                oleDbCommand.Parameters.AddWithValue("@PASWRD", this.PassWord);

                    oleDbCommand.ExecuteNonQuery();
                }
            catch (Exception exception)
                {
                    // A failure in Open or in the insert ends up here and becomes a message box
                    // and a return code of 1 instead of an exception.
                    MessageBox.Show(exception.Message, "Failed to connect to DB UserTable");
                    iRetCode = 1;
                }
                finally
                {
                    // This runs on success and failure alike, so the connection is closed on every
                    // path.
                    oleDbConnection.Close();
                    MessageBox.Show("OK ");
                }
                return iRetCode;
        }

        //*************************************************
        // ユーザーデータベースへデータを追加する（データアダプタ使用）
        public int SetDB2()
        {
            string strDBName = GetAppPathDbUserTable();
            OleDbConnection oleDbConnection = new OleDbConnection();

            int iRetCode = 0;

            oleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strDBName;
            try
            {
                ClsUserTable c = new ClsUserTable();

                oleDbConnection.Open();

                OleDbDataAdapter oleDbDataAdapter =
                    new OleDbDataAdapter(" SELECT * FROM UserTable", oleDbConnection);

                DataSet ds = new DataSet();
                // Fill loads every existing row, not just the schema, so the cost of this insert
                // grows with the size of the table.
                oleDbDataAdapter.Fill(ds, "UserTable");
                DataTable dt = ds.Tables["UserTable"];
                DataRow dr = dt.NewRow();

                dr["ID"] = this.ID;
                dr["UserKana"] = this.UserKana;
                dr["UserName"] = this.UserName;
                dr["Company"]  = this.Company;
                dr["PostNo"]= this.PostNo;
                dr["Adres1"]= this.Adres1;
                dr["Adres2"]= this.Adres2;
                dr["Tel"]= this.Tel;
                dr["Fax"]= this.Fax;
                dr["Email"]= this.Email;
                dr["StDate"]= this.StDate;
                dr["EdDate"]= this.EdDate;
                dr["FcDate"]= this.FcDate;
                dr["TSum"]  = this.TSum;
                dr["PsWord"]  = this.PassWord;

                dt.Rows.Add(dr);
                // The builder derives the INSERT from the SELECT's columns. Update then sends only
                // rows in the Added state, so the filled rows are left alone and just the new row
                // is written.
                OleDbCommandBuilder cmb = new OleDbCommandBuilder(oleDbDataAdapter);
                oleDbDataAdapter.InsertCommand = cmb.GetInsertCommand();
                oleDbDataAdapter.Update(ds, "UserTable");
            }
            catch (Exception exception)
            {
                MessageBox.Show(exception.Message, "Failed to connect to DB UserTable");
                iRetCode = 1;
            }
            finally
            {
                oleDbConnection.Close();
                MessageBox.Show("OK ");
            }
            return iRetCode;
        }

        //*************************************************
        // ユーザーデータベースから該当 ID のデータを取得する
        public ClsUserTable GetDB2(string strID)
        {
            string strDBName = GetAppPathDbUserTable();
            OleDbConnection oleDbConnection = new OleDbConnection();

            oleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strDBName;

            try {
                ClsUserTable c = new ClsUserTable();

                oleDbConnection.Open();

                OleDbDataAdapter oleDbDataAdapter =
                    new OleDbDataAdapter(" SELECT * FROM UserTable", oleDbConnection);

                DataSet ds = new DataSet();

                oleDbDataAdapter.Fill(ds, "UserTable");
                DataTable dt = ds.Tables["UserTable"];

                int number = dt.Rows.Count;
                // IDs are compared as the integers that ClsValue.StrToInt returns, not as strings,
                // and the scan stops at the first row whose value matches.
                int num = ClsValue.StrToInt(strID);

                for (int i = 0; i < number; i++)
                {
                    DataRow dr = dt.Rows[i];
                    int id = ClsValue.StrToInt(dr["ID"].ToString());
                    if (id == num)
                    {
                        this.ID  = dr["ID"].ToString();
                        this.UserKana = dr["UserKana"].ToString();
                        this.UserName = dr["UserName"].ToString();
                        this.Company  = dr["Company"].ToString();
                        this.PostNo= dr["PostNo"].ToString();
                        this.Adres1= dr["Adres1"].ToString();
                        this.Adres2= dr["Adres2"].ToString();
                        this.Tel= dr["Tel"].ToString();
                        this.Fax= dr["Fax"].ToString();
                        this.Email= dr["Email"].ToString();
                        this.StDate= dr["StDate"].ToString();
                        this.EdDate= dr["EdDate"].ToString();
                        this.FcDate= dr["FcDate"].ToString();
                        this.PassWord = dr["PsWord"].ToString();
                        this.TSum  = dr["TSum"].ToString();
                        break;
                    }
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show(exception.Message, "Failed to connect to DB UserTable");
            }
                finally
                {
                    oleDbConnection.Close();
                }
            // Returns this object itself. When no row matches, the fields keep their earlier
            // values, so after Init an ID that is still empty marks a miss.
            return this;
        }
        //*************************************************
        // DBを探しパスを含めて返す
        //*************************************************
        private string GetAppPathDbUserTable()
        {
            string strPath = Application.StartupPath;

            // The separator is added only when StartupPath lacks one, so exactly one backslash
            // comes before the file name; a startup folder Bin becomes Bin\UserData.mdb.
            if (!strPath.EndsWith("\\")) {
                strPath = strPath + "\\";
            }
            strPath = strPath + DBUserTable;
            return strPath;
        }
    }
}
