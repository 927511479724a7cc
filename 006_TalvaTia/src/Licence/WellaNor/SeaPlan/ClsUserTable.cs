/*
 * Holds one user record as string fields and moves it to and from the UserTable table of an Access
 * .mdb file that sits beside the executable. Every database call first builds the file path with
 * GetAppPathDbUserTable, then opens its own Jet OLE DB connection and closes it in a finally
 * block. Errors are shown in a message box instead of being thrown. Field names match column
 * names, except PassWord, which is stored in and read from the PsWord column.
 */
using System;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Data;
using System.Data.OleDb;
using Microsoft.Win32;
using TalvaTia.SYS;

namespace TalvaTia.Licence.WellaNor.SeaPlan {
	//OLE接続DB
	public class ClsUserTable {
		/// <summary>
		/// Static, so one file name is shared by all instances; it is joined to the startup folder,
		/// not used as a full path.
		/// </summary>
		public static string DBUserTable = "UserData.mdb";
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
		/// <summary>
		/// The date fields and TSum are plain strings; nothing in this class parses or checks them
		/// before they are written.
		/// </summary>
		public string StDate = "";
		public string EdDate = "";
		public string FcDate = "";
		public string TSum = "";
		public string PassWord = "";

		public ClsUserTable() {
			Init();
		}
		/// <summary>
		/// Resets every field to an empty string, so a cleared record writes empty text rather than
		/// nulls.
		/// </summary>
		public void Init() {
			this.ID = "";
			this.UserKana = "";
			this.UserName = "";
			this.Company = "";
			this.PostNo = "";
			this.Adres1 = "";
			this.Adres2 = "";
			this.Tel = "";
			this.Fax = "";
			this.Email = "";
			this.StDate = "";
			this.EdDate = "";
			this.FcDate = "";
			this.TSum = "";
			this.PassWord = "";
		}
		/// <summary>
		/// Copies each field from obj; a null obj throws NullReferenceException on the first line.
		/// </summary>
		public void Set(ClsUserTable obj) {
			this.ID = obj.ID;
			this.UserKana = obj.UserKana;
			this.UserName = obj.UserName;
			this.Company = obj.Company;
			this.PostNo = obj.PostNo;
			this.Adres1 = obj.Adres1;
			this.Adres2 = obj.Adres2;
			this.Tel = obj.Tel;
			this.Fax = obj.Fax;
			this.Email = obj.Email;
			this.StDate = obj.StDate;
			this.EdDate = obj.EdDate;
			this.FcDate = obj.FcDate;
			this.TSum = obj.TSum;
			this.PassWord = obj.PassWord;
		}
		/// <summary>
		/// SQLにデータ登録
		/// </summary>
		/// <returns></returns>
		public int SetDB() {
			//パス付きのファイル名
			string Dbfullname = GetAppPathDbUserTable();
			//OLE接続DB
			OleDbConnection cn = new OleDbConnection();
			// 0 means the insert ran; any exception sets it to 1.
			int ret = 0;
			cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + Dbfullname;
			try {
				//ADOを使ってテーブルにアクセス
				ClsUserTable obj = new ClsUserTable();
				//ＤＢオープン
				cn.Open();
				//レコード追加
				string insert1 =
					  "(ID, UserKana, UserName, Company, PostNo, Adres1, Adres2, Tel, Fax, Email, StDate, EdDate, FcDate, TSum, PsWord )";
				string insert2 =
				 "(@ID, @KANA, @NAME, @COMPANY, @POST, @ADRSA, @ADRSB, @TEL, @FAX, @MAIL, @SDATE, @EDATE, @FDATE, @TSUM, @PASWRD )";
				OleDbCommand cmd = new OleDbCommand("insert into UserTable " + insert1 + "values" + insert2
					,cn);
				// The OLE DB provider binds these parameters by position, not by name, so the
				// AddWithValue calls must stay in the same order as the placeholders in insert2.
				cmd.Parameters.AddWithValue("@ID"	 , this.ID); 
				cmd.Parameters.AddWithValue("@KANA"	 , this.UserKana); 
				cmd.Parameters.AddWithValue("@NAME"	 , this.UserName); 
				cmd.Parameters.AddWithValue("@COMPANY", this.Company); 
				cmd.Parameters.AddWithValue("@POST"	 , this.PostNo); 
				cmd.Parameters.AddWithValue("@ADRSA" , this.Adres1); 
				cmd.Parameters.AddWithValue("@ADRSB" , this.Adres2); 
				cmd.Parameters.AddWithValue("@TEL"	 , this.Tel); 
				cmd.Parameters.AddWithValue("@FAX"	 , this.Fax); 
				cmd.Parameters.AddWithValue("@MAIL"	 , this.Email); 
				cmd.Parameters.AddWithValue("@SDATE" , this.StDate); 
				cmd.Parameters.AddWithValue("@EDATE" , this.EdDate); 
				cmd.Parameters.AddWithValue("@FDATE" , this.FcDate); 
				cmd.Parameters.AddWithValue("@TSUM"	 , this.TSum); 
				cmd.Parameters.AddWithValue("@PASWRD", this.PassWord); 
				// コマンド実行
				cmd.ExecuteNonQuery();
			}
			catch (Exception e) {
				MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
				ret = 1;
			}
			finally {
				// Closing in finally releases the .mdb file even when Open or the insert throws.
				cn.Close();
				MessageBox.Show("OK ");
			}
			return ret;
		}
		public int SetDB2() {
			//パス付きのファイル名
			string Dbfullname = GetAppPathDbUserTable();
			//OLE接続DB
			OleDbConnection cn = new OleDbConnection();
			int ret = 0;
			cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + Dbfullname;
			try {
				//ADOを使ってテーブルにアクセス
				ClsUserTable obj = new ClsUserTable();
				//ＤＢオープン
				cn.Open();
				// The whole table is read so the adapter knows the column schema that the new row
				// and the command builder need.
				OleDbDataAdapter da = new OleDbDataAdapter(" SELECT * FROM UserTable", cn);
				DataSet ds = new DataSet();
				da.Fill(ds, "UserTable");
				DataTable dt = ds.Tables["UserTable"];
				//レコード追加
				DataRow dr = dt.NewRow();
				dr["ID"] = this.ID;
				dr["UserKana"] = this.UserKana;
				dr["UserName"] = this.UserName;
				dr["Company"] = this.Company;
				dr["PostNo"] = this.PostNo;
				dr["Adres1"] = this.Adres1;
				dr["Adres2"] = this.Adres2;
				dr["Tel"] = this.Tel;
				dr["Fax"] = this.Fax;
				dr["Email"] = this.Email;
				dr["StDate"] = this.StDate;
				dr["EdDate"] = this.EdDate;
				dr["FcDate"] = this.FcDate;
				dr["TSum"] = this.TSum;
				dr["PsWord"] = this.PassWord;
				// After being added, the row is in the Added state; Update below sends only rows
				// in that state, so the rows that were read are not written back.
				dt.Rows.Add(dr);
				// The builder derives the INSERT statement from the SELECT given to the adapter,
				// so that SELECT must stay a single-table query.
				OleDbCommandBuilder cBuilder = new OleDbCommandBuilder(da);
				da.InsertCommand = cBuilder.GetInsertCommand();
				da.Update(ds, "UserTable");
			}
			catch (Exception e) {
				MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
				ret = 1;
			}
			finally {
				cn.Close();
				MessageBox.Show("OK ");
			}
			return ret;
		}
		/// <summary>
		/// DB２よりデータ取得
		/// </summary>
		/// <returns></returns>
		public ClsUserTable GetDB2(string strID) {
			string Dbfullname = GetAppPathDbUserTable();

			//OLE接続DB
			OleDbConnection cn = new OleDbConnection();
			cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source= " + Dbfullname;
			try {
				//ADOを使ってテーブルにアクセス
				ClsUserTable obj = new ClsUserTable();
				//ＤＢオープン
				cn.Open();
				OleDbDataAdapter da = new OleDbDataAdapter(" SELECT * FROM UserTable", cn);
				DataSet ds = new DataSet();
				da.Fill(ds, "UserTable");
				DataTable dt = ds.Tables["UserTable"];
				//レコード数はdtオブジェクトのRowsコレクションのCountプロパティで取得できます。
				int rowcount = dt.Rows.Count;
				// Both the argument and each row's ID go through ClsValue.StrToInt, so the match
				// is on the converted numbers, not on the text.
				int ID = ClsValue.StrToInt(strID);
				for (int n = 0; n < rowcount; n++) {
					//表のn行目のData要素をdrオブジェクト変数に格納。
					DataRow dr = dt.Rows[n];
					int iID = ClsValue.StrToInt(dr["ID"].ToString());
					if (iID == ID) {
						this.ID = dr["ID"].ToString();
						this.UserKana = dr["UserKana"].ToString();
						this.UserName = dr["UserName"].ToString();
						this.Company = dr["Company"].ToString();
						this.PostNo = dr["PostNo"].ToString();
						this.Adres1 = dr["Adres1"].ToString();
						this.Adres2 = dr["Adres2"].ToString();
						this.Tel = dr["Tel"].ToString();
						this.Fax = dr["Fax"].ToString();
						this.Email = dr["Email"].ToString();
						this.StDate = dr["StDate"].ToString();
						this.EdDate = dr["EdDate"].ToString();
						this.FcDate = dr["FcDate"].ToString();
						this.TSum = dr["TSum"].ToString();
						this.PassWord = dr["PsWord"].ToString();
						// The first matching row wins; later rows with the same ID are never read.
						break;
					}
				}
			}
			catch (Exception e) {
				MessageBox.Show(e.Message, "Failed to connect to DB UserTable");
			}
			finally {
				cn.Close();
			}
			// If no row matches or an error occurs, the fields keep whatever values they had
			// before the call, and the same instance is returned either way.
			return this;
		}
		/// <summary>
		/// 操作対象となるデータベースのファイル名の取得
		/// </summary>
		/// <returns></returns>
		private  string GetAppPathDbUserTable() {
			//アプリのパスを取得
			string strPath = Application.StartupPath;
			// Adds a separator only when one is missing, so "C:\App" and "C:\App\" both become
			// "C:\App\UserData.mdb".
			if (!strPath.EndsWith("\\")) {
				strPath = strPath + "\\";
			}
			//パス付きのファイル名
			strPath = strPath + DBUserTable;
			return strPath;
		}
	}
}
