/*
 * Holds one user and licence record as public string fields and moves it to and from the UserTable
 * table of UserData.mdb, found in the application's startup folder and opened through the Jet OLE
 * DB provider. Init clears the fields and Set copies them from another instance. SetDB and SetDB2
 * each insert the current fields as a new row, and both return 0 on success or 1 after showing the
 * exception message. GetDB2 fills this instance from the first row whose ID matches and returns
 * the same instance. The PassWord field maps to the PsWord column.
 */
namespace TalvaTia.Licence.WellaNor.TomCAM
{
	using System;
	using System.Data;
	using System.Data.OleDb;
	using System.Windows.Forms;

	using TalvaTia.SYS;

	public class ClsUserTable
	{
	
		/// <summary>
		/// Public and static, so changing it moves the database file for every instance;
		/// GetAppPathDbUserTable adds it to the startup folder.
		/// </summary>
		public static string DBUserTable = "UserData.mdb";

		public string ID		= "";
		public string UserKana	= "";
		public string UserName	= "";
		public string Company	= "";
	
		public string PostNo	= "";
		public string Adres1	= "";
		public string Adres2	= "";

		public string Tel		= "";
		public string Fax		= "";
		public string Email		= "";

		public string StDate	= ""; 	// 登録日付
		public string EdDate	= ""; 	// 期限
		public string FcDate	= ""; 	// 期限解除日付
		public string TSum		= ""; 	// 検算０

		public string PassWord	= ""; 	// 取りあえずのこして置く

		// コンストラクタ
		public ClsUserTable()
		{
			Init();
		}

		/// <summary>
		/// GetDB2 leaves the fields alone when no row matches, so callers who reuse an instance
		/// should call this first to avoid getting stale values.
		/// </summary>
		public void Init()
		{
			ID			= "";
			UserKana	= "";
			UserName	= "";
			Company		= "";
	
			PostNo		= "";
			Adres1		= "";
			Adres2		= "";

			Tel			= "";
			Fax			= "";
			Email		= "";

			StDate	= ""; 	// 登録日付
			EdDate	= ""; 	// 期限
			FcDate	= ""; 	// 期限解除日付
			TSum	= ""; 	// 検算０

			PassWord= ""; 	// 取りあえずのこして置く
	
		}	

		/// <summary>
		/// A null obj throws NullReferenceException. Strings are immutable, so later changes to
		/// obj's fields do not affect this copy.
		/// </summary>
		public void Set(ClsUserTable obj)
		{
			ID			= obj.ID;
			UserKana	= obj.UserKana;
			UserName	= obj.UserName;
			Company		= obj.Company;
	
			PostNo		= obj.PostNo;
			Adres1		= obj.Adres1;
			Adres2		= obj.Adres2;

			Tel			= obj.Tel;
			Fax			= obj.Fax;
			Email		= obj.Email;

			StDate	= obj.StDate; 	// 登録日付
			EdDate	= obj.EdDate; 	// 期限
			FcDate	= obj.FcDate; 	// 期限解除日付
			TSum	= obj.TSum; 	// 検算０
				
			PassWord= obj.PassWord; 	// とりあえず残して置く
		}

		// DBに書込む
		public int SetDB()
		{
			string DBFileName = GetAppPathDbUserTable();

			OleDbConnection _c = new OleDbConnection();
			int Ret = 0;
			_c.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + DBFileName;
			try{
				ClsUserTable aa = new ClsUserTable();
				_c.Open();
				//---
				string strField = "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )" ;
				// OLE DB binds these parameters by position, not by name, so the AddWithValue
				// calls below must keep the same order as the field list.
				string strListA = "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
				OleDbCommand cmd = new OleDbCommand("insert into UserTable " + strField
					              				   +"values" + strListA,_c);
				cmd.Parameters.AddWithValue("@ID"		, ID);
				cmd.Parameters.AddWithValue("@KANA"		, UserKana);
				cmd.Parameters.AddWithValue("@NAME"		, UserName);
				cmd.Parameters.AddWithValue("@COMPANY"	, Company);
				cmd.Parameters.AddWithValue("@POST"		, PostNo);
				cmd.Parameters.AddWithValue("@ADRSA"	, Adres1);
				cmd.Parameters.AddWithValue("@ADRSB"	, Adres2);
				cmd.Parameters.AddWithValue("@TEL"		, Tel);
				cmd.Parameters.AddWithValue("@FAX"		, Fax);
				cmd.Parameters.AddWithValue("@MAIL"		, Email);
				cmd.Parameters.AddWithValue("@SDATE"	, StDate);
				cmd.Parameters.AddWithValue("@EDATE"	, EdDate);
				cmd.Parameters.AddWithValue("@FDATE"	, FcDate);
				cmd.Parameters.AddWithValue("@TSUM"		, TSum);
				cmd.Parameters.AddWithValue("@PASWRD"	, PassWord);
				cmd.ExecuteNonQuery();
				//---
			}
			catch(Exception er){
				// Any failure, whether opening the file or running the insert, ends here and makes
				// the method return 1.
				MessageBox.Show(er.Message,"Failed to connect to DB UserTable");
				Ret = 1;
			}
			finally{
				_c.Close();
				MessageBox.Show("OK ");
			}
			return (Ret);
		}

		// DBに書込む
		public int SetDB2()
		{
			string DBFileName = GetAppPathDbUserTable();
			OleDbConnection _c = new OleDbConnection();
			int Ret = 0;
			_c.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + DBFileName;
			try{
				ClsUserTable aa = new ClsUserTable();
				_c.Open();
				//---
				OleDbDataAdapter _da = new OleDbDataAdapter(" SELECT * FROM UserTable",_c);

				DataSet _ds = new DataSet();
				// Fill loads every existing row so that the DataTable gets the column schema
				// NewRow needs.
				_da.Fill(_ds,"UserTable");
	
				DataTable demoTable = _ds.Tables["UserTable"];
				DataRow demoRow = demoTable.NewRow();
				demoRow["ID"]		= ID;
				demoRow["UserKana"]	= UserKana;
				demoRow["UserName"]	= UserName;
				demoRow["Company"]	= Company;

				demoRow["PostNo"]	= PostNo;
				demoRow["Adres1"]	= Adres1;
				demoRow["Adres2"]	= Adres2;

				demoRow["Tel"]		= Tel;
				demoRow["Fax"]		= Fax;
				demoRow["Email"]	= Email;

				demoRow["StDate"]	= StDate;
				demoRow["EdDate"]	= EdDate;
				demoRow["FcDate"]	= FcDate;
				demoRow["TSum"]		= TSum;

				demoRow["PsWord"]	= PassWord;
					
					
				demoTable.Rows.Add(demoRow);
				// The command builder builds the INSERT from the SELECT * schema. Update sends
				// only rows in the Added state, so the rows loaded by Fill are not written back.
				OleDbCommandBuilder _ocb = new OleDbCommandBuilder(_da);
				_da.InsertCommand = _ocb.GetInsertCommand();
				_da.Update(_ds,"UserTable");
				//---
			}
			catch(Exception er){

				MessageBox.Show(er.Message,"Failed to connect to DB UserTable");
				Ret = 1;
			}
			finally{
				_c.Close();
				MessageBox.Show("OK ");
			}
			return (Ret);
		}
	
		// DBから取得
		public ClsUserTable GetDB2(string strID)
		{
			string DBFileName = GetAppPathDbUserTable();
			OleDbConnection _c = new OleDbConnection();
			_c.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + DBFileName;
			try{
				ClsUserTable aa = new ClsUserTable();
				_c.Open();
	
				string strField = " SELECT * FROM UserTable";

				OleDbDataAdapter _da = new OleDbDataAdapter(strField,_c);

				DataSet _ds = new DataSet();
				_da.Fill(_ds,"UserTable");
				//---
				DataTable aaTable = _ds.Tables["UserTable"];
			
				int aaRows = aaTable.Rows.Count;
				// The argument and each row's ID both go through ClsValue.StrToInt, so the
				// comparison is between the converted integers and not the raw text.
				int bbID	= ClsValue.StrToInt(strID);
				for (int i = 0; i < aaRows; i++)
				{
					DataRow aaRow	= aaTable.Rows[i];
					int ccID		= ClsValue.StrToInt(aaRow["ID"].ToString());
					// The first matching row wins and break ends the scan.
					if(ccID == bbID){
						ID			= aaRow["ID"].ToString();
						UserKana	= aaRow["UserKana"].ToString();
						UserName	= aaRow["UserName"].ToString();
						Company		= aaRow["Company"].ToString();

						PostNo		= aaRow["PostNo"].ToString();
						Adres1		= aaRow["Adres1"].ToString();
						Adres2		= aaRow["Adres2"].ToString();

						Tel			= aaRow["Tel"].ToString();
						Fax			= aaRow["Fax"].ToString();
						Email		= aaRow["Email"].ToString();

						StDate 	= aaRow["StDate"].ToString();
						EdDate 	= aaRow["EdDate"].ToString();
						FcDate 	= aaRow["FcDate"].ToString();
						TSum  	= aaRow["TSum"].ToString();

						PassWord 	= aaRow["PsWord"].ToString();
						break;
					}
				}
			}
			catch(Exception er){
				// The error is only shown, not reported to the caller, who still gets this
				// instance with the fields it had before.
				MessageBox.Show(er.Message,"Failed to connect to DB UserTable");
			}
			finally{
				_c.Close();
			}
			return (this);
		}

		private string GetAppPathDbUserTable()
		{
			// アプリケーションディレクトリを取得
			string strPath = Application.StartupPath;

			// The backslash is added only when it is missing, so a root folder such as "C:\"
			// becomes "C:\UserData.mdb" rather than having a doubled separator.
			if(! strPath.EndsWith( @"\" ) ) {
				strPath += @"\";
			}
			strPath += DBUserTable;

			return (strPath);
		}
	}
}
