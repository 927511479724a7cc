/*
 * Holds one user-registration record as public string fields and moves it to and from the
 * UserTable table of UserData.mdb beside the executable, through the Jet OLE DB provider. Init
 * blanks every field and Set copies another record. SetDB and SetDB2 each insert the current
 * fields as a new row, the first by a parameterized INSERT and the second by filling a DataSet and
 * letting a command builder generate the insert. GetDB2 scans all rows for a numeric ID match and
 * loads it into this object. The database methods build the file path through
 * GetAppPathDbUserTable and report exceptions in a message box instead of throwing.
 */
using System;
using System.Data;
using TalvaTia.SYS;
using System.Data.OleDb;
using System.Windows.Forms;

namespace TalvaTia.Licence
{
    ///--------------------------------------------------------------
	/// <summary type="クラス">
	/// 使用者登録DBのクラス
	/// </sammary>
    /// 

	public class ClsUserTable
	{
	/// <summary>
	///--- メモリライン初期化
	/// </summary>
		public	ClsUserTable()
        {           
            // Starting every field as an empty string rather than null lets callers such as
            // TourokuReturn concatenate fields directly.
            Init();
			
        }
        //--------------------
        public static string DBUserTable = "UserData.mdb";


        /// <summary>
        /// Each field mirrors a UserTable column and all are strings, dates and TSum included, so
        /// values are stored exactly as given; PassWord maps to the column PsWord.
        /// </summary>
        public string ID = "";
        public String UserKana = "";
        public String UserName = "";
        public String Company = "";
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
        public string PassWord = "";
        //--------------------
        public void Init()
        {
            // Resets all fifteen fields; useful before GetDB2, which leaves fields untouched when
            // no row matches.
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
        //-------------------- 
        public  void Set(ClsUserTable obj)
        {
            // Field-by-field copy of all fifteen fields; a null obj throws NullReferenceException
            // on this first line.
            ID = obj.ID;
            UserKana = obj.UserKana;
            UserName =obj.UserName;
            Company = obj.Company;
            PostNo = obj.PostNo;
            Adres1 = obj.Adres1;
            Adres2 = obj.Adres2;
            Tel = obj.Tel;
            Fax =obj.Fax;
            Email = obj.Email;
            StDate =obj.StDate;
            EdDate =obj.EdDate;
            FcDate = obj.FcDate;
            TSum = obj.TSum;
            PassWord = obj.PassWord;
    }
        //--------------
        // UserData.mdbに書き込み
        public int SetDB()
        {
            // Returns 0 on success and 1 when opening the file or executing the insert throws.
            string  pathDB = this.GetAppPathDbUserTable();

            OleDbConnection cn = new OleDbConnection();
            int swErr = 0;

            // The Jet 4.0 OLE DB provider is available only to 32-bit processes.
            cn.ConnectionString
            = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + pathDB;
            try
            {
                ClsUserTable obj1 = new ClsUserTable();
                cn.Open();

                // OleDb binds parameters by position, not by name, so the column list, the
                // placeholder list and the AddWithValue calls below must stay in the same order;
                // the @ names serve only as labels.
                string sp1 = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                string sp2 = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
                OleDbCommand cm = new OleDbCommand("insert into UserTable " + sp1 + "values" + sp2, cn);

                cm.Parameters.AddWithValue("@ID",     ID);
                cm.Parameters.AddWithValue("@KANA",   UserKana);
                cm.Parameters.AddWithValue("@NAME",   UserName);
                cm.Parameters.AddWithValue("@COMPANY",Company);
                cm.Parameters.AddWithValue("@POST",   PostNo);
                cm.Parameters.AddWithValue("@ADRSA",  Adres1);
                cm.Parameters.AddWithValue("@ADRSB",  Adres2);
                cm.Parameters.AddWithValue("@TEL",    Tel);
                cm.Parameters.AddWithValue("@FAX",    Fax);
                cm.Parameters.AddWithValue("@MAIL",   Email);
                cm.Parameters.AddWithValue("@SDATE",  StDate);
                cm.Parameters.AddWithValue("@EDATE",  EdDate);
                cm.Parameters.AddWithValue("@FDATE",  FcDate);
                cm.Parameters.AddWithValue("@TSUM",   TSum);
                cm.Parameters.AddWithValue("@PASWRD", PassWord);

                cm.ExecuteNonQuery();

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                swErr = 1;
            }
            finally
            {
                // Runs after either path, so the "OK " box appears even after the error box; Close
                // does nothing on a connection that never opened.
                cn.Close();
                MessageBox.Show("OK ");
            }
            return swErr;
        }
        //--------------
        // UserData.mdbに書き込み
        public int SetDB2()
        {
            // Same contract as SetDB, returning 0 or 1, but inserts through a DataSet.
            string pathDB = this.GetAppPathDbUserTable();

            OleDbConnection cn = new OleDbConnection();
            int swErr = 0;

            cn.ConnectionString
            = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + pathDB;
            try
            {
                ClsUserTable obj1 = new ClsUserTable();
                cn.Open();

                // The whole table is loaded only to obtain its schema and an adapter, so the cost
                // grows with the number of stored users.
                string strSql = " SELECT * FROM UserTable";
                OleDbDataAdapter da = new OleDbDataAdapter(strSql, cn);

                DataSet ds = new DataSet();
                da.Fill(ds, "UserTable");
                DataTable dt = ds.Tables["UserTable"];
                
                // The new row takes the loaded schema, so each column name below must match the
                // table exactly or an ArgumentException is thrown before anything is written.
                DataRow row = dt.NewRow();

                row["ID"] = ID;
                row["UserKana"] = UserKana;
                row["UserName"] = UserName;
                row["Company"] = Company;
                row["PostNo"] = PostNo;
                row["Adres1"] = Adres1;
                row["Adres2"] = Adres2;
                row["Tel"] = Tel;
                row["Fax"] = Fax;
                row["Email"] = Email;
                row["StDate"] = StDate;
                row["EdDate"] = EdDate;
                row["FcDate"] = FcDate;
                row["TSum"] = TSum;
                row["PsWord"] = PassWord;

                // The row enters the table in the Added state; Update sends only changed rows, so
                // this one row is the only insert.
                dt.Rows.Add(row);  // 新行追加

                // The builder derives the INSERT from the adapter's single-table SELECT and must
                // exist before Update is called.
                OleDbCommandBuilder builder = new OleDbCommandBuilder(da); // 追加
                 da.InsertCommand = builder.GetInsertCommand();             // 追加


                da.Update(ds, "UserTable");                                // 更新
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                swErr = 1;
            }
            finally
            {
                cn.Close();
                MessageBox.Show("OK ");
            }
            return swErr;
        }
        //--------------
        // IDが一致する使用者を読み込む
        public ClsUserTable GetDB2(string strID 　)
        {
            // Always returns this, whether a row matched, none matched or an error occurred; on no
            // match the fields keep their previous values.
            string pathDB = this.GetAppPathDbUserTable();
            OleDbConnection cn = new OleDbConnection();

            cn.ConnectionString
            = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + pathDB;
            try
            {
                ClsUserTable obj1 = new ClsUserTable();
                cn.Open();

                string strSql = " SELECT * FROM UserTable";
                OleDbDataAdapter da = new OleDbDataAdapter(strSql, cn);

                DataSet ds = new DataSet();
                da.Fill(ds, "UserTable");
                DataTable dt = ds.Tables["UserTable"];
                int max = dt.Rows.Count;
                // This local ID shadows the field, which is therefore written as this.ID; both
                // sides of the comparison go through ClsValue.StrToInt, so rows match on the
                // converted numbers rather than the raw text.
                int ID = ClsValue.StrToInt(strID);
                // IDが一致する行を求める
                for (int i = 0; i < max; ++i)
                {
                    DataRow row = dt.Rows[i];
                    string strid = row["ID"].ToString();
                    int tid = ClsValue.StrToInt(strid);
                    // The first matching row wins and the loop stops.
                    if (tid == ID)
                    {
                        // A DBNull column yields an empty string through ToString; an exception
                        // partway through the copy leaves the earlier fields already updated.
                        this.ID = row["ID"].ToString();
                        this.UserKana = row["UserKana"].ToString();
                        this.UserName = row["UserName"].ToString();
                        this.Company = row["Company"].ToString();
                        this.PostNo = row["PostNo"].ToString();
                        this.Adres1 = row["Adres1"].ToString();
                        this.Adres2 = row["Adres2"].ToString();
                        this.Tel = row["Tel"].ToString();
                        this.Fax = row["Fax"].ToString();
                        this.Email = row["Email"].ToString();
                        this.StDate = row["StDate"].ToString();
                        this.EdDate = row["EdDate"].ToString();
                        this.FcDate = row["FcDate"].ToString();
                        this.TSum = row["TSum"].ToString();
                        this.PassWord = row["PsWord"].ToString();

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
        //--------------------
        // mdbのpathを求める
        private string GetAppPathDbUserTable()
        {
            // StartupPath is the executable's folder; the check avoids a doubled separator, e.g.
            // "C:\App" becomes "C:\App\UserData.mdb".
            string path = Application.StartupPath;
            if (!path.EndsWith("\\")) path = path + "\\";
            path = path + DBUserTable;
            return path;
        }

    }
}
