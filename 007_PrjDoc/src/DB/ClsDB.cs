/*
 * Maps each DBName value to a SQLite table and its column lists, and reads and writes those tables
 * through System.Data.SQLite, opening a new connection for almost every call. Reads build SQL text
 * from the table name plus optional WHERE and ORDER BY fragments and return DataTables named after
 * the table. Writes go back through DB_ProcAsync, which turns a DataTable's deleted, modified and
 * added rows into DELETE, UPDATE and INSERT statements inside one transaction. TableCheckAsync
 * uses the column lists from FieldName and the CREATE TABLE text in CreateTable to rebuild a table
 * whose columns differ. The connection string comes from StaticDB.DBPathName unless a file path is
 * passed in.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Threading.Tasks;
using System.Windows.Forms;

using PrjDoc.Common;
using PrjDoc.DBIni;

namespace PrjDoc.DB
{

	/// <summary>
	/// Every method that takes a DBName turns it into the table name through DBName_Str, so a new
	/// enum member needs an entry there, a FieldName list and a CreateTable case to be usable
	/// throughout.
	/// </summary>
	internal static class ClsDB
	{
		// 　DB列挙体順に並べること。
		private static string[] DBName_Str;

		static ClsDB()
		{
			// The array is sized by the number of enum members and indexed by their integer
			// values, so those values must run from zero without gaps. Any member not assigned
			// below, such as 文書CSV取込, keeps a null entry.
			DBName_Str = new string[Enum.GetValues(typeof(DBName)).Length];
			// 添え字は列挙体から引っ張ってくる
			DBName_Str[(int)DBName.文書] = "文書";
			DBName_Str[(int)DBName.定型文] = "定型文";
			DBName_Str[(int)DBName.発信人] = "発信人";
			DBName_Str[(int)DBName.受信人] = "受信人";
			DBName_Str[(int)DBName.開催地] = "開催地";
			DBName_Str[(int)DBName.場所] = "場所";
			DBName_Str[(int)DBName.配布先] = "配布先";
			DBName_Str[(int)DBName.保存年] = "保存年";
			DBName_Str[(int)DBName.大分類] = "大分類";
			DBName_Str[(int)DBName.中分類] = "中分類";
			DBName_Str[(int)DBName.小分類] = "小分類";
		}


		/// <summary>
		/// Returns the table name used in every SQL string built by this class.
		/// </summary>
		public static string Get_DBName(DBName dBName)
		{
			return DBName_Str[(int)dBName];
		}

		/// <summary>
		/// Returns Japanese display labels for a table's columns. The lists need not match the
		/// physical columns one to one: 小分類 has 10 labels here but 12 columns in FieldName. 文書CSV取込
		/// has a label list but no table. Any other value gives null.
		/// </summary>
		public static string[]? Field_JpName(DBName dBName)
		{
			switch (dBName)
			{
				case DBName.発信人:
					return new string[] { "コード", "発信人" };
				case DBName.受信人:
					return new string[] { "コード", "受信人" };
				case DBName.場所:
					return new string[] { "コード", "場所" };
				case DBName.開催地:
					return new string[] { "コード", "開催地" };
				case DBName.配布先:
					return new string[] { "コード", "配布先" };
				case DBName.大分類:
					return new string[] { "コード", "大分類名" };
				case DBName.中分類:
					return new string[] { "大分類コード", "コード", "中分類名" };
				case DBName.小分類:
					return new string[] { "大分類コード", "中分類コード", "小分類コード", "分類名", "簿番", "簿冊名", "保管期間", "保管庫番号", "備　考", "係　名" };
				case DBName.保存年:
					return new string[] { "コード", "保存年" };
				case DBName.定型文:
					return new string[] { "定型区分コード", "コード", "定型文" };
				case DBName.文書:
					return new string[] { "年度", "発行番号", "発行日付", "受付日付", "文書番号", "枝番", "発送日付", "発信人", "受信人", "題名",
						"大分類", "中分類", "小分類", "保存期限", "回答期限", "出張日付1", "記号1", "出張日付2", "記号2", "出張日付3", "記号3", "出張日付4", "開催地", "場所", "出会者1", "出会者2",
						"配布先", "その他", "備考", "配布日付", "発送方法", "刊行物", "flnm", "伺い内容" };
				case DBName.文書CSV取込:
					return new string[] { "年度", "発行番号", "発行日付", "受付日付", "発送日付", "発信人", "受信人", "題名",
						"大分類", "中分類", "小分類", "保存期限", "回答期限", "出張日付1", "記号1", "出張日付2", "記号2", "出張日付3", "記号3", "出張日付4", "開催地", "場所", "出会者1", "出会者2",
						"配布先", "その他", "備考", "配布日付", "発送方法", "伺い内容" };
				default: return null;
			}
		}

		/// <summary>
		/// Returns the physical column names in table order, which must match the CREATE TABLE text
		/// in CreateTable because TableCheckAsync compares them position by position. 文書 and
		/// 文書CSV取込 have no entry and give null.
		/// </summary>
		public static string[]? FieldName(DBName dBName)
		{
			switch (dBName)
			{
				case DBName.発信人:
					return new string[] { "ID", "Name" };
				case DBName.受信人:
					return new string[] { "ID", "Name" };
				case DBName.場所:
					return new string[] { "ID", "Name" };
				case DBName.開催地:
					return new string[] { "ID", "Name" };
				case DBName.配布先:
					return new string[] { "ID", "Name" };
				case DBName.大分類:
					return new string[] { "ID", "Name" };
				case DBName.中分類:
					return new string[] { "ID", "ID2", "Name" };
				case DBName.小分類:
					return new string[] { "ID", "ID2", "ID3", "大分類", "中分類", "簿番", "Name", "簿冊名", "保存期間", "保管庫番号", "備考", "係名" };
				case DBName.保存年:
					return new string[] { "ID", "Name" };
				case DBName.定型文:
					return new string[] { "ID", "ID2", "定型文" };
				default: return null;
			}
		}

		// テーブルのチェックと修正　テーブル定義が変わった場合に修正する
		public async static Task TableCheckAsync(DBName dBName)
		{
			// Reads only the column layout of the live table and compares its count, then each
			// name in order, with FieldName. Example: a 中分類 table holding ID and Name has 2
			// columns against the 3 expected, so it is rebuilt.
			bool ContainsFlag = true;
			DataTable schemaTable = await SelectDB_SchemaAsync(dBName);
			int idx = 0;

			if (schemaTable.Columns.Count != FieldName(dBName)!.Length)
			{
				ContainsFlag = false;
			}
			else
			{
				foreach (string f in FieldName(dBName)!)
				{
					if (schemaTable.Columns[idx++].ColumnName != f)
					{
						ContainsFlag = false;
						break;
					}
				}
			}
			if (ContainsFlag)
			{
				return;
			}

			// The old rows are read before the rename, while the table still has its own name.
			DataTable OldDataTable = await SelectDBAsync(dBName);
			// 旧テーブルは新テーブルへの登録が済むまで残し、失敗すれば元に戻す
			string Name = "[" + DBName_Str[(int)dBName] + "]", OldName = "[" + DBName_Str[(int)dBName] + "_old]";
			// Renaming rather than dropping keeps the old data until the copy into the new table
			// has succeeded.
			await Execute_SQLAsync(dBName, @"ALTER TABLE " + Name + " RENAME TO " + OldName);

			// Creates the table again from the current definition in CreateTable, under the
			// original name.
			AddTable(StaticDB.DBPathName!, dBName);
			bool Copied = false;
			try
			{
				// The empty schema table is named after the table, which DB_ProcAsync uses as the
				// INSERT target. Its columns come in the new table's order, which the plain INSERT
				// ... VALUES statements rely on.
				DataTable NewDataTable = await SelectDB_SchemaAsync(dBName);
				foreach (DataRow row in OldDataTable.Rows)
				{
					DataRow newrow = NewDataTable.NewRow();
					foreach (DataColumn c in NewDataTable.Columns)
					{
						// Columns found in both layouts are copied by name. New columns get NULL,
						// and columns found only in the old table are dropped. In the 中分類 example,
						// ID2 becomes NULL in every row.
						if (OldDataTable.Columns.Contains(c.ColumnName))
						{
							newrow[c.ColumnName] = row[c.ColumnName];
						}
						else
						{
							newrow[c.ColumnName] = DBNull.Value;
						}
					}
					NewDataTable.Rows.Add(newrow);
				}
				// Every copied row is in the Added state, so only the INSERT part of DB_ProcAsync
				// has any rows to work on.
				Copied = await DB_ProcAsync(dBName, NewDataTable);
			}
			finally
			{
				// On success the renamed old table is dropped. Otherwise the new table is dropped
				// and the old one is renamed back, two statements sent in one command, so the
				// database keeps its previous layout and data.
				await Execute_SQLAsync(dBName, Copied ? "DROP TABLE " + OldName : "DROP TABLE " + Name + "; ALTER TABLE " + OldName + " RENAME TO " + Name);
			}
			if (!Copied)
			{
				throw new Exception(DBName_Str[(int)dBName] + " の修正に失敗しました。");
			}
			return;
		}

		#region SQLite　共通処理
		// 接続文字列
		public static string GetConnectionString(string? DBFilePath = null)
		{
			// 戻り値 
			return "Data Source=" + ClsCommon.NetworkPathCovert(DBFilePath ?? StaticDB.DBPathName!) + ";";

		}

		// クエリ　戻り値なし
		public static int ExecuteNonQuery(string query, string? FileName = null)
		{
			// Runs one statement without a transaction and always returns 0, not the affected row
			// count. Errors reach the caller.
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
			{
				cn.Open();
				using (SQLiteCommand cmd = new SQLiteCommand(cn))
				{
					try
					{
						cmd.CommandText = query;
						cmd.ExecuteNonQuery();
					}
					catch (Exception)
					{
						throw;
					}
				}
			}

			return 0;
		}

		public static void ExecuteNonQuery(IList<string> querys, string? FileName = null)
		{
			// Runs all statements in one transaction: the first failure rolls back everything
			// already run and rethrows, and only a full pass commits.
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
			{
				cn.Open();
				using (var tran = cn.BeginTransaction())
				{
					using (SQLiteCommand cmd = new SQLiteCommand(cn))
					{
						try
						{
							foreach (string query in querys)
							{
								cmd.CommandText = query;
								cmd.ExecuteNonQuery();
							}
						}
						catch (Exception)
						{
							tran.Rollback();
							throw;
						}
						tran.Commit();
					}
				}
			}
		}


		// クエリ　戻り値あり
		public static DataTable ExecuteQuery(string query, string? FileName = null,
				[CallerMemberName] string memberName = "",
				[CallerFilePath] string sourceFilePath = "",
				[CallerLineNumber] int sourceLineNumber = 0)
		{
			// The data adapter opens and closes the connection itself. On failure the message is
			// written to the console with the calling member, file name and line, then rethrown.
			DataTable dataTable = new DataTable();
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
			{
				using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(query, cn))
				{
					try
					{
						adapter.Fill(dataTable);
					}
					catch (Exception e)
					{
						string fileName = Path.GetFileName(sourceFilePath);
						Console.WriteLine(String.Format("{0}：{1}, {2}, {3}", e.Message, memberName, fileName, sourceLineNumber));
						throw;
					}
				}
			}
			return dataTable;
		}

		public static IList<DataTable> ExecuteQuery(IList<ValueTuple<string, string>> querys, string? FileName = null,
				[CallerMemberName] string memberName = "",
				[CallerFilePath] string sourceFilePath = "",
				[CallerLineNumber] int sourceLineNumber = 0)
		{
			// Reuses one command and adapter for every query and names each result DataTable after
			// the second item of its tuple. Results come back in input order, and an error stops
			// the loop after logging.
			List<DataTable> dataTables = new List<DataTable>();
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
			{
				using (SQLiteCommand cmd = new SQLiteCommand(cn))
				{
					using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(null, cn))
					{
						foreach ((string query, string name) in querys)
						{
							try
							{
								DataTable dataTable = new DataTable(name);
								cmd.CommandText = query;
								adapter.SelectCommand = cmd;
								adapter.Fill(dataTable);
								dataTables.Add(dataTable);
							}
							catch (Exception e)
							{
								string fileName = Path.GetFileName(sourceFilePath);
								Console.WriteLine(String.Format("{0}：{1}, {2}, {3}", e.Message, memberName, fileName, sourceLineNumber));
								throw;
							}
						}
					}
				}
			}
			return dataTables;
		}


		// クエリ　戻り値なし
		public static Task<DataTable> SelectDB_SchemaAsync(DBName dBName, bool rowid_Flag = false)
		{
			// The query uses LIMIT 0, so the result has the table's columns and types but no rows.
			// With rowid_Flag the rowid column comes first. The work runs synchronously, and the
			// returned task is already complete.
			string? sql = null;
			DataTable dataTable = new DataTable();
			TaskCompletionSource<DataTable> tcs = new TaskCompletionSource<DataTable>();

			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
			{
				using (SQLiteCommand cmd = new SQLiteCommand())
				{
					sql = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + DBName_Str[(int)dBName] + " Limit 0;";
					cmd.CommandText = sql;
					using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
					{
						adapter.Fill(dataTable);
						tcs.SetResult(dataTable);
					}
				}
			}
			dataTable.TableName = DBName_Str[(int)dBName];
			return tcs.Task;
		}

		// クエリ　戻り値なし
		public static Task<DataTable> SelectDB_SchemaAsync(SQLiteConnection cn, string TableName, bool rowid_Flag = false)
		{
			// Same schema-only read on a connection supplied and owned by the caller, using any
			// table name given.
			DataTable dataTable = new DataTable();
			TaskCompletionSource<DataTable> tcs = new TaskCompletionSource<DataTable>();

			using (SQLiteCommand cmd = new SQLiteCommand())
			{
				string sql = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + TableName + " Limit 0;";
				cmd.CommandText = sql;
				using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
				{
					adapter.Fill(dataTable);
					tcs.TrySetResult(dataTable);
				}
			}
			dataTable.TableName = TableName;
			return tcs.Task;
		}

		// クエリ　戻り値なし
		public static DataTable SelectDB_Schema(SQLiteConnection cn, string TableName, bool rowid_Flag = false)
		{
			// Synchronous form of the schema read on a caller's connection.
			DataTable dataTable = new DataTable();

			using (SQLiteCommand cmd = new SQLiteCommand())
			{
				string sql = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + TableName + " Limit 0;";
				cmd.CommandText = sql;
				using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
				{
					adapter.Fill(dataTable);
				}
			}
			dataTable.TableName = TableName;
			return dataTable;
		}



		// クエリ　戻り値なし
		public async static Task<DataTable> SelectDB_SchemaAsync(string FileName, DBName dBName, bool rowid_Flag = false)
		{
			// Schema-only read on a thread-pool thread against a given database file rather than
			// StaticDB.DBPathName.
			DataTable dataTable = new DataTable();
			TaskCompletionSource<DataTable> tcs = new TaskCompletionSource<DataTable>();

			await Task.Run(() =>
			{
				using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
				{
					using (SQLiteCommand cmd = new SQLiteCommand())
					{
						string sql = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + DBName_Str[(int)dBName] + " Limit 0;";
						cmd.CommandText = sql;
						using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
						{
							adapter.Fill(dataTable);
							tcs.TrySetResult(dataTable);
						}
					}
				}
			});

			dataTable.TableName = DBName_Str[(int)dBName];
			return await tcs.Task;
		}

		// クエリ　戻り値なし
		public static DataTable SelectDB_Schema(string FileName, DBName dBName, bool rowid_Flag = false)
		{
			// Synchronous schema-only read against a given database file.
			DataTable dataTable = new DataTable();
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(FileName)))
			{
				using (SQLiteCommand cmd = new SQLiteCommand())
				{
					string sql = "SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + DBName_Str[(int)dBName] + " Limit 0;";
					cmd.CommandText = sql;
					using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
					{
						adapter.Fill(dataTable);
					}
				}
			}
			dataTable.TableName = DBName_Str[(int)dBName];
			return dataTable;
		}

		// クエリ　戻り値あり
		public static async Task<DataTable> SelectDB_RowIDAsync(DBName dBName, string? WHERE = null, string? ORDERBY = null)
		{
			// Puts rowid first in each row, so a table read this way and passed to DB_ProcAsync
			// has rowid as column 0 and is keyed on it for DELETE and UPDATE. Blank WHERE or ORDER
			// BY fragments are left out.
			string sql = "SELECT rowid, * FROM " + DBName_Str[(int)dBName] +
				(string.IsNullOrWhiteSpace(WHERE) ? "" : (" WHERE " + WHERE)).ToString() +
				(string.IsNullOrWhiteSpace(ORDERBY) ? "" : (" ORDER BY " + ORDERBY)).ToString();

			return await Get_TableAsync(dBName, sql);
		}

		/// <summary>
		/// Synchronous read of the whole table, with optional WHERE and ORDER BY text added as
		/// given.
		/// </summary>
		public static DataTable SelectDB(DBName dBName, string? WHERE = null, string? ORDERBY = null)
		{
			string? sql = null;
			string name = DBName_Str[(int)dBName];
			sql = "SELECT * FROM " + name +
					(string.IsNullOrWhiteSpace(WHERE) ? "" : " WHERE " + WHERE).ToString() +
					(string.IsNullOrWhiteSpace(ORDERBY) ? "" : " ORDER BY " + ORDERBY).ToString();

			return Get_Table(dBName, sql);
		}

		// クエリ　戻り値あり
		public static async Task<DataTable> SelectDBAsync(DBName dBName, string? WHERE = null, string? ORDERBY = null)
		{
			// Thread-pool read of the whole table. Example: WHERE "ID = 3" and ORDERBY "Name" give
			// "SELECT * FROM 場所 WHERE ID = 3 ORDER BY Name".
			string? sql = null;
			string name = DBName_Str[(int)dBName];

			sql = "SELECT * FROM " + name +
					(string.IsNullOrWhiteSpace(WHERE) ? "" : " WHERE " + WHERE).ToString() +
					(string.IsNullOrWhiteSpace(ORDERBY) ? "" : " ORDER BY " + ORDERBY).ToString();

			return await Get_TableAsync(dBName, sql);
		}

		/// <summary>
		/// DBからデータを抽出する
		/// </summary>
		/// <param name="dBName">対象テーブル名</param>
		/// <param name="WHERE">抽出条件</param>
		/// <returns>抽出結果 DataTable</returns>
		public static async Task<DataTable> SelectDB_WhereAsync(DBName dBName, string WHERE, string? ORDERBY = null)
		{
			string? sql = null;

			sql = "SELECT * FROM " + DBName_Str[(int)dBName] +
					(string.IsNullOrWhiteSpace(WHERE) ? "" : " WHERE " + WHERE).ToString() +
					(string.IsNullOrWhiteSpace(ORDERBY) ? "" : " ORDER BY " + ORDERBY).ToString();

			// Writes the finished SQL to the console before running it.
			Console.WriteLine(sql);
			return await Get_TableAsync(dBName, sql);
		}


		/// <summary>
		/// Returns null when no database path has been set, so callers must check the result. The
		/// DataTable is named after the table whatever the SQL selects.
		/// </summary>
		private static DataTable Get_Table(DBName dBName, string SQL)
		{
			if (StaticDB.DBPathName == null)
			{
				return null!;
			}
			DataTable dataTable = new DataTable();
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
			{
				cn.Open();
				using (SQLiteCommand cmd = new SQLiteCommand() { CommandText = SQL })
				{
					using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
					{
						adapter.Fill(dataTable);
					}
				}
			}
			dataTable.TableName = DBName_Str[(int)dBName];
			return dataTable;
		}

		/// <summary>
		/// Thread-pool form of Get_Table, with the same null result when no database path is set.
		/// </summary>
		private static async Task<DataTable> Get_TableAsync(DBName dBName, string SQL)
		{
			if (StaticDB.DBPathName == null)
			{
				return null!;
			}
			DataTable DataTable = new DataTable();
			TaskCompletionSource<DataTable> tcs = new TaskCompletionSource<DataTable>();

			await Task.Run(() =>
			{
				using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
				{
					cn.Open();
					using (SQLiteCommand cmd = new SQLiteCommand() { CommandText = SQL })
					{
						using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
						{
							adapter.Fill(DataTable);
							tcs.TrySetResult(DataTable);
						}
					}
				}
			});
			DataTable.TableName = DBName_Str[(int)dBName];
			return await tcs.Task;
		}

		/// <summary>
		/// Runs any SELECT text and gives null for blank text. The result is named after dBName
		/// even when the SQL reads another table.
		/// </summary>
		public static DataTable? SelectDB_SQL(DBName dBName, string sql_str)
		{
			if (string.IsNullOrWhiteSpace(sql_str))
			{
				return null;
			}

			DataTable dataTable = new DataTable();
			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
			{
				cn.Open();
				using (SQLiteCommand cmd = new SQLiteCommand() { CommandText = sql_str })
				{
					using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
					{
						adapter.Fill(dataTable);
					}
				}
			}
			dataTable.TableName = DBName_Str[(int)dBName];
			return dataTable;
		}

		/// <summary>
		/// Returns false for blank SQL or a SQLiteException, which is logged to the console, and
		/// true after the statement runs. The dBName argument is not used to pick the database,
		/// which is always StaticDB.DBPathName.
		/// </summary>
		public static async Task<bool> Execute_SQLAsync(DBName dBName, string sql_str)
		{
			TaskCompletionSource<bool> tcs = new TaskCompletionSource<bool>();

			if (string.IsNullOrWhiteSpace(sql_str))
			{
				tcs.TrySetResult(false);
				return await tcs.Task;
			}

			await Task.Run(() =>
			{
				using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
				{
					cn.Open();
					using (SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = sql_str })
					{
						try
						{
							Console.WriteLine(cmd.CommandText);
							cmd.ExecuteNonQuery();
							tcs.TrySetResult(true);
							return tcs.Task;
						}
						catch (SQLiteException ex)
						{
							Console.WriteLine(ex.ToString());
							tcs.TrySetResult(false);
							return tcs.Task;
						}
					}
				}
			});
			// The result has already been set inside the task, so this call has no effect unless
			// nothing set it there.
			tcs.TrySetResult(true);
			return await tcs.Task;
		}

		// Dataテーブル情報取得
		public async static Task<List<string>> Get_DB_FieldsAsync(DBName dBName, bool rowid_Flag = false)
		{
			// Column names in table order, read from the schema-only query. DB_InsertAsync and
			// DB_UpdateAsync use this list to choose which row values go into their SQL.
			DataTable dataTable = await SelectDB_SchemaAsync(dBName, rowid_Flag);

			List<string> Fields = new List<string>();
			await Task.Run(() =>
			{
				foreach (DataColumn dataColumn in dataTable.Columns)
				{
					Fields.Add(dataColumn.ColumnName);
				}
			});
			return Fields;
		}

		// Dataテーブル情報取得
		public async static Task<List<string>> Get_DB_FieldsAsync(SQLiteConnection cn, string TableName, bool rowid_Flag = false)
		{
			// Same column-name list from a table on a caller's connection.
			DataTable dataTable = await SelectDB_SchemaAsync(cn, TableName, rowid_Flag);

			List<string> Fields = new List<string>();
			await Task.Run(() =>
			{
				foreach (DataColumn dataColumn in dataTable.Columns)
				{
					Fields.Add(dataColumn.ColumnName);
				}
			});
			return Fields;
		}

		// Dataテーブル情報取得
		public static List<string> Get_DB_Fields(SQLiteConnection cn, string TableName, bool rowid_Flag = false)
		{
			// Synchronous column-name list for a table on a caller's connection.
			DataTable dataTable = SelectDB_Schema(cn, TableName, rowid_Flag);

			List<string> Items = new List<string>();
			foreach (DataColumn dataColumn in dataTable.Columns)
			{
				Items.Add(dataColumn.ColumnName);
			}
			return Items;
		}

		/// <summary>
		/// Holds one column's name, value and .NET type while Get_Values turns it into SQL text.
		/// </summary>
		private class rowdata
		{
			public string RowName { get; set; }
			public object? data { get; set; }
			public Type datatype { get; set; }
		}

		//	DateTime型、String型選別　Field_List:選別対象フィールド
		public static string? Get_Values(DataRow row, bool Name_Flag, List<string> Field_List)
		{
			// Turns a row into a comma-separated SQL value list. Only columns named in Field_List
			// are used, in the DataTable's own column order. Deleted rows, or no row, give null.
			if (row == null || row.RowState == DataRowState.Deleted)
			{
				return null;
			}

			List<rowdata> Row_Array = new List<rowdata>();

			foreach (DataColumn column in row.Table.Columns)
				if (Field_List.Contains(column.ColumnName))
				{
					Row_Array.Add(new rowdata() { RowName = column.ColumnName, data = row[column], datatype = column.DataType });
				}

			List<string> ret = new List<string>();
			foreach (var dat in Row_Array)
			{
				// Blank or whitespace text and DBNull become SQL null. Example: a string column
				// holding "" is written as null, not ''.
				if (string.IsNullOrWhiteSpace(dat.data?.ToString()))
				{
					dat.data = null;
				}
				// The switch follows the DataTable column type. Strings have single quotes
				// doubled, so O'Neil becomes 'O''Neil'. Booleans become 1 or 0. With Name_Flag
				// each item reads "column = value" for an UPDATE SET list.
				switch (dat.datatype.Name)
				{
					case "DateTime":
						ret.Add((Name_Flag ? dat.RowName + " = " : "") +
							(dat.data == null ? "null" : "'" + ((DateTime)dat.data).ToSQLiteDateString() + "'"));
						break;
					case "String":
						ret.Add((Name_Flag ? dat.RowName + " = " : "") +
							(dat.data == null ? "null" : "'" + dat.data.ToString()!.Replace("'", "''") + "'"));
						break;
					case "Int32":
					case "Int64":
						ret.Add((Name_Flag ? dat.RowName + " = " : "") +
							(dat.data == null ? "null" : dat.data.ToString()));
						break;
					case "Double":
						ret.Add((Name_Flag ? dat.RowName + " = " : "") +
							(dat.data == null ? "null" : dat.data.ToString()));
						break;
					case "Boolean":
						ret.Add((Name_Flag ? dat.RowName + " = " : "") +
							(dat.data == null ? "null" : (bool.Parse(dat.data.ToString()) ? "1" : "0")));
						break;
					default:
						// A column of any other type is left out of the list after this message,
						// so the list is one item shorter than the columns it was given.
						MessageBox.Show("処理が記述されていないデータ型です。");
						break;
				}
			}
			return string.Join(",", ret);
		}


		/// <summary>
		/// Runs the deletes, updates and inserts on one connection in one transaction and commits
		/// only if all three succeed. All three steps run even after one fails. A null table
		/// returns false without touching the database.
		/// </summary>
		public async static Task<bool> DB_ProcAsync(DBName dBName, DataTable? dataTable)
		{
			if (dataTable == null)
			{
				return false;
			}

			using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(null)))
			{
				cn.Open();
				bool result_delete, result_update, result_insert;
				using (var tran = cn.BeginTransaction())
				{
					result_delete = await DB_DeleteAsync(dBName, cn, dataTable);
					result_update = await DB_UpdateAsync(dBName, cn, dataTable);
					result_insert = await DB_InsertAsync(dBName, cn, dataTable);
					if (result_delete && result_insert && result_update)
					{
						tran.Commit();
					}
					else
					{
						tran.Rollback();
					}
				}
				cn.Close();
				return result_delete && result_update && result_insert;
			}
		}


		/// <summary>
		/// Keys on the DataTable's first column, or on rowid when the table was read with it. Every
		/// database row whose key equals the deleted row's value is removed.
		/// </summary>
		private async static Task<bool> DB_DeleteAsync(DBName dBName, SQLiteConnection cn, DataTable dataTable)
		{
			if (dataTable == null)
			{
				return false;
			}

			string ID = dataTable.Columns[0].ColumnName!;
			DataView nView = new DataView(dataTable);
			nView.RowStateFilter = DataViewRowState.Deleted;

			return await Task.Run(() =>
			{
				foreach (DataRowView drView in nView)
				{
					// For a view filtered to deleted rows, the row view gives the original values,
					// which is where this key comes from.
					SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = @"DELETE FROM " + dataTable.TableName + @" WHERE " + ID + @" = @id" };
					cmd.Parameters.AddWithValue("@id", drView[0]);
					using (cmd)
					{
						try
						{
							Console.WriteLine(cmd.CommandText.ToString());
							Console.WriteLine(cmd.ExecuteNonQuery().ToString());
						}
						catch (SQLiteException ex)
						{
							Console.WriteLine(ex.ToString());
							return false;
						}
					}
				}
				return true;
			});
		}

		/// <summary>
		/// Uses a plain INSERT ... VALUES with no column list, so the values must cover the table's
		/// columns in order. The field list is read on a separate connection from the live table,
		/// which leaves rowid out.
		/// </summary>
		private async static Task<bool> DB_InsertAsync(DBName dBName, SQLiteConnection cn, DataTable dataTable)
		{
			if (dataTable == null)
			{
				return false;
			}
			List<string> DB_Fields = await Get_DB_FieldsAsync(dBName);
			DataView nView = new DataView(dataTable);
			nView.RowStateFilter = DataViewRowState.Added;

			return await Task.Run(() =>
			{
				foreach (DataRowView drView in nView)
				{
					// A SQLiteException stops the loop and returns false, and DB_ProcAsync then
					// rolls back the whole transaction.
					SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = @"INSERT INTO " + dataTable.TableName + @" VALUES (" + Get_Values(drView.Row, false, DB_Fields) + ");" };
					using (cmd)
					{
						try
						{
							Console.WriteLine(cmd.CommandText);
							cmd.ExecuteNonQuery();
						}
						catch (SQLiteException ex)
						{
							Console.WriteLine(ex.ToString());
							return false;
						}
					}
				}
				return true;
			});
		}

		/// <summary>
		/// Rewrites every listed column of each modified row, the key column included, using "name
		/// = value" pairs from Get_Values.
		/// </summary>
		private async static Task<bool> DB_UpdateAsync(DBName dBName, SQLiteConnection cn, DataTable dataTable)
		{
			if (dataTable == null)
			{
				return false;
			}
			List<string> DB_Fields = await Get_DB_FieldsAsync(dBName);
			string ID = dataTable.Columns[0].ColumnName!;
			DataView nView = new DataView(dataTable);
			nView.RowStateFilter = DataViewRowState.ModifiedCurrent;
			return await Task.Run(() =>
			{
				foreach (DataRowView drView in nView)
				{
					SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = @"UPDATE " + dataTable.TableName + @" SET " + Get_Values(drView.Row, true, DB_Fields) + " WHERE " + ID + " = @id" };
					// 行はキーを変える前の値で探す
					cmd.Parameters.AddWithValue("@id", drView.Row[0, DataRowVersion.Original]);
					using (cmd)
					{
						try
						{
							Console.WriteLine(cmd.CommandText);
							cmd.ExecuteNonQuery();
						}
						catch (SQLiteException ex)
						{
							Console.WriteLine(ex.ToString());
							return false;
						}
					}
				}
				return true;
			});
		}

		// :SQLiteテーブル作成
		public static bool AddTable(string _FIleName, DBName dBName)
		{
			// Opens the given file and creates one table. CreateTable errors, such as the table
			// already existing, are rethrown.
			bool result = false;
			using (var cn = new SQLiteConnection(GetConnectionString(_FIleName)))
			{
				cn.Open();
				try
				{
					result = CreateTable(cn, dBName);
				}
				catch (SQLiteException)
				{
					throw;
				}
				cn.Close();
			}
			return result;
		}


		/// <summary>  DB新規作成
		/// </summary>
		public async static Task<bool> CreateNewDBAsync(string _FIleName, DBName dBName)
		{
			// Creates an empty database file at the path, then only the one table for dBName, on a
			// thread-pool thread.
			bool result = false;
			await Task.Run(() =>
			{
				//***SQLiteファイル・データベースの作成  SQLiteConnectionを使用する場合
				SQLiteConnection.CreateFile(_FIleName);

				using (var cn = new SQLiteConnection(GetConnectionString(_FIleName)))
				{
					cn.Open();
					try
					{
						result = CreateTable(cn, dBName);
					}
					catch
					{
						throw;
					}
					cn.Close();
				}
			});
			return result;
		}

		/// <summary>DB新規作成
		/// </summary>
		public static async Task<bool> CreateNewDBAsync(string _FIleName)
		{
			// Creates the file first, outside the task, then creates a table for every enum
			// member. Members without a CreateTable case are skipped, and an error on any table
			// stops the rest.
			try
			{
				SQLiteConnection.CreateFile(_FIleName);
			}
			catch
			{
				throw;
			}
			return await Task.Run(() =>
			{
				using (var cn = new SQLiteConnection(GetConnectionString(_FIleName)))
				{
					cn.Open();
					foreach (DBName dBName in Enum.GetValues(typeof(DBName)))
					{
						try
						{
							CreateTable(cn, dBName);
						}
						catch (SQLiteException)
						{
							throw;
						}
					}
					cn.Close();
				}
				return true;
			});
		}

		// :SQLiteステートメント実行
		private static bool CreateTable(SQLiteConnection cn, DBName dBName)
		{
			// Holds the CREATE TABLE text for each table, whose column order must match FieldName.
			// There is no IF NOT EXISTS, so an existing table makes the command throw, which is
			// logged and rethrown. A DBName without a case creates nothing and still returns true.
			string? sql = null;
			switch (dBName)
			{
				case DBName.場所:
					sql = @"CREATE TABLE [場所] (
                        [ID] INTEGER,
                        [Name] TEXT
                        );";
					break;
				case DBName.開催地:
					sql = @"CREATE TABLE [開催地] (
                    [ID] INTEGER,
                    [Name] TEXT
                    );";
					break;
				case DBName.受信人:
					sql = @"CREATE TABLE [受信人] (
                    [ID] INTEGER,
                    [Name] TEXT
                    );";
					break;
				case DBName.大分類:
					sql = @"CREATE TABLE [大分類] (
                    [ID] TEXT,
                    [Name] TEXT
                    );";
					break;
				case DBName.中分類:
					sql = @"CREATE TABLE [中分類] (
                    [ID] TEXT,
                    [ID2] TEXT,
                    [Name] TEXT
                    );";
					break;
				case DBName.小分類:
					sql = @"CREATE TABLE [小分類] (
                    [ID] TEXT,
                    [ID2] TEXT,
                    [ID3] TEXT,
                    [大分類] TEXT,
                    [中分類] TEXT,
                    [簿番] INTEGER,
                    [Name] TEXT,
                    [簿冊名] TEXT,
                    [保存期間] TEXT,
                    [保管庫番号] TEXT,
                    [備考] TEXT,
                    [係名] TEXT
                    );";
					break;
				case DBName.定型文:
					sql = @"CREATE TABLE [定型文] (
                    [ID] INTEGER,
                    [ID2] INTEGER,
                    [定型文] TEXT
                    );";
					break;
				case DBName.配布先:
					sql = @"CREATE TABLE [配布先] (
                    [ID] INTEGER,
                    [Name] TEXT
                    );";
					break;
				case DBName.発信人:
					sql = @"CREATE TABLE [発信人] (
                    [ID] INTEGER,
                    [Name] TEXT
                    );";
					break;
				case DBName.文書:
					sql = @"CREATE TABLE [文書] (
                    [年度] INTEGER NOT NULL,
                    [発行番号] VARCHAR(12),
                    [発行日付] DATETIME,
                    [受付日付] DATETIME,
                    [文書番号] INTEGER NOT NULL,
                    [枝番] INTEGER,
                    [発送日付] DATETIME,
                    [発信人] VARCHAR(40),
                    [受信人] VARCHAR(40),
                    [題名] VARCHAR(200),
                    [大分類] VARCHAR(40),
                    [中分類] VARCHAR(40),
                    [小分類] VARCHAR(40),
                    [保存期限] VARCHAR(2),
                    [回答期限] DATETIME,
                    [出張日付1] DATETIME,
                    [記号1] VARCHAR(2),
                    [出張日付2] DATETIME,
                    [記号2] VARCHAR(2),
                    [出張日付3] DATETIME,
                    [記号3] VARCHAR(2),
                    [出張日付4] DATETIME,
                    [開催地] VARCHAR(40),
                    [場所] VARCHAR(40),
                    [出会者1] VARCHAR(40),
                    [出会者2] VARCHAR(40),
                    [配布先] VARCHAR(40),
                    [その他] VARCHAR(40),
                    [備考] VARCHAR(60),
                    [配布日付] DATETIME,
                    [発送方法] VARCHAR(40),
                    [刊行物] VARCHAR(40),
                    [flnm] VARCHAR(200),
                    [伺い内容] VARCHAR(256)
                    );";
					break;
				case DBName.保存年:
					sql = @"CREATE TABLE [保存年] (
                    [ID] INTEGER,
                    [Name] TEXT
                    );";
					break;
				default:
					return true;
			}
			using (SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = sql })
			{
				try
				{
					Console.WriteLine(cmd.CommandText.ToString());
					Console.WriteLine(cmd.ExecuteNonQuery().ToString());
				}
				catch (SQLiteException ex)
				{
					Console.WriteLine(ex.Message);
					throw;
				}
			}
			return true;
		}

		// PrjDocDBかかわりなし　汎用クエリ　戻り値あり
		public static bool DB_Check(string? File_Name = null)
		{
			// Reports whether the file exists and holds all the listed tables. The set keeps 11
			// distinct names, since the repeated '開催地' counts once. The filter "name IN (...)" is
			// applied to the sqlite_master names, so other tables in the file do not affect the
			// count.
			File_Name = File_Name ?? StaticDB.DBPathName;
			HashSet<string> Tables = new HashSet<string>()
			{
				"'開催地'",
				"'受信人'",
				"'小分類'",
				"'場所'",
				"'開催地'",
				"'大分類'",
				"'中分類'",
				"'定型文'",
				"'配布先'",
				"'発信人'",
				"'文書'",
				"'保存年'",
			};

			if (!File.Exists(File_Name))
			{
				return false;
			}
			try
			{
				string DBTableName = "name IN (" + string.Join(",", Tables) + ")";
				// GetDBTables gives null for a file that is not a database
				if (GetDBTables(File_Name)?.Select(DBTableName).Count() != Tables.Count)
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

		// PrjDocDBかかわりなし　汎用クエリ　戻り値あり
		/// <summary>
		/// DBのテーブル一覧を取得する
		/// </summary>
		/// <param name="File_Name">使用するDBファイルパス</param>
		/// <returns>DBのテーブル一覧を格納したDataTable</returns>
		public static DataTable? GetDBTables(string? File_Name = null)
		{

			// Lists table names from sqlite_master. The adapter opens the connection itself. A
			// missing file or a SQLiteException gives null after the exception is logged.
			File_Name = File_Name ?? StaticDB.DBPathName;

			if (!File.Exists(File_Name))
			{
				return null;
			}
			try
			{
				DataTable dataTable = new DataTable();
				using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(File_Name)))
				{
					using (SQLiteCommand cmd = new SQLiteCommand() { CommandText = @"select name from sqlite_master where type='table';" })
					{
						using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
						{
							adapter.Fill(dataTable);
						}
					}
				}
				return dataTable;
			}
			catch (SQLiteException ex)
			{
				Console.WriteLine(ex.ToString());
				return null;
			}
		}

		// PrjDocDBかかわりなし　汎用クエリ　戻り値あり
		public static string? DB_ItemExtraction(string File_Name, string Item)
		{
			// Selects the given column or expression from the 環境 table and returns the first row's
			// first value as text. A null item, missing file, empty table or SQLiteException gives
			// null.
			if (Item == null)
			{
				return null;
			}

			if (!File.Exists(File_Name))
			{
				return null;
			}
			try
			{
				DataTable? dataTable = new DataTable();
				using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(File_Name)))
				{
					using (SQLiteCommand cmd = new SQLiteCommand() { CommandText = @"select " + Item + @" from 環境;" })
					{
						using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
						{
							adapter.Fill(dataTable);
						}
					}
				}
				if (dataTable.Rows.Count == 0)
				{
					return null;
				}
				return dataTable.Rows[0][0].ToString();
			}
			catch (SQLiteException ex)
			{
				Console.WriteLine(ex.ToString());
				return null;
			}
		}
		#endregion

	}
}
