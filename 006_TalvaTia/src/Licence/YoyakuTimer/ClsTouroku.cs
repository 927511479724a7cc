/*
 * Builds and stores registration text and user records. ClsTouroku writes a fixed-layout request
 * form or a reply letter as lines of text, then opens the file in Notepad. The reply reads its
 * contact and name lines from a ClsUserTable. ClsUserTable keeps one user record as fifteen string
 * fields and moves it to or from the UserTable table of an Access database in the program's
 * folder, using OleDb. GetDB2 loads a matching row into the fields of the same instance, and SetDB
 * or SetDB2 append the current fields as a new row.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.YoyakuTimer
{
    /// <summary>
    /// Holds no state; each method builds its own list of lines, writes it through
    /// ClsSystem.PutStringData and then starts Notepad with the same bare file name.
    /// </summary>
    public class ClsTouroku
    {

        public ClsTouroku()
        {
        }

        /// <summary>
        /// The only variable content is strID, placed after the ID label; every other line is fixed
        /// text, and a null strID simply concatenates as empty.
        /// </summary>
        public void TourokuList(string strID)
        {
            System.Collections.ArrayList objTouroku = new System.Collections.ArrayList();
            objTouroku.Add(" お手数ですが、以下の内容をご記入の上、");
            objTouroku.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            objTouroku.Add(" 後ほど、登録コードをお送りいたします。");
            objTouroku.Add(" ");
            objTouroku.Add(" ");
            objTouroku.Add(" 送付先 : ");
            objTouroku.Add(" TEL　000-00-0000　FAX　000-00-0000");
            objTouroku.Add(" E-mail: ");
            objTouroku.Add(" サンプル事務所 〒000-0000 サンプル市見本町1-1 見本ビル101");
            objTouroku.Add(" ");
            objTouroku.Add(" ");
            objTouroku.Add(" NcDataCom　使用登録コードの請求");
            objTouroku.Add(" ");
            objTouroku.Add(" ID No : " + strID );
            objTouroku.Add(" 使用者");
            objTouroku.Add(" 御名前 : " );
            objTouroku.Add(" 御住所 : ");
            objTouroku.Add(" 御連絡先 ");
            objTouroku.Add(" TEL : ");
            objTouroku.Add(" FAX : ");
            objTouroku.Add(" E-Mail : ");
            // The file must be written before Notepad is started, because Notepad opens it by name
            // straight away.
            TalvaTia.SYS.ClsSystem.PutStringData("Touroku.TXT", objTouroku);
            System.Diagnostics.Process.Start("Notepad.EXE", "Touroku.TXT");
        }

        /// <summary>
        /// strDat must hold at least seven entries: index 1 is the ID, index 6 the expiry shown to
        /// the user, and indexes 2 to 5 are joined into the setting code. Indexes 0 and 2 to 5 are
        /// cast to string, so a non-string element there throws InvalidCastException.
        /// </summary>
        public void TourokuReturn(System.Collections.ArrayList strDat,ClsUserTable DBUser)
        {
            System.Collections.ArrayList objReturn = new System.Collections.ArrayList();
            // The user's TEL, FAX and E-Mail lines come first, ahead of company and name, and an
            // empty field still prints its label.
            objReturn.Add(" TEL : " + DBUser.Tel);
            objReturn.Add(" FAX : " + DBUser.Fax);
            objReturn.Add(" E-Mail : " + DBUser.Email);
            string strKey = (string)strDat[0];
            objReturn.Add(DBUser.Company);
            objReturn.Add(DBUser.UserName + " 様へ ");
            objReturn.Add(" ");
            objReturn.Add(" NcDataCom　をご利用いただき誠にありがとうございます。");
            objReturn.Add(" 登録を完了いたしました。");
            objReturn.Add(" 登録コードは以下のとおりです。");
            objReturn.Add(" ");
            objReturn.Add(" ID No : " + strDat[1]);
            objReturn.Add(" 使用期限 : " + strDat[6]);
            objReturn.Add(" ");
            // Example: entries "AB12", "CD34", "EF56", "GH78" give "AB12-CD34-EF56-GH78".
            strKey = (string)strDat[2] + "-";
            strKey = strKey + (string)strDat[3] + "-";
            strKey = strKey + (string)strDat[4] + "-";
            strKey = strKey + (string)strDat[5];
            objReturn.Add(" 設定コード: " + strKey);
            objReturn.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            objReturn.Add(" ");
            objReturn.Add(" ");
            // DateTime.Today carries a midnight time, so the issue line always shows 0:00:00 in
            // the current culture's date and time format.
            string strDt = System.DateTime.Today.ToString();
            objReturn.Add(" コード発行日時　" + strDt);
            objReturn.Add(" FAX : 000-00-0000 ");
            objReturn.Add(" TEL : 000-00-0000 ");
            objReturn.Add(" WellaNor ");
            TalvaTia.SYS.ClsSystem.PutStringData("Return.TXT", objReturn);
            System.Diagnostics.Process.Start("Notepad.EXE", "Return.TXT");
        }
    }

    /// <summary>
    /// One instance is both the data record and the object that reads or writes it. Fields start as
    /// empty strings, never null, unless a caller assigns null.
    /// </summary>
    public class ClsUserTable
    {
        // <summary>ユーザデータベースファイル名 </summary>
        public static string DBUserTable = "UserData.mdb";

        /// <summary> ユーザID </summary>
        public string ID = "";

        /// <summary> ユーザー氏名のフリガナ </summary>
        public string UserKana = "";

        /// <summary> ユーザー氏名 </summary>
        public string UserName = "";

        /// <summary> 会社名 </summary>
        public string Company = "";

        /// <summary> 郵便番号 </summary>
        public string PostNo = "";

        /// <summary> 住所上段 </summary>
        public string Adres1 = "";
        
        /// <summary> 住所下段 </summary>
        public string Adres2 = "";
        
        /// <summary> 電話番号 </summary>
        public string Tel = "";
        
        /// <summary> ファックス番号 </summary>
        public string Fax = "";
        
        /// <summary> E-Mailアドレス </summary>
        public string Email = "";
        
        /// <summary> 利用開始日 </summary>
        public string StDate = "";
        
        /// <summary> 利用終了日 </summary>
        public string EdDate = "";


        /// <summary> パッケージ初期化日 </summary>
        public string FcDate = "";

        /// <summary> 商品合計 </summary>
        public string TSum = "";

        /// <summary> パスワード </summary>
        public string PassWord = "";


        public ClsUserTable()
        {
            // Init gives the same empty values as the field initializers, so a new object is a
            // blank record.
            this.Init();
        }


        /// <summary>
        /// Also used to blank a reused instance, for example before GetDB2, which leaves fields
        /// untouched when no row matches.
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
        /// 自身データセット
        /// </summary>
        /// <param name="obj">ユーザ情ClsUserTableクラス</param>
        public void Set( ClsUserTable obj )
        {
            // Copies every field one by one. Strings are immutable, so sharing the references with
            // obj is harmless. A null obj throws NullReferenceException.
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
        /// ユーザー情報 をデーターベースに格納します
        /// </summary>
        /// <returns></returns>
        public int SetDB()
        {
            string FilePath = this.GetAppPathDbUserTable();
            OleDbConnection con = new OleDbConnection();
            int rc = 0;

            // Jet 4.0 is a 32-bit provider, so the process must run as 32-bit for Open to succeed.
            con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + FilePath;

            try
            {
                ClsUserTable clsUser = new ClsUserTable();
                con.Open();
                // The database column is PsWord while the field is PassWord; the column list and
                // values list must stay in the same order.
                string stg = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
                string dat = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
       
                // OleDb binds parameters by position, not by name. The AddWithValue calls below
                // must follow the order of the values list, or data lands in the wrong columns.
                OleDbCommand cmd = new OleDbCommand("insert into UserTable " + stg + "values" + dat, con);
 
                cmd.Parameters.AddWithValue("@ID", this.ID);
                cmd.Parameters.AddWithValue("@KANA", this.UserKana);
                cmd.Parameters.AddWithValue("@NAME", this.UserName);
                cmd.Parameters.AddWithValue("@COMPANY", this.Company);
                cmd.Parameters.AddWithValue("@POST", this.PostNo);
                cmd.Parameters.AddWithValue("@ADRSA", this.Adres1);
                cmd.Parameters.AddWithValue("@ADRSB", this.Adres2);
                cmd.Parameters.AddWithValue("@TEL", this.Tel);
                cmd.Parameters.AddWithValue("@FAX", this.Fax);
                cmd.Parameters.AddWithValue("@MAIL", this.Email);
                cmd.Parameters.AddWithValue("@SDATE", this.StDate);
                cmd.Parameters.AddWithValue("@EDATE", this.EdDate);
                cmd.Parameters.AddWithValue("@FDATE", this.FcDate);
                cmd.Parameters.AddWithValue("@TSUM", this.TSum);
                cmd.Parameters.AddWithValue("@PASWRD", this.PassWord);

                // No check for an existing ID is made here; whether a duplicate is rejected
                // depends on the table's own key definition.
                cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                // Any failure, from opening the file to the insert itself, ends up here and sets
                // rc to 1.
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                rc = 1;
            }
            finally
            {
                // Close runs on every path, including when Open failed, and closing a connection
                // that never opened is allowed.
                con.Close();
                MessageBox.Show("OK ");
            }
            // The return value, 0 on success and 1 on any exception, is the only way for a caller
            // to tell the outcome, since the finally block shows "OK" either way.
            return rc;

        }






        /// <summary>
        /// ユーザー情報 をデーターベースに格納します 2
        /// </summary>
        /// <returns></returns>
        public int SetDB2()
        {
            // Appends the same record as SetDB, but through a DataAdapter and command builder
            // instead of a hand-written INSERT.
            string FilePath = this.GetAppPathDbUserTable();
            OleDbConnection con = new OleDbConnection();
            int rc = 0;

            con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + FilePath;

            try
            {
                ClsUserTable clsUser = new ClsUserTable();
                con.Open();
                OleDbDataAdapter adapter = new OleDbDataAdapter(" SELECT * FROM UserTable", con);
                DataSet table = new DataSet();
                // The whole table is read to get its schema, so this cost grows with the number of
                // stored users.
                adapter.Fill(table, "UserTable");
                DataTable dtb = table.Tables["UserTable"];
                // The new row takes its columns from the filled schema; a column name that does
                // not exist throws ArgumentException.
                DataRow dtRow = dtb.NewRow();
                dtRow["ID"] = this.ID;
                dtRow["UserKana"] = this.UserKana;
                dtRow["UserName"] = this.UserName;
                dtRow["Company"] = this.Company;
                dtRow["PostNo"] = this.PostNo;
                dtRow["Adres1"]= this.Adres1;
                dtRow["Adres2"]= this.Adres2;
                dtRow["Tel"]= this.Tel;
                dtRow["Fax"]= this.Fax;
                dtRow["Email"]= this.Email;
                dtRow["StDate"]=  this.StDate;
                dtRow["EdDate"]= this.EdDate;
                dtRow["FcDate"]= this.FcDate;
                dtRow["TSum"]= this.TSum;
                dtRow["PsWord"]= this.PassWord;
                dtb.Rows.Add(dtRow);

                // The builder derives the INSERT from the SELECT text. Update sends only rows in
                // the Added state, here the single new row.
                OleDbCommandBuilder cBuilder = new OleDbCommandBuilder(adapter);
                adapter.InsertCommand = cBuilder.GetInsertCommand();
                adapter.Update(table, "UserTable");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
                rc = 1;
            }
            finally
            {
                con.Close();
                MessageBox.Show("OK ");
            }
            return rc;
        }



        /// <summary>
        /// データーベースに ユーザー情報を取り出します
        /// </summary>
        /// <param name="strID"> ユーザＩＤ </param>
        /// <returns></returns>
        public ClsUserTable GetDB2(string strID)
        {
            // Loads into this instance the first row whose ID converts to the same integer as
            // strID, and returns this same object. With no match, or after an exception, the
            // previous field values remain.
            string FilePath = this.GetAppPathDbUserTable();
            OleDbConnection con = new OleDbConnection();
  
            con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + FilePath;

            try
            {
                ClsUserTable clsUser = new ClsUserTable();
                con.Open();
                OleDbDataAdapter adapter = new OleDbDataAdapter(" SELECT * FROM UserTable", con);
                DataSet table = new DataSet();
                adapter.Fill(table, "UserTable");
                DataTable dtb = table.Tables["UserTable"];
                int max = dtb.Rows.Count;
                // Matching compares converted integers rather than the raw strings, so the result
                // depends on how ClsValue.StrToInt handles each text.
                int uid = ClsValue.StrToInt(strID);
                for (int ii = 0; ii < max; ii++)
                {
                    DataRow row = dtb.Rows[ii];
                    int id = ClsValue.StrToInt(row["ID"].ToString());
                    if (id == uid)
                    {
                        // A DBNull column turns into an empty string through ToString, keeping the
                        // fields non-null.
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
                        // Stops at the first match, so a later row with the same numeric ID is
                        // never read.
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
                con.Close();
            }
            return this;
        }




        private string GetAppPathDbUserTable()
        {
            string Path = System.Windows.Forms.Application.StartupPath;
            // StartupPath normally has no trailing backslash, but a drive root such as "C:\" does.
            // The check avoids doubling it, giving "C:\App\UserData.mdb" or "C:\UserData.mdb".
            if (Path.EndsWith("\\") == false)
            {
                Path += "\\";
            }
            Path += ClsUserTable.DBUserTable;
            return Path;
        }


    }
}
