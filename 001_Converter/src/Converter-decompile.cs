using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Data.SQLite;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Xml.Serialization;
using Converter.Ini;
using Converter.Properties;
namespace Converter
{
	internal static class Program
	{
		[STAThread]
		private static void Main()
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(defaultValue: false);
			Application.Run(new Form_Converter());
		}
	}
}
namespace Converter.Properties
{
	[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
	[DebuggerNonUserCode]
	[CompilerGenerated]
	internal class Resources
	{
		private static ResourceManager resourceMan;

		private static CultureInfo resourceCulture;

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static ResourceManager ResourceManager
		{
			get
			{
				if (resourceMan == null)
				{
					resourceMan = new ResourceManager("Converter.Properties.Resources", typeof(Resources).Assembly);
				}
				return resourceMan;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static CultureInfo Culture
		{
			get
			{
				return resourceCulture;
			}
			set
			{
				resourceCulture = value;
			}
		}

		internal Resources()
		{
		}
	}
	[GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0")]
	[CompilerGenerated]
	internal sealed class Settings : ApplicationSettingsBase
	{
		private static Settings defaultInstance = (Settings)SettingsBase.Synchronized(new Settings());

		public static Settings Default => defaultInstance;
	}
}
namespace Converter.Ini
{
	public class ClsIni
	{
		public ClsIniSettings appSettings;

		private string fileName = "";

		public ClsIni(string _fileName)
		{
			fileName = _fileName;
		}

		public ClsIniSettings IniLoad()
		{
			appSettings = new ClsIniSettings();
			if (!File.Exists(fileName))
			{
				return null;
			}
			try
			{
				XmlSerializer xmlSerializer = new XmlSerializer(typeof(ClsIniSettings));
				FileStream fileStream = new FileStream(fileName, FileMode.Open);
				appSettings = (ClsIniSettings)xmlSerializer.Deserialize(fileStream);
				fileStream.Close();
				appSettings.flg = true;
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				appSettings.flg = false;
			}
			return appSettings;
		}
	}
	public class ClsIniSettings
	{
		public bool flg;

		public string xmlDBName { get; set; }

		public string xmlDBPath { get; set; }

		public string xmlKihonDBName { get; set; }

		public string xmlKihonDBPath { get; set; }

		public string GetDataSource()
		{
			if (xmlDBPath != null || xmlDBName != null)
			{
				return xmlDBPath + "\\" + xmlDBName;
			}
			return null;
		}

		public string GetKihonDataSource()
		{
			return xmlKihonDBPath + "\\" + xmlKihonDBName;
		}
	}
	public class StaticDB
	{
		public static string DBPathName;

		public static string Old_DBPathName;

		public static string KihonDBPathName;
	}
}
namespace Converter.Ctl
{
	internal partial class DataGridViewEx : DataGridView
	{
		public bool blnEnterRightMove;

		public event EventHandler<EventArgs> CheckedChanged;

		public DataGridViewEx()
		{
			blnEnterRightMove = true;
			DoubleBuffered = true;
		}

		[Description("チェック状態が変更されるときに発生するイベントです")]
		protected virtual void OnCheckedChanged(EventArgs e, Keys key)
		{
			EventHandler<EventArgs> checkedChanged = this.CheckedChanged;
			if (checkedChanged != null)
			{
				checkedChanged(this, e);
			}
		}

		[UIPermission(SecurityAction.Demand, Window = UIPermissionWindow.AllWindows)]
		protected override bool ProcessDialogKey(Keys keyData)
		{
			try
			{
				if ((keyData & Keys.KeyCode) == Keys.Return & ((keyData & Keys.ShiftKey) == Keys.ShiftKey) & blnEnterRightMove)
				{
					OnCheckedChanged(EventArgs.Empty, keyData);
					return ProcessTabKey(keyData | Keys.Shift);
				}
				if ((keyData & Keys.KeyCode) == Keys.Return && blnEnterRightMove)
				{
					return ProcessTabKey(keyData);
				}
				object obj = CurrentCell.RowIndex;
				return base.ProcessDialogKey(keyData);
			}
			catch (Exception)
			{
				return false;
			}
		}

		[SecurityPermission(SecurityAction.Demand, Flags = SecurityPermissionFlag.UnmanagedCode)]
		protected override bool ProcessDataGridViewKey(KeyEventArgs e)
		{
			try
			{
				if (e.KeyCode == Keys.Return && e.Shift && blnEnterRightMove)
				{
					return ProcessTabKey(e.KeyCode | Keys.Shift);
				}
				if (e.KeyCode == Keys.Return && blnEnterRightMove)
				{
					OnCheckedChanged(EventArgs.Empty, e.KeyCode);
					return ProcessTabKey(e.KeyCode);
				}
				return base.ProcessDataGridViewKey(e);
			}
			catch (Exception)
			{
				return false;
			}
		}
	}
}
namespace Converter.DB
{
	internal static class ClsDBProc
	{
		public static bool DB_Proc(DBName dBName, DataTable dataTable, BackgroundWorker bgWorker)
		{
			if (dataTable != null)
			{
				bool deleted = DB_Delete(dataTable, bgWorker);
				bool inserted = DB_Insert(dataTable, bgWorker);
				return deleted && inserted;
			}
			return true;
		}

		public static bool DB_Delete(DataTable dataTable, BackgroundWorker bgWorker)
		{
			if (dataTable == null)
			{
				return true;
			}
			SQLiteCommand sQLiteCommand = new SQLiteCommand(ClsDB.cn_New);
			sQLiteCommand.CommandText = "DELETE FROM " + dataTable.TableName + ";";
			using (sQLiteCommand)
			{
				try
				{
					Console.WriteLine(sQLiteCommand.CommandText.ToString());
					Console.WriteLine(sQLiteCommand.ExecuteNonQuery().ToString());
				}
				catch (SQLiteException ex)
				{
					bgWorker.ReportProgress(0, "");
					bgWorker.ReportProgress(0, "--レコード削除処理--");
					bgWorker.ReportProgress(0, ex.Message);
					return false;
				}
			}
			return true;
		}

		public static bool DB_Insert(DataTable dataTable, BackgroundWorker bgWorker)
		{
			if (dataTable == null)
			{
				return false;
			}
			using (SQLiteCommand sQLiteCommand = new SQLiteCommand(ClsDB.cn_New))
			{
				foreach (DataRow row in dataTable.Rows)
				{
					if (row.RowState != DataRowState.Added)
					{
						continue;
					}
					sQLiteCommand.CommandText = "INSERT INTO " + dataTable.TableName + " (" + string.Join(",", ClsDB.Get_FieldNames(dataTable)) + ") VALUES (" + ClsDB.Get_Values(row, Name_Flag: false, ClsDB.Get_FieldNames(dataTable)) + ")";
					try
					{
						sQLiteCommand.ExecuteNonQuery();
					}
					catch (SQLiteException ex)
					{
						bgWorker.ReportProgress(0, "");
						bgWorker.ReportProgress(0, "--レコード登録処理--");
						bgWorker.ReportProgress(0, ex.Message);
						return false;
					}
				}
			}
			return true;
		}
	}
	internal static class ClsDB
	{
		private class rowdata
		{
			public string RowName { get; set; }

			public object data { get; set; }

			public Type datatype { get; set; }
		}

		private static string[] DBName_Str;

		private static string[] Old_DBName_Str;

		public static SQLiteConnection cn_New;

		public static SQLiteConnection cn_Old;

		static ClsDB()
		{
			DBName_Str = new string[Enum.GetValues(typeof(DBName)).Length];
			Old_DBName_Str = new string[Enum.GetValues(typeof(DBName)).Length];
			cn_New = null;
			cn_Old = null;
			DBName_Str = new string[23]
			{
				DBName_Str[0] = "kihon",
				DBName_Str[1] = "SyokuinDaityou",
				DBName_Str[2] = "Gakka",
				DBName_Str[3] = "Holidays",
				DBName_Str[4] = "Katei",
				DBName_Str[5] = "KinmuJyoukyou",
				DBName_Str[6] = "KinmuSeirisya",
				DBName_Str[7] = "KoumuBunsyou",
				DBName_Str[8] = "Kyouka",
				DBName_Str[9] = "Syoku",
				DBName_Str[10] = "Zokugara",
				DBName_Str[11] = "HuyouDaityou",
				DBName_Str[12] = "Zaigaku",
				DBName_Str[13] = "Hikansan",
				DBName_Str[14] = "Jidouteategaku",
				DBName_Str[15] = "TuukinDaityou",
				DBName_Str[16] = "Tuukin",
				DBName_Str[17] = "Teikiken",
				DBName_Str[18] = "Kurikoshi",
				DBName_Str[19] = "ShinkiNenkyuu",
				DBName_Str[20] = "Kessaisya",
				DBName_Str[21] = "Jidouteate",
				DBName_Str[22] = "Post_Address"
			};
			Old_DBName_Str = new string[23]
			{
				Old_DBName_Str[0] = "BasicInfo",
				Old_DBName_Str[1] = "SyokuinDaichoC",
				Old_DBName_Str[2] = "Gakka",
				Old_DBName_Str[3] = "Holidays",
				Old_DBName_Str[4] = "Katei",
				Old_DBName_Str[5] = "KinmuJyokyoC",
				Old_DBName_Str[6] = "KinmuSeirisya",
				Old_DBName_Str[7] = "KoumuBunsyou",
				Old_DBName_Str[8] = "Kyouka",
				Old_DBName_Str[9] = "Syokumei",
				Old_DBName_Str[10] = "Zokugara",
				Old_DBName_Str[11] = "FuyouDaichoC",
				Old_DBName_Str[12] = "YouSyoCyuKo",
				Old_DBName_Str[13] = "JikanKyuDaykansan",
				Old_DBName_Str[14] = "JidoTeateSikyuGakuSet",
				Old_DBName_Str[15] = "TuukinDaicyo",
				Old_DBName_Str[16] = "Tuukin",
				Old_DBName_Str[17] = "Teikiken",
				Old_DBName_Str[18] = "KurikosiDayC",
				Old_DBName_Str[19] = "SinsaiHoliday",
				Old_DBName_Str[20] = "Kessaisya",
				Old_DBName_Str[21] = "JidoTeateCalcHozonC",
				Old_DBName_Str[22] = ""
			};
		}

		public static string Get_DBName(DBName dBName, DBVersion dBVersion = DBVersion.新DB)
		{
			if (dBVersion == DBVersion.新DB)
			{
				return DBName_Str[(int)dBName];
			}
			return Old_DBName_Str[(int)dBName];
		}

		public static string sb_Ini(DBVersion dBVersion = DBVersion.新DB)
		{
			SQLiteConnectionStringBuilder sQLiteConnectionStringBuilder = new SQLiteConnectionStringBuilder();
			switch (dBVersion)
			{
			case DBVersion.旧DB:
				sQLiteConnectionStringBuilder.DataSource = StaticDB.Old_DBPathName;
				break;
			case DBVersion.新DB:
				sQLiteConnectionStringBuilder.DataSource = StaticDB.DBPathName;
				break;
			}
			Console.WriteLine(sQLiteConnectionStringBuilder.ToString());
			return sQLiteConnectionStringBuilder.ToString();
		}

		public static DataTable SelectDB_Schema(DBVersion dBVersion, DBName dBName, bool rowid_Flag = false)
		{
			SQLiteConnection sQLiteConnection = cn_New;
			switch (dBVersion)
			{
			case DBVersion.旧DB:
				sQLiteConnection = cn_Old;
				break;
			case DBVersion.新DB:
				sQLiteConnection = cn_New;
				break;
			}
			DataTable dataTable = new DataTable();
			SQLiteCommand sQLiteCommand = new SQLiteCommand
			{
				CommandText = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + DBName_Str[(int)dBName] + " Limit 0;"
			};
			try
			{
				using (SQLiteDataAdapter sQLiteDataAdapter = new SQLiteDataAdapter(sQLiteCommand.CommandText, sQLiteConnection))
				{
					sQLiteDataAdapter.Fill(dataTable);
				}
			}
			finally
			{
				if (sQLiteCommand != null)
				{
					sQLiteCommand.Dispose();
				}
			}
			dataTable.TableName = DBName_Str[(int)dBName];
			return dataTable;
		}

		public static DataTable SelectDB(DBVersion dBVersion, DBName dBName, string ORDERBY = null)
		{
			string sQL = "SELECT * FROM " + Get_DBName(dBName, dBVersion) + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : (" ORDER BY " + ORDERBY));
			return Get_Table(dBVersion, sQL);
		}

		public static DataTable SelectDB_Where(DBVersion dBVersion, DBName dBName, string WHERE, string ORDERBY = null)
		{
			string sQL = "SELECT * FROM " + Get_DBName(dBName, dBVersion) + (string.IsNullOrWhiteSpace(WHERE) ? "" : (" WHERE " + WHERE)) + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : (" ORDER BY " + ORDERBY));
			return Get_Table(dBVersion, sQL);
		}

		private static DataTable Get_Table(DBVersion dBVersion, string SQL)
		{
			SQLiteConnection sQLiteConnection = cn_New;
			switch (dBVersion)
			{
			case DBVersion.旧DB:
				sQLiteConnection = cn_Old;
				break;
			case DBVersion.新DB:
				sQLiteConnection = cn_New;
				break;
			}
			DataTable dataTable = new DataTable();
			SQLiteCommand sQLiteCommand = new SQLiteCommand();
			sQLiteCommand.CommandText = SQL;
			using (sQLiteCommand)
			{
				using (SQLiteDataAdapter sQLiteDataAdapter = new SQLiteDataAdapter(sQLiteCommand.CommandText, sQLiteConnection))
				{
					sQLiteDataAdapter.Fill(dataTable);
				}
			}
			return dataTable;
		}

		public static bool DB_Check(DBVersion dBVersion, string File_Name)
		{
			List<string> list = null;
			list = ((dBVersion != DBVersion.新DB) ? new List<string>
			{
				"'BasicInfo'", "'Gakunen'", "'NenreiHyo'", "'Kukan'", "'Teikiken'", "'Gakka'", "'Katei'", "'KoumuBunsyou'", "'Kyouka'", "'Menkyo'",
				"'Tuukin'", "'Zokugara'", "'JidoTeateSikyuGakuSet'", "'JidoTeateSikyuGakuSetC'", "'JikanKyuDaykansan'", "'SinsaiHoliday'", "'TuukinDaicyo'", "'FuyouDaichoCDell'", "'SyokuinDaichoCDell'", "'YouSyoCyuKo'",
				"'Umu'", "'Class'", "'Kessaisya'", "'KinmuSeirisya'", "'SyokuinDaichoC'", "'FuyouDaichoC'", "'JidoTeateCalcHozonC'", "'Syokumei'", "'KurikosiDayC'", "'Holidays'",
				"'KinmuJyokyoC'"
			} : new List<string>
			{
				"'Gakka'", "'Katei'", "'KoumuBunsyou'", "'Kyouka'", "'Zokugara'", "'Zaigaku'", "'KinmuSeirisya'", "'Hikansan'", "'Jidouteategaku'", "'TuukinDaityou'",
				"'Tuukin'", "'TeikiKen'", "'ShinkiNenkyuu'", "'Kurikoshi'", "'Kessaisya'", "'Holidays'", "'Syoku'", "'KinmuJyoukyou'", "'Jidouteate'", "'HuyouDaityou'",
				"'SyokuinDaityou'"
			});
			if (!File.Exists(File_Name))
			{
				return false;
			}
			try
			{
				SQLiteConnectionStringBuilder sQLiteConnectionStringBuilder = new SQLiteConnectionStringBuilder();
				sQLiteConnectionStringBuilder.DataSource = File_Name;
				DataTable dataTable = new DataTable();
				using (SQLiteConnection sQLiteConnection = new SQLiteConnection(sQLiteConnectionStringBuilder.ToString()))
				{
					SQLiteCommand sQLiteCommand = new SQLiteCommand();
					sQLiteCommand.CommandText = "select name from sqlite_master where type='table';";
					using (sQLiteCommand)
					{
						using (SQLiteDataAdapter sQLiteDataAdapter = new SQLiteDataAdapter(sQLiteCommand.CommandText, sQLiteConnection))
						{
							sQLiteDataAdapter.Fill(dataTable);
						}
					}
				}
				if (dataTable.Select("name IN (" + string.Join(",", list) + ")").Count() != list.Count)
				{
					return false;
				}
			}
			catch (SQLiteException ex)
			{
				Console.WriteLine(ex.ToString());
				return false;
			}
			return true;
		}

		public static string[] Get_FieldNames(DataTable dataTable)
		{
			if (dataTable == null)
			{
				return null;
			}
			List<string> list = new List<string>();
			foreach (DataColumn column in dataTable.Columns)
			{
				list.Add(column.ColumnName);
			}
			return list.ToArray();
		}

		public static string Get_Values(DataRow row, bool Name_Flag, params string[] Field_List)
		{
			if (row == null || row.RowState == DataRowState.Deleted)
			{
				return null;
			}
			List<rowdata> list = new List<rowdata>();
			foreach (DataColumn column in row.Table.Columns)
			{
				if (Field_List.Contains(column.ColumnName))
				{
					list.Add(new rowdata
					{
						RowName = column.ColumnName,
						data = row[column],
						datatype = column.DataType
					});
				}
			}
			List<string> values = new List<string>();
			foreach (rowdata item in list)
			{
				if (string.IsNullOrWhiteSpace(item.data.ToString()))
				{
					item.data = null;
				}
				switch (item.datatype.Name)
				{
				case "DateTime":
				{
					string namePrefix;
					if (!Name_Flag)
					{
						namePrefix = "";
					}
					else
					{
						namePrefix = item.RowName + " = ";
					}
					values.Add(namePrefix + ((item.data == null) ? "null" : ("'" + ((DateTime)item.data).ToSQLiteDateString() + "'")));
					break;
				}
				case "String":
				{
					string namePrefix;
					if (!Name_Flag)
					{
						namePrefix = "";
					}
					else
					{
						namePrefix = item.RowName + " = ";
					}
					values.Add(namePrefix + ((item.data == null) ? "null" : ("'" + item.data.ToString().Replace("'", "''") + "'")));
					break;
				}
				case "Int32":
				case "Int64":
				{
					string namePrefix;
					if (!Name_Flag)
					{
						namePrefix = "";
					}
					else
					{
						namePrefix = item.RowName + " = ";
					}
					values.Add(namePrefix + ((item.data == null) ? "null" : item.data.ToString()));
					break;
				}
				case "Double":
				{
					string namePrefix;
					if (!Name_Flag)
					{
						namePrefix = "";
					}
					else
					{
						namePrefix = item.RowName + " = ";
					}
					values.Add(namePrefix + ((item.data == null) ? "null" : item.data.ToString()));
					break;
				}
				case "Boolean":
				{
					string namePrefix;
					if (!Name_Flag)
					{
						namePrefix = "";
					}
					else
					{
						namePrefix = item.RowName + " = ";
					}
					values.Add(namePrefix + ((item.data == null) ? "null" : (bool.Parse(item.data.ToString()) ? "1" : "0")));
					break;
				}
				default:
					MessageBox.Show("処理が記述されていないデータ型です。");
					break;
				}
			}
			return string.Join(",", values);
		}
	}
	public enum DBName
	{
		基本情報,
		職員台帳,
		学科,
		祝日,
		課程,
		勤務状況,
		勤務整理者,
		校務分掌,
		教科,
		職,
		続柄,
		扶養台帳,
		在学,
		日換算,
		児童手当額,
		通勤台帳,
		通勤,
		定期券,
		繰越台帳,
		新規採用年休,
		決裁者,
		児童手当,
		住所録
	}
	public enum DBVersion
	{
		旧DB,
		新DB
	}
}
