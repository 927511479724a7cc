/*
 * Holds one user record as public string fields and moves it to and from the UserTable table of a
 * Jet .mdb file beside the executable. Init and Set reset or copy every field. SetDB and SetDB2
 * append the current field values as a new row: the first with a parameterized INSERT, the second
 * through a DataSet and OleDbCommandBuilder. GetDB2 loads every row and copies the first one whose
 * ID matches into this same instance. All three open their own connection and close it in finally,
 * and all report errors in a message box instead of throwing.
 */
using System;
using System.Data.OleDb;
using System.Data;
using System.Windows.Forms;

using TalvaTia.SYS;   

namespace TalvaTia.Licence.Keyence.KikiKanri
{
    public  class ClsUserTable
    {
        /// <summary>
        /// Static, so changing it redirects the file name used by all three database methods of
        /// every instance.
        /// </summary>
        public static String DBUserTable = "KeyenceUserData.mdb";

        /// <summary>
        /// The PassWord field maps to the PsWord column in both SetDB methods and in GetDB2.
        /// </summary>
        public String ID = "";
        public String UserKana = "";
        public String UserName = "";
        public String Company = "";
        public String PostNo = "";
        public String Adres1 = "";
        public String Adres2 = "";
        public String Tel = "";
        public String Fax = "";
        public String Email = "";
        public String StDate = "";
        public String EdDate = "";
        public String FcDate = "";
        public String TSum = "";
        public String PassWord = "";

        /// <summary>
        /// Field initializers already set every field to empty, so Init here gives the same state.
        /// </summary>
        public ClsUserTable()
        {
            Init();
        }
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
        /// Copies field by field. Strings are immutable, so the two objects sharing references
        /// cannot affect each other. A null obj throws NullReferenceException.
        /// </summary>
        public void Set( ClsUserTable obj )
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
        /// Inserts the current field values as one row. Returns 0 on success and 1 if opening the
        /// connection or executing the insert throws.
        /// </summary>
        public int SetDB()
        {
            String sDBFIleName = GetAppPathDbUserTable();


            // Jetデータベースのプロバイダが使われます
            OleDbConnection cnn = new OleDbConnection();
            int Ret = 0; 
            // The file path is joined into the connection string with no quoting.
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + sDBFIleName;
            try
            {
                ClsUserTable DBuser = new ClsUserTable();
                cnn.Open();

                String SCol = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                // The OLE DB provider binds parameters by position, not by name, so the
                // AddWithValue calls below must stay in the same order as the column list in SCol.
                String SQuery = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
                OleDbCommand cmd2 = new OleDbCommand("insert into UserTable " + SCol + "values" + SQuery, cnn);

                cmd2.Parameters.AddWithValue("@ID", ID );
                cmd2.Parameters.AddWithValue("@KANA", UserKana );
                cmd2.Parameters.AddWithValue("@NAME", UserName );
                cmd2.Parameters.AddWithValue("@COMPANY", Company );
                cmd2.Parameters.AddWithValue("@POST", PostNo );
                cmd2.Parameters.AddWithValue("@ADRSA", Adres1 );
                cmd2.Parameters.AddWithValue("@ADRSB", Adres2 );
                cmd2.Parameters.AddWithValue("@TEL", Tel );
                cmd2.Parameters.AddWithValue("@FAX", Fax );
                cmd2.Parameters.AddWithValue("@MAIL", Email );
                cmd2.Parameters.AddWithValue("@SDATE", StDate );
                cmd2.Parameters.AddWithValue("@EDATE", EdDate );
                cmd2.Parameters.AddWithValue("@FDATE", FcDate );
                cmd2.Parameters.AddWithValue("@TSUM", TSum );
                cmd2.Parameters.AddWithValue("@PASWRD", PassWord );
                // Only one row is inserted. If a table key rejects it, for example a duplicate ID,
                // the insert throws and the catch block sets Ret to 1.
                cmd2.ExecuteNonQuery();

            }
            catch (Exception e)
            {
                // The exception is shown to the user and is not rethrown, so callers learn about
                // the failure only from the return value.
                System.Windows.Forms.MessageBox.Show(e.Message, "Failed to connect to DB UserTable" );
                Ret = 1; 
            }
            finally
            {
                cnn.Close();
                System.Windows.Forms.MessageBox.Show("OK ");
            }
            return Ret; 
        }

        //
        //   OleDbDataAdapterを使用して、既存テーブルにデータを追加するサンプル
        //

        public int SetDB2(  )
        {
            // Appends the current fields through a DataAdapter instead of a handwritten INSERT.
            // The return value means the same as in SetDB: 0 on success, 1 on any exception.
            String sDBFIleName = GetAppPathDbUserTable();


            // Jetデータベースのプロバイダが使われます
            OleDbConnection cnn = new OleDbConnection();
            int Ret = 0; 
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + sDBFIleName;
            try
            {
                ClsUserTable DBuser = new ClsUserTable();
                cnn.Open();
                //
                // アダプタでデータを取得する。
                //        
                OleDbDataAdapter dataAdapter = new OleDbDataAdapter(
"SELECT * FROM UserTable", cnn);

                //
                // データテーブルを用意してデータをロードする。
                //
                DataSet ds = new DataSet();
                // Fill loads every existing row, so the cost grows with the table. This is needed
                // because NewRow takes its schema from the filled DataTable.
                dataAdapter.Fill(ds, "UserTable");
                DataTable nTb = ds.Tables["UserTable"];

                DataRow dRow = nTb.NewRow();
                // The column names must match the table's real column names exactly, or the
                // DataRow indexer throws and the method returns 1.
                dRow["ID"] = ID;
                dRow["UserKana"] = UserKana;
                dRow["UserName"] = UserName;
                dRow["Company"] = Company;
                dRow["PostNo"] = PostNo;
                dRow["Adres1"] = Adres1;
                dRow["Adres2"] = Adres2;
                dRow["Tel"] = Tel;
                dRow["Fax"] = Fax;
                dRow["Email"] = Email;
                dRow["StDate"] = StDate;
                dRow["EdDate"] = EdDate;
                dRow["FcDate"] = FcDate;
                dRow["TSum"] = TSum;
                dRow["PsWord"] = PassWord;

                // The new row is marked Added, so Update below sends only this row as an INSERT.
                // The rows that were loaded are unchanged and are not written back.
                nTb.Rows.Add(dRow);
                //
                // 更新にあたり、変更内容を直接SQLステートメントにするために、
                // OleDbCommandBuilderを作成する。
                //
                OleDbCommandBuilder cb = new OleDbCommandBuilder(dataAdapter);

                //
                // 追加なども含めたUpdateのSQLを作成する。
                // 
                dataAdapter.InsertCommand = cb.GetInsertCommand();
                // The command builder needs the SELECT of the adapter to build the INSERT, so the
                // adapter must keep its select command until this point.
                dataAdapter.Update(ds, "UserTable");
            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "Failed to connect to DB UserTable" );
                Ret = 1; 
            }
            finally
            {
                cnn.Close();
                System.Windows.Forms.MessageBox.Show("OK ");
            }
            return Ret; 
        }


        /// <summary>
        /// Scans all rows of UserTable and compares IDs as integers after converting them with
        /// ClsValue.StrToInt. The first match is copied into this instance's fields, and the loop
        /// stops. If no row matches, or an exception is caught, the fields keep their earlier
        /// values, so a caller should call Init first to tell "not found" apart. Always returns
        /// this.
        /// </summary>
        public ClsUserTable GetDB2(  String strID )
        {
            String sDBFIleName = GetAppPathDbUserTable();


            // Jetデータベースのプロバイダが使われます
            OleDbConnection cnn = new OleDbConnection();
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + sDBFIleName;
            try
            {
                ClsUserTable DBuser = new ClsUserTable();
                cnn.Open();
                //
                // アダプタでデータを取得する。
                //        
                OleDbDataAdapter dataAdapter = new OleDbDataAdapter(
"SELECT * FROM UserTable", cnn);

                //
                // データテーブルを用意してデータをロードする。
                //
                DataSet ds = new DataSet();
                dataAdapter.Fill(ds, "UserTable");
                DataTable nTb = ds.Tables["UserTable"];

                int max = nTb.Rows.Count;
                // The comparison is done on converted integers, not on strings, so for example
                // "007" and "7" are treated as the same ID, if StrToInt maps both to 7.
                int iID = ClsValue.StrToInt(strID);
                for (int ii = 0; ii < max; ii++)
                {
                    DataRow dRow = nTb.Rows[ii];
                    int iDbID = ClsValue.StrToInt(dRow["ID"].ToString());   
                    if( iDbID == iID  )
                    {
                        ID = dRow["ID"].ToString();
                        UserKana = dRow["UserKana"].ToString();
                        UserName = dRow["UserName"].ToString();
                        Company = dRow["Company"].ToString();
                        PostNo = dRow["PostNo"].ToString();
                        Adres1 = dRow["Adres1"].ToString();
                        Adres2 = dRow["Adres2"].ToString();
                        Tel = dRow["Tel"].ToString();
                        Fax = dRow["Fax"].ToString();
                        Email = dRow["Email"].ToString();
                        StDate = dRow["StDate"].ToString();
                        EdDate = dRow["EdDate"].ToString();
                        FcDate = dRow["FcDate"].ToString();
                        TSum = dRow["TSum"].ToString();
                        PassWord = dRow["PsWord"].ToString();
                        break; 
                    }
                }    

            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "Failed to connect to DB UserTable" );
            }
            finally
            {
                // Closing in finally releases the .mdb file even when Open or Fill throws.
                cnn.Close();
            }
            return this;
        }


        
        /// <summary>
        /// Builds the database path from the executable's folder and adds a backslash only when one
        /// is missing. For example, "D:\Tools" becomes "D:\Tools\KeyenceUserData.mdb".
        /// </summary>
        private String GetAppPathDbUserTable()
        {
            String Pth = Application.StartupPath;
            if (!Pth.EndsWith(@"\"))
            {
                Pth = Pth + @"\";
            }
            Pth = Pth + DBUserTable;
            return Pth;
        }
    }
}
