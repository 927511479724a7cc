/*
 * Holds one user licence record as public string fields and moves it to and from the UserTable
 * table of an Access file beside the executable, through the Jet OLE DB provider. SetDB inserts
 * the record with a parameterised INSERT. SetDB2 loads the table into a DataSet, adds a row and
 * lets a command builder write the insert. GetDB2 fills the fields from the first row whose ID
 * matches numerically. Each method opens and closes its own connection and shows any exception in
 * a message box without rethrowing, so callers must set the fields, directly or through Set,
 * before inserting.
 */
namespace TalvaTia.Licence.LandaRix
{
    //===============================================================
    //  User TableClass  CLASS
    //===============================================================
    public class ClsUserTable
    {
        /// <summary>
        /// The field is static, so every instance shares it, and GetAppPathDbUserTable appends it
        /// to the startup folder, so changing it redirects all three database methods.
        /// </summary>
        public static string DBUserTable = "UserData.mdb";
        public string ID     = "";             // Serial Key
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
        /// This field is stored in the column PsWord, not PassWord, in every database method.
        /// </summary>
        public string PassWord = "";

        public ClsUserTable()
        {
            // Init also lets an instance be reset before reuse, which matters because GetDB2
            // leaves fields untouched when no row matches.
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
        public void Set(ClsUserTable obj)
        {
            // Copies field by field. Strings are immutable, so the two instances share no mutable
            // state afterwards, and a null obj throws here.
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
        //==============================================================
        //  ysT_O[Ty[uXitȂj
        //==============================================================
        public int SetDB()
        {
            string strSql;
            string strPath;
            int    intRtn;

            strPath = GetAppPathDbUserTable();
            System.Data.OleDb.OleDbConnection cnn = new System.Data.OleDb.OleDbConnection();
            intRtn  = 0;
            // The Jet 4.0 OLE DB provider is available only to 32-bit processes.
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strPath;
            try
            {
                cnn.Open();
                // ݒt[ińi[
                string varPara1 = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                // OLE DB binds parameters by position, not by name, so the AddWithValue calls
                // below must follow the same order as these placeholders and the column list.
                string varPara2 = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
                strSql = "insert into UserTable " + varPara1 + "values" + varPara2;
                System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand(strSql, cnn);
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
            catch (System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                // Returns 1 after any exception and 0 otherwise. Close in the finally block does
                // nothing on a connection that never opened, so it runs even when Open threw.
                intRtn = 1;
            }
            finally
            {
                cnn.Close();
                System.Windows.Forms.MessageBox.Show("OK ");
            }
            return intRtn;
        }
        //==============================================================
        //  ysT_O[Touroku2.mdbf[^x[XɓoႷB(ID)
        //==============================================================
        public int SetDB2()
        {
            System.Data.OleDb.OleDbConnection cnn = new System.Data.OleDb.OleDbConnection();
            string strPath;
            int intRtn = 0;

            strPath = GetAppPathDbUserTable();
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strPath;
            try
            {
                cnn.Open();
                // Every row is loaded only so that one can be appended, but the command builder
                // needs this SELECT to derive the INSERT.
                System.Data.OleDb.OleDbDataAdapter da = new System.Data.OleDb.OleDbDataAdapter(" SELECT * FROM UserTable", cnn);
                System.Data.DataSet ds = new System.Data.DataSet();
                da.Fill(ds, "UserTable");

                System.Data.DataTable Dt = ds.Tables["UserTable"];
                System.Data.DataRow NewRow = Dt.NewRow();
                NewRow["ID"] = ID;
                NewRow["UserKana"] = UserKana;
                NewRow["UserName"] = UserName;
                NewRow["Company"] = Company;
                NewRow["PostNo"] = PostNo;
                NewRow["Adres1"] = Adres1;
                NewRow["Adres2"] = Adres2;
                NewRow["Tel"] = Tel;
                NewRow["Fax"] = Fax;
                NewRow["Email"] = Email;
                NewRow["StDate"] = StDate;
                NewRow["EdDate"] = EdDate;
                NewRow["FcDate"] = FcDate;
                NewRow["TSum"] = TSum;
                NewRow["PsWord"] = PassWord;
                // The new row is in the Added state while the loaded rows stay Unchanged, so
                // Update sends only this row as one INSERT.
                Dt.Rows.Add(NewRow);
                System.Data.OleDb.OleDbCommandBuilder bldr = new System.Data.OleDb.OleDbCommandBuilder(da);
                da.InsertCommand = bldr.GetInsertCommand();
                da.Update(ds, "UserTable");
            }
            catch (System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                // Same result code as SetDB: 1 after an exception, 0 after a successful Update.
                intRtn = 1;
            }
            finally
            {
                cnn.Close();
                System.Windows.Forms.MessageBox.Show("OK ");
            }
            return intRtn;
        }
        //==============================================================
        //  ysT_O[Touroku2.mdbf[^x[XéŸAID
        //==============================================================
        public ClsUserTable GetDB2(string strID)
        {
            System.Data.OleDb.OleDbConnection cnn = new System.Data.OleDb.OleDbConnection();
            string strPath;

            strPath = GetAppPathDbUserTable();
            cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strPath;
            try
            {
                cnn.Open();
                System.Data.OleDb.OleDbDataAdapter da = new System.Data.OleDb.OleDbDataAdapter(" SELECT * FROM UserTable", cnn);
                System.Data.DataSet ds = new System.Data.DataSet();
                da.Fill(ds, "UserTable");

                System.Data.DataTable Dt = ds.Tables["UserTable"];
                int intCnt = Dt.Rows.Count;
                // IDs are compared after StrToInt conversion rather than as text, so two IDs match
                // whenever they convert to the same integer. The loop stops at the first match.
                int intN = TalvaTia.SYS.ClsValue.StrToInt(strID);
                for (int intI = 0; intI < intCnt; intI++)
                {
                    System.Data.DataRow Row = Dt.Rows[intI];
                    int intM = TalvaTia.SYS.ClsValue.StrToInt(Row["ID"].ToString());
                    if (intM == intN)
                    {
                        // A DBNull column value gives an empty string through ToString, so null
                        // columns become empty fields.
                        ID = Row["ID"].ToString();
                        UserKana = Row["UserKana"].ToString();
                        UserName = Row["UserName"].ToString();
                        Company = Row["Company"].ToString();
                        PostNo = Row["PostNo"].ToString();
                        Adres1 = Row["Adres1"].ToString();
                        Adres2 = Row["Adres2"].ToString();
                        Tel = Row["Tel"].ToString();
                        Fax = Row["Fax"].ToString();
                        Email = Row["Email"].ToString();
                        StDate = Row["StDate"].ToString();
                        EdDate = Row["EdDate"].ToString();
                        FcDate = Row["FcDate"].ToString();
                        TSum = Row["TSum"].ToString();
                        PassWord = Row["PsWord"].ToString();
                        break;
                    }
                }
            }
            catch (System.Exception ex)
            {
                // No result code is returned. Failure and a missing ID both leave the fields as
                // they were, which callers can detect only by inspecting them.
                System.Windows.Forms.MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
            }
            finally
            {
                cnn.Close();
            }
            // Returns the same instance, not a new record.
            return this;
        }
        //==============================================================
        // @\[XpXitHDhCuj̎擾
        //==============================================================
        private string GetAppPathDbUserTable()
        {
            string strPath;
            // StartupPath is the executable's folder. A separator is added only when missing, so
            // "C:\App" becomes "C:\App\UserData.mdb".
            strPath = System.Windows.Forms.Application.StartupPath;
            // CVt@C̎w蒼
            if (strPath.EndsWith("\\") == false)
            {
                strPath += "\\";
            }
            strPath += DBUserTable;
            return strPath;
        }
    }
}
