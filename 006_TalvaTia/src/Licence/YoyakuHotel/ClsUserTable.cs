/*
 * Holds one user record as public string fields and moves it between memory and the UserTable
 * table of a Jet database file in the application's startup folder. Each database method builds
 * its connection string from GetAppPathDbUserTable, opens the connection inside a try block and
 * closes it in a finally block. SetDB and SetDB2 both append the current field values as a new
 * row. SetDB uses a parameterised INSERT, while SetDB2 uses a DataSet with a command builder. Both
 * return 0 on success, or show the exception message and return 1. GetDB2 fills the fields from
 * the row whose ID matches, then returns this same object.
 */
using System;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.IO;			// ファイルの入出力に必要
using TalvaTia.SYS;

namespace TalvaTia.Licence.YoyakuHotel
{
	/// <summary>
	/// Every field starts as an empty string, so a value that was never set is written to the
	/// database as an empty string, not as DBNull.
	/// </summary>
	public class ClsUserTable
	{   // memberTable
		public string ID = "";            // ID
		public string UserKana = "";      // カナ
		public string UserName = "";      // 名前
		public string Company = "";       // 会社名
		public string PostNo = "";        // 郵便番号
		public string Adres1 = "";		  // 住所１
		public string  Adres2  = "";      // 住所2
		public string  Tel  = "";         // TEL
		public string  Fax  = "";         // FAX
		public string  Email  = "";       // EMAIL
		public string  StDate  = "";      // StDATE
		public string  EdDate  = "";      // EdDATE
		public string  FcDate  = "";      // FcDATE
		public string  TSum  = "";        // TSum
		public string PassWord = "";      // password
		/// <summary>
		/// The field is static, so all instances share one file name, and changing it redirects
		/// every later database call of every instance.
		/// </summary>
		public static string DBUserTable = "UserData.mdb";	// 	データベースファイル名	

		//--------------
		public ClsUserTable()
		{
			Init();
		}
		//--------------
		public void Init()
		{   // フィールドをクリアー
			ID = "";            // ID
			UserKana = "";      // カナ
			UserName = "";      // 名前
			Company = "";       // 会社名
			PostNo = "";        // 郵便番号
			Adres1 = "";		// 住所１
			Adres2  = "";       // 住所2
			Tel  = "";          // TEL
			Fax  = "";          // FAX
			Email  = "";        // EMAIL
			StDate  = "";       // StDATE
			EdDate  = "";       // EdDATE
			FcDate  = "";       // FcDATE
			TSum  = "";         // TSum
			PassWord = "";      // password
		}

		//-------------------
		public void Set(ClsUserTable obj)
		{
			// Copies each field's reference; strings are immutable, so later assignments to obj's
			// fields do not change this object.
			ID = obj.ID;            					// ID
			UserKana = obj.UserKana;      				// カナ
			UserName = obj.UserName;      				// 名前
			Company = obj.Company;       				// 会社名
			PostNo = obj.PostNo;        				// 郵便番号
			Adres1 = obj.Adres1;						// 住所１
			Adres2  = obj.Adres2;       				// 住所2
			Tel  = obj.Tel;         	 				// TEL
			Fax  = obj.Fax;          					// FAX
			Email  = obj.Email;        					// EMAIL
			StDate  = obj.StDate;       				// StDATE
			EdDate  = obj.EdDate;       				// EdDATE
			FcDate  = obj.FcDate;       				// FcDATE
			TSum  = obj.TSum;         					// TSum
			PassWord = obj.PassWord;					// password
		}

		//--------------------
		public int SetDB()
		{
			// *User*************Table追加************************
			string DBName = GetAppPathDbUserTable();
			OleDbConnection conn = new OleDbConnection();
			int iSet = 0;
			conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;"
			+ "Data source= " +DBName;
		
			try
			{
				ClsUserTable objRec = new ClsUserTable();
				conn.Open();
							
				// The password column is named PsWord, not PassWord, and SetDB2 and GetDB2 use the
				// same column name.
				string fieldList ="(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, " 
								+ "Tel, Fax, Email, StDate, EdDate," 
				   				+" FcDate, TSum, PsWord )";
				string valueList = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB," 
								+" @TEL, @FAX, @MAIL, @SDATE, @EDATE," 
								+" @FDATE, @TSUM, @PASWRD )";

				OleDbCommand cmd = new OleDbCommand("insert into UserTable " + fieldList 
					+ "values" + valueList, conn);

				
				// OleDb binds parameters by position, not by name, so these calls must stay in the
				// same order as the placeholders in valueList.
				cmd.Parameters.AddWithValue("@ID", ID);							// ID
				cmd.Parameters.AddWithValue("@KANA", UserKana);					// カナ
				cmd.Parameters.AddWithValue("@NAME", UserName);					// 名前
				cmd.Parameters.AddWithValue("@COMPANY", Company);				// 会社名
				cmd.Parameters.AddWithValue("@POST", PostNo);					// 郵便番号
				cmd.Parameters.AddWithValue("@ADRSA", Adres1);					// 住所１
				cmd.Parameters.AddWithValue("@ADRSB", Adres2);					// 住所2
				cmd.Parameters.AddWithValue("@TEL", Tel);						// TEL
				cmd.Parameters.AddWithValue("@FAX", Fax);						// FAX
				cmd.Parameters.AddWithValue("@MAIL", Email);					// EMAIL
				cmd.Parameters.AddWithValue("@SDATE", StDate);					// StDATE
				cmd.Parameters.AddWithValue("@EDATE", EdDate);					// EdDATE
				cmd.Parameters.AddWithValue("@FDATE", FcDate);					// FcDATE
				cmd.Parameters.AddWithValue("@TSUM", TSum);						// TSum
				cmd.Parameters.AddWithValue("@PASWRD", PassWord);				// password

				cmd.ExecuteNonQuery();
			}
			catch(Exception Err)
			{
				MessageBox.Show(Err.Message,"Failed to connect to DB UserTable");	
				// Any exception, including a failed Open, makes the method return 1; a completed
				// insert leaves iSet at 0.
				iSet = 1;
			}
			finally
			{
				// Close runs whether or not the insert succeeded.
				conn.Close();
				MessageBox.Show("OK ");
			}
			return iSet;

		}
		//-----------------
		public int SetDB2()
		{
			// *User*************Table追加************************
			string DBName = GetAppPathDbUserTable();
			OleDbConnection conn = new OleDbConnection();
			int iSet = 0;
			conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;"
			+ "Data source= " +DBName;
		
			try
			{
				ClsUserTable objRec = new ClsUserTable();
				conn.Open();

				OleDbDataAdapter objAdapter =
					new OleDbDataAdapter(" SELECT * FROM UserTable",conn);
				DataSet objDataSet = new DataSet();
				
				// Fill loads every row of UserTable, and NewRow takes its columns from the filled
				// table, so the column names below must match the database's.
				objAdapter.Fill(objDataSet,"UserTable");
				DataTable objTable1 =
					objDataSet.Tables["UserTable"];

				DataRow objRow = objTable1.NewRow();
				objRow["ID"] 			= ID;		
				objRow["UserKana"] 		= UserKana;		
				objRow["UserName"] 		= UserName;		
				objRow["Company"] 		= Company;		
				objRow["PostNo"] 		= PostNo;		
				objRow["Adres1"] 		= Adres1;		
				objRow["Adres2"] 		= Adres2;		
				objRow["Tel"] 			= Tel;		
				objRow["Fax"] 			= Fax;		
				objRow["Email"] 		= Email;		
				objRow["StDate"] 		= StDate;		
				objRow["EdDate"] 		= EdDate;		
				objRow["FcDate"] 		= FcDate;		
				objRow["TSum"] 			= TSum;		
				objRow["PsWord"] 		= PassWord;		

				objTable1.Rows.Add(objRow);

				// The builder derives the INSERT from the SELECT. Rows loaded by Fill are marked
				// Unchanged, so Update sends only the one row added above.
				OleDbCommandBuilder objCmdBldr =
					new OleDbCommandBuilder(objAdapter);
				objAdapter.InsertCommand =
					objCmdBldr.GetInsertCommand();

				objAdapter.Update(objDataSet,"UserTable");

			}
			catch(Exception Err)
			{
				MessageBox.Show(Err.Message,"Failed to connect to DB UserTable");
				iSet = 1;
			}
			finally
			{
				conn.Close();
				MessageBox.Show("OK ");
			}
			return iSet;

		}
		// ユーザー検索
		public ClsUserTable GetDB2(string strID)
		{
			string DBName = GetAppPathDbUserTable();
			OleDbConnection conn = new OleDbConnection();

			conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;"
				+ "Data source= " +DBName;
			
			try
			{
				ClsUserTable objRec = new ClsUserTable();				// ユーザー登録用
				conn.Open();
				OleDbDataAdapter objAdapter =
					new OleDbDataAdapter(" SELECT * FROM UserTable",conn);
				DataSet objDataSet = new DataSet();
				objAdapter.Fill(objDataSet,"UserTable");

				DataTable objTable1 = objDataSet.Tables["UserTable"];
				int iMax = objTable1.Rows.Count;

				// IDs are compared as numbers through ClsValue.StrToInt, not as strings; both the
				// argument and each stored ID are converted.
				int iID = ClsValue.StrToInt( strID );
				for(int i=0;i<iMax;i++)
				{
					DataRow objRow =  objTable1.Rows[i];
					int iMemberID = ClsValue.StrToInt( objRow["ID"].ToString() );
					if( iMemberID == iID )
					{
						ID 			= objRow["ID"].ToString();		
						UserKana 	= objRow["UserKana"].ToString();		
						UserName 	= objRow["UserName"].ToString();		
						Company 	= objRow["Company"].ToString();		
						PostNo 		= objRow["PostNo"].ToString();		
						Adres1 		= objRow["Adres1"].ToString();		
						Adres2 		= objRow["Adres2"].ToString();		
						Tel 		= objRow["Tel"].ToString();		
						Fax 		= objRow["Fax"].ToString();		
						Email 		= objRow["Email"].ToString();		
						StDate 		= objRow["StDate"].ToString();		
						EdDate 		= objRow["EdDate"].ToString();		
						FcDate 		= objRow["FcDate"].ToString();		
						TSum 		= objRow["TSum"].ToString();		
						PassWord 	= objRow["PsWord"].ToString();
						// Only the first matching row is copied; break stops the scan there.
						break;
					}
				}

			}
			catch(Exception Err)
			{
				MessageBox.Show(Err.Message,"Failed to connect to DB UserTable");
			}
			finally
			{
				conn.Close();
			}
			// If no row matches, the fields keep the values they had before the call, because
			// nothing clears them here. Call Init first if a miss should leave the fields empty.
			return this;

		}
		//**************************//
		private string GetAppPathDbUserTable()
		{	// DBファイルの場所を取得する
			string strPath = System.Windows.Forms.Application.StartupPath;
			// For example, a startup path of C:\App becomes C:\App\UserData.mdb, and a path that
			// already ends in a backslash gets no second one.
			if ( !strPath.EndsWith("\\") )
				strPath += "\\";

			strPath += DBUserTable;
			return strPath;
		}

	}  // #E class ClsUserTable

}  // #E namespace TalvaTia.Licence.YoyakuHotel
