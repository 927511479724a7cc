/*
 * Holds one user record as public string fields and moves it to and from the UserTable table of an
 * Access database file in the startup folder. Init clears every field and Set copies every field
 * from another instance. SetDB and SetDB2 each insert the current fields as a new row, by two
 * different routes. GetDB2 overwrites the fields from the first row whose ID matches. Each
 * database method opens its own connection, closes it in a finally block, and shows exceptions in
 * a message box instead of throwing them.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.WellaNor.LorlaNo
{
	public class ClsUserTable
	{
        /// <summary>
        /// This is a file name only, and GetAppPathDbUserTable puts the startup folder in front of
        /// it. Because the field is static, changing it affects every instance.
        /// </summary>
        public static string DBUserTable = "UserData.mdb";

		public string   ID       = "";
		public string   UserKana = "";
		public string   UserName = "";
		public string   Company  = "";
		public string   PostNo   = "";
		public string   Adres1   = "";
		public string   Adres2   = "";
		public string   Tel      = "";
		public string   Fax      = "";
		public string   Email    = "";
        public string   StDate   = "";
		public string   EdDate   = "";
		public string   FcDate   = "";
		public string   TSum     = "";
		public string   PassWord = "";

		public ClsUserTable()
		{
			Init();
		}

		public void Init()
		{
			ID       = "";
			UserKana = "";
			UserName = "";
			Company  = "";
			PostNo   = "";
			Adres1   = "";
			Adres2   = "";
			Tel      = "";
			Fax      = "";
			Email    = "";
			StDate   = "";
			EdDate   = "";
			FcDate   = "";
			TSum     = "";
			PassWord = "";
		}
		/// <summary>
		/// Copies the string references field by field, so a null obj throws before any field
		/// changes.
		/// </summary>
		public void Set( ClsUserTable obj )
		{
			ID       = obj.ID       ;
			UserKana = obj.UserKana ;
			UserName = obj.UserName ;
			Company  = obj.Company  ;
			PostNo   = obj.PostNo   ;
			Adres1   = obj.Adres1   ;
			Adres2   = obj.Adres2   ;
			Tel      = obj.Tel      ;
			Fax      = obj.Fax      ;
			Email    = obj.Email    ;
			StDate   = obj.StDate   ;
			EdDate   = obj.EdDate   ;
			FcDate   = obj.FcDate   ;
			TSum     = obj.TSum     ;
            PassWord = obj.PassWord ;
		}
		/// <summary>
		/// Returns 0 when the insert completes and 1 when any step throws, after the error text has
		/// been shown.
		/// </summary>
		public int SetDB()
		{
			string strUserTableFileName = this.GetAppPathDbUserTable();
			OleDbConnection con         = new OleDbConnection();
			int iRes = 0;

			con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strUserTableFileName;

			try
			{
				ClsUserTable pData    = new ClsUserTable();
				con.Open();
				string sqlstr1 = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
				string sqlstr2 = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";

				// The OLE DB provider binds parameters by position, not by name. The AddWithValue
				// calls below must therefore stay in the same order as the columns in sqlstr1.
				// Note that the field PassWord is written to the column PsWord.
				OleDbCommand com = new OleDbCommand("insert into UserTable " + sqlstr1 + "values" + sqlstr2, con);

				com.Parameters.AddWithValue("@ID"     ,ID      );
				com.Parameters.AddWithValue("@KANA"   ,UserKana);
				com.Parameters.AddWithValue("@NAME"   ,UserName);
				com.Parameters.AddWithValue("@COMPANY",Company); 
				com.Parameters.AddWithValue("@POST"   ,PostNo  );
				com.Parameters.AddWithValue("@ADRSA"  ,Adres1  );
				com.Parameters.AddWithValue("@ADRSB"  ,Adres2  );
				com.Parameters.AddWithValue("@TEL"    ,Tel     );
				com.Parameters.AddWithValue("@FAX"    ,Fax     );
				com.Parameters.AddWithValue("@MAIL"   ,Email   );
				com.Parameters.AddWithValue("@SDATE"  ,StDate  );
				com.Parameters.AddWithValue("@EDATE"  ,EdDate  );
				com.Parameters.AddWithValue("@FDATE"  ,FcDate  );
				com.Parameters.AddWithValue("@TSUM"   ,TSum    );
				com.Parameters.AddWithValue("@PASWRD" ,PassWord);

				com.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
				iRes = 1;
			}
			finally
			{
				con.Close();
				MessageBox.Show("OK ");
			}

			return iRes;
		}

		/// <summary>
		/// Inserts the same row as SetDB but goes through a DataSet. The whole table is read, one
		/// new row is added locally, and Update then writes only the rows in the Added state, which
		/// here is just this row. It returns 0 or 1 in the same way as SetDB.
		/// </summary>
		public int SetDB2()
		{
			string strUserTableFileName = this.GetAppPathDbUserTable();
			OleDbConnection con         = new OleDbConnection();

			int iRes = 0;

			con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strUserTableFileName;

			try
			{
				ClsUserTable pData = new ClsUserTable();

				con.Open();
				OleDbDataAdapter MyDBDataAdp = new
				OleDbDataAdapter(" SELECT * FROM UserTable", con);

				DataSet MyDataSet = new DataSet();
				MyDBDataAdp.Fill(MyDataSet, "UserTable");

				DataTable pDT = MyDataSet.Tables["UserTable"];
				DataRow pDR = pDT.NewRow();

				pDR["ID"]        = ID      ;
				pDR["UserKana"]  = UserKana;
				pDR["UserName"]  = UserName;
				pDR["Company"]   = Company ;
				pDR["PostNo"]    = PostNo  ;
				pDR["Adres1"]    = Adres1  ;
				pDR["Adres2"]    = Adres2  ;
				pDR["Tel"]       = Tel     ;
				pDR["Fax"]       = Fax     ;
				pDR["Email"]     = Email   ;
				pDR["StDate"]    = StDate  ;
				pDR["EdDate"]    = EdDate  ;
				pDR["FcDate"]    = FcDate  ;
				pDR["TSum"]      = TSum    ;
				pDR["PsWord"]    = PassWord;

				pDT.Rows.Add(pDR);

				// OleDbCommandBuilder derives the INSERT statement from the schema of the
				// adapter's single-table SELECT. That is why the adapter must be created with that
				// query before this line.
				OleDbCommandBuilder MyCB = new OleDbCommandBuilder(MyDBDataAdp);

				MyDBDataAdp.InsertCommand = MyCB.GetInsertCommand();
				MyDBDataAdp.Update(MyDataSet, "UserTable");
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Failed to connect to DB UserTable");
				iRes = 1;
			}
			finally 
			{
				con.Close();
				MessageBox.Show("OK ");
			}
			return iRes;
		}
		/// <summary>
		/// Always returns this. When no row matches, or when an error occurs, the fields keep the
		/// values they had before the call, so call Init first if a clean record is needed.
		/// </summary>
		public ClsUserTable GetDB2(string strID )
		{
			string strUserTableFileName = this.GetAppPathDbUserTable();
			OleDbConnection con         = new OleDbConnection();

			con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + strUserTableFileName;

			try
			{
				ClsUserTable pData = new ClsUserTable();
				con.Open();

				OleDbDataAdapter MyDBDataAdp = new
				OleDbDataAdapter(" SELECT * FROM UserTable", con);

				DataSet MyDataSet = new DataSet();
				MyDBDataAdp.Fill(MyDataSet, "UserTable");

				DataTable pDT = MyDataSet.Tables["UserTable"];

				int     iRowCount = pDT.Rows.Count;
				int     iID       = ClsValue.StrToInt(strID);

				for (int i = 0; i < iRowCount; i++)
				{
					DataRow pDR = pDT.Rows[i];

					// IDs are compared as the integers that ClsValue.StrToInt returns, not as
					// text. Any two strings it converts to the same number therefore match, and
					// the loop stops at the first match in table order.
					int     iID2  = ClsValue.StrToInt(pDR["ID"].ToString());

					if (iID2 == iID)
					{
						ID        = pDR["ID"      ].ToString();
						UserKana  = pDR["UserKana"].ToString();
						UserName  = pDR["UserName"].ToString();
						Company   = pDR["Company" ].ToString();
						PostNo    = pDR["PostNo"  ].ToString();
						Adres1    = pDR["Adres1"  ].ToString();
						Adres2    = pDR["Adres2"  ].ToString();
						Tel       = pDR["Tel"     ].ToString();
						Fax       = pDR["Fax"     ].ToString();
						Email     = pDR["Email"   ].ToString();
						StDate    = pDR["StDate"  ].ToString();
						EdDate    = pDR["EdDate"  ].ToString();
						FcDate    = pDR["FcDate"  ].ToString();
						TSum      = pDR["TSum"    ].ToString();
						PassWord  = pDR["PsWord"  ].ToString();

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
		/// <summary>
		/// DBパスを返します
		/// </summary>
		string GetAppPathDbUserTable()
		{
			// A separator is added only when one is missing, so both C:\App and C:\App\ give
			// C:\App\UserData.mdb.
			string strPath = Application.StartupPath;

			if (strPath.EndsWith("\\") == false)
			{
				strPath += "\\";
			}

			strPath += DBUserTable;

			return strPath;
		}
	}
}
