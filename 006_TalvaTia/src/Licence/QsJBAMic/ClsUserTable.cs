/*
 * Keeps one user record as fifteen public string fields and moves it to and from the UserTable
 * table of the Jet database UserData.mdb beside the executable. SetDB and SetDB2 each insert the
 * current values as a new row: SetDB through a parameterized INSERT, SetDB2 through a data adapter
 * with a generated insert command. GetDB2 reads the whole table and copies the first row whose ID
 * matches into the same fields. Every database method opens its own connection, shows any
 * exception in a message box and closes the connection in a finally block.
 */
using System;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Data;
using TalvaTia.SYS;

namespace TalvaTia.Licence.QsJBAMic
{
	public class ClsUserTable
	{
        /// <summary>
        /// All fields are strings, dates and TSum included, and this class writes and reads them
        /// without conversion; an empty string is the cleared state.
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
        public string PassWord = "";

        public ClsUserTable()
        {
            Init();
        }
        /// <summary>
        /// Sets every field to an empty string. GetDB2 leaves the fields untouched when no row
        /// matches, so calling this first keeps an earlier record's values from surviving a failed
        /// lookup.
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
        /// Copies each field from obj, which must not be null or the first line throws.
        /// </summary>
        public void Set(ClsUserTable obj)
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
        /// This is static, so changing it moves the database path for every instance;
        /// GetAppPathDbUserTable joins it to the startup folder.
        /// </summary>
        public static string DBUserTable = "UserData.mdb";

        /// <summary>
        /// Returns 0 on success, or 1 after showing the exception text when opening or executing
        /// throws.
        /// </summary>
        public int SetDB()
        {
            string strFile = GetAppPathDbUserTable();
            OleDbConnection cnn = new OleDbConnection();
            int iRc = 0;

            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strFile;
            try
            {
                ClsUserTable cls = new ClsUserTable();

                cnn.Open();
                // Both lists must keep the same order, since each placeholder fills the column at
                // its position; the password goes to the PsWord column.
                string strFld = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                string strVal = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";

                OleDbCommand cmd = new OleDbCommand("insert into UserTable " + strFld + "values" +  strVal, cnn);

                // The OLE DB provider binds parameters by position, not by name, so these calls
                // must follow the placeholder order in strVal or values land in the wrong columns.
                cmd.Parameters.AddWithValue("@ID", ID);
                cmd.Parameters.AddWithValue("@KANA", UserKana);
                cmd.Parameters.AddWithValue("@NAME", UserName);
                cmd.Parameters.AddWithValue("@COMPANY", Company);
                cmd.Parameters.AddWithValue("@POST", PostNo);
                cmd.Parameters.AddWithValue("@ADRSA", Adres1);
                cmd.Parameters.AddWithValue("@ADRSB", Adres2);
                cmd.Parameters.AddWithValue("@TEL", Tel);
                cmd.Parameters.AddWithValue("@FAX", Fax);
                cmd.Parameters.AddWithValue("@MAIL", Email);
                cmd.Parameters.AddWithValue("@SDATE", StDate);
                cmd.Parameters.AddWithValue("@EDATE", EdDate);
                cmd.Parameters.AddWithValue("@FDATE", FcDate);
                cmd.Parameters.AddWithValue("@TSUM", TSum);
                cmd.Parameters.AddWithValue("@PASWRD", PassWord);

               cmd.ExecuteNonQuery();

            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
                iRc = 1;
            }
            finally
            {
                cnn.Close();
                MessageBox.Show("OK " );
            }
            return iRc;
        }
        /// <summary>
        /// Adds the same row as SetDB by a different route and returns the same codes.
        /// </summary>
        public int SetDB2()
        {
            string strFile = GetAppPathDbUserTable();
            OleDbConnection cnn = new OleDbConnection();
            int iRc = 0;

            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strFile;
            try
            {
                ClsUserTable cls = new ClsUserTable();

                cnn.Open();

				//変更操作用に変換
				OleDbDataAdapter odda = new OleDbDataAdapter(" SELECT * FROM UserTable",cnn);

				//入力されたデータセットのテーブル名
				DataSet ds = new DataSet();
				// Fill loads every existing row and gives the table its column schema, which
				// NewRow needs; an unknown column name below would throw.
				odda.Fill(ds,"UserTable") ;
				DataTable dt = ds.Tables["UserTable"] ;
			
				DataRow row = dt.NewRow() ;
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

				dt.Rows.Add(row) ;

				//変更をデータベースに反映
				OleDbCommandBuilder odcb = new OleDbCommandBuilder(odda);
			
				// The builder derives the INSERT from the single-table SELECT. Update sends only
				// rows in the Added state, so the rows loaded by Fill are not written back.
				odda.InsertCommand = odcb.GetInsertCommand() ;
				odda.Update(ds,"UserTable") ;

            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
                iRc = 1;
            }
            finally
            {
                cnn.Close();
                MessageBox.Show("OK " );
            }
            return iRc;
        }

        /// <summary>
        /// Scans all rows in memory and matches the integer form of each ID from ClsValue.StrToInt
        /// against that of strID. The first match is copied into this instance, which is returned.
        /// On no match or an exception the fields keep their earlier values.
        /// </summary>
        public ClsUserTable GetDB2(string strID)
        {
            string strFile = GetAppPathDbUserTable();
            OleDbConnection cnn = new OleDbConnection();

            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strFile;
            try
            {
                ClsUserTable cls = new ClsUserTable();
                cnn.Open();

               //変更操作用に変換
               OleDbDataAdapter odda = new OleDbDataAdapter(" SELECT * FROM UserTable", cnn);
               
				//入力されたデータセットのテーブル名
				DataSet ds = new DataSet();

               odda.Fill(ds, "UserTable");
                DataTable dt = ds.Tables["UserTable"];
                int iMax = dt.Rows.Count;
                int iID = ClsValue.StrToInt(strID);
                for (int m = 0; m < iMax; m++)
                {
                    DataRow row = dt.Rows[m];
                    int iID2 = ClsValue.StrToInt(row["ID"].ToString());
                    if (iID2 == iID)
                    {
                        ID = row["ID"].ToString();
                        UserKana = row["UserKana"].ToString();
                        UserName = row["UserName"].ToString();
                        Company = row["Company"].ToString();
                        PostNo = row["PostNo"].ToString();
                        Adres1 = row["Adres1"].ToString();
                        Adres2 = row["Adres2"].ToString();
                        Tel = row["Tel"].ToString();
                        Fax = row["Fax"].ToString();
                        Email = row["Email"].ToString();
                        StDate = row["StDate"].ToString();
                        EdDate = row["EdDate"].ToString();
                        FcDate = row["FcDate"].ToString();
                        TSum = row["TSum"].ToString();
                        PassWord = row["PsWord"].ToString();
                        // Stops at the first match, so later rows with an equal ID are ignored.
                        break;
                    }
                }
                

            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
            }
            finally
            {
                cnn.Close();
            }
            return this;
        }
		/// <summary>
		/// Adds a backslash only when one is missing, so X:\App and X:\App\ both give
		/// X:\App\UserData.mdb.
		/// </summary>
		private string GetAppPathDbUserTable()
		{
            string strPath = Application.StartupPath;

            if (strPath.EndsWith("\\"))
            {
            }
            else
            {
                strPath += "\\";
            }
            strPath += DBUserTable;
            return strPath;
		}

	}
}
