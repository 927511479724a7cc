/*
 * Provides the SQLite data access for the staff program: each DBName value is mapped to a table
 * name, and each query opens its own connection to either the main database file or, for 基本情報, the
 * basic-info file, returning the result as a DataTable. Most reads pass through Get_Table, which
 * fills the table and then adds computed columns (ages and years via Set_Nensuu, SortID via
 * Set_SortID) and renames the 職_備考 display column. DB_Check, DBTablesCheck and DBFieldsCheck look
 * at the file's tables and columns and create any missing SchoolType table or added columns.
 * SyokuinMaster_Update copies names from a code table into the matching name columns of
 * SyokuinDaityou. It finds changed rows through DataRow versions and writes them in one
 * transaction through DB_Update and Make_SQL. The DBName_Str array, filled once in the static
 * constructor, is the shared state every query reads to find its table.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using PrjStaff2.Ini;
using System.Data.SQLite;
using System.Windows.Forms;

namespace PrjStaff2.DB
{
    static class ClsDB
    {
        /// <summary>
        /// Table name for each DBName, indexed by the enum's integer value; several enum members
        /// share one table because they are different views or column sets of that table.
        /// </summary>
        static String[] DBName_Str;

        static ClsDB()
        {
            // Sizing by the number of enum values and indexing with (int)dBName assumes the enum
            // values run 0..n-1 without gaps; a member with an explicit larger value would fall
            // outside the array.
            DBName_Str = new String[Enum.GetValues(typeof(DBName)).Length];
            DBName_Str[(int)DBName.基本情報] = $"kihon";
            DBName_Str[(int)DBName.職員台帳] = $"SyokuinDaityou";
            // The simplified, CSV and age views of the staff register all read the same
            // SyokuinDaityou table; they differ only in the SQL or post-processing chosen in
            // SelectDB, SelectDB_Schema and Get_Table.
            DBName_Str[(int)DBName.職員台帳_簡易] = $"SyokuinDaityou";
            DBName_Str[(int)DBName.職員台帳CSV] = $"SyokuinDaityou";
            DBName_Str[(int)DBName.職員台帳年齢] = $"SyokuinDaityou";
            DBName_Str[(int)DBName.学科] = $"Gakka";
            DBName_Str[(int)DBName.祝日] = $"Holidays";
            DBName_Str[(int)DBName.課程] = $"Katei";
            DBName_Str[(int)DBName.勤務状況] = $"KinmuJyoukyou";
            DBName_Str[(int)DBName.勤務整理者] = $"KinmuSeirisya";
            DBName_Str[(int)DBName.校務分掌] = $"KoumuBunsyou";
            DBName_Str[(int)DBName.教科] = $"Kyouka";
            DBName_Str[(int)DBName.職] = $"Syoku";
            // 職_備考 reads the same Syoku table as 職 but is queried with a computed display name in
            // SelectDB and SelectDB_Where.
            DBName_Str[(int)DBName.職_備考] = $"Syoku";
            DBName_Str[(int)DBName.続柄] = $"Zokugara";
            DBName_Str[(int)DBName.扶養台帳] = $"HuyouDaityou";
            DBName_Str[(int)DBName.扶養台帳CSV] = $"HuyouDaityou";
            DBName_Str[(int)DBName.在学] = $"Zaigaku";
            DBName_Str[(int)DBName.日換算] = $"Hikansan";
            DBName_Str[(int)DBName.児童手当額] = $"Jidouteategaku";
            DBName_Str[(int)DBName.通勤台帳] = $"TuukinDaityou";
            DBName_Str[(int)DBName.通勤] = $"Tuukin";
            DBName_Str[(int)DBName.定期券] = $"Teikiken";
            DBName_Str[(int)DBName.繰越台帳] = $"Kurikoshi";
            DBName_Str[(int)DBName.新規採用年休] = $"ShinkiNenkyuu";
            DBName_Str[(int)DBName.決裁者] = $"Kessaisya";
            DBName_Str[(int)DBName.児童手当] = $"Jidouteate";
            DBName_Str[(int)DBName.住所録] = $"Post_Address";
            DBName_Str[(int)DBName.学校種別] = $"SchoolType";
        }

        /// <summary>
        /// Plain lookup into DBName_Str; an enum member the static constructor never assigns comes
        /// back as null.
        /// </summary>
        public static String Get_DBName(DBName dBName)
        {
            return DBName_Str[(int)dBName];
        }

        /// <summary>
        /// フィールドの項目名を返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <returns></returns>
        public static string[] Field_JpName(DBName dBName)
        {
            // The header arrays line up by position with the columns the matching query returns.
            // For example, the six 職員台帳_簡易 headers pair with the six columns SelectDB selects for
            // that view, and the 職員台帳CSV headers pair with the 27-name column list in
            // SelectDB_Schema.
            switch (dBName)
            {
                case DBName.基本情報:
                    return new string[] {
                        "No"
                        , "学校名"
                        , "学校名略称"
                        , "学校長名"
                        , "事務長名"
                        , "学校番号"
                        , "課程"
                        , "郵便番号"
                        , "住所"
                        , "電話番号"
                        , "ＦＡＸ番号"
                        , "E-Mail"
                        , "ドライブ"
                    };
                case DBName.職員台帳:
                    return new string[] {
                         "職員CD"
                         , "職CD"
                         , "職名"
                         , "職員名"
                         , "職員かな"
                         , "誕生日"
                         , "採用日"
                         , "現校日"
                         , "教科CD"
                         , "教科"
                         , "学科CD"
                         , "学科"
                         , "校務CD"
                         , "校務"
                         , "課程CD"
                         , "課程"
                         , "学年"
                         , "クラス"
                         , "免許"
                         , "免許元号"
                         , "免許年"
                         , "郵便番号"
                         , "住所"
                         , "電話番号"
                         , "備考"
                         , "勤務フラグ"
                         , "特例給付フラグ"
                         , "学校種別CD"
                         , "学校種別"
                    };
                case DBName.職員台帳_簡易:
                    return new string[] {
                        "職員CD"
                        , "職CD"
                        , "職名"
                        , "職員名"
                        , "勤務フラグ"
                        , "特例給付フラグ"
                    };
                case DBName.職員台帳CSV:
                    return new string[]
                    {
                        "職員CD"
                        , "職CD"
                        , "職名"
                        , "職員名"
                        , "職員かな"
                        , "誕生日"
                        , "採用日"
                        , "現校日"
                        , "教科CD"
                        , "教科"
                        , "学科CD"
                        , "学科"
                        , "校務CD"
                        , "校務"
                        , "課程CD"
                        , "課程"
                        , "学年"
                        , "クラス"
                        , "免許"
                        , "免許元号"
                        , "免許年"
                        , "郵便番号"
                        , "住所"
                        , "電話番号"
                        , "備考"
                        , "学校種別CD"
                        , "学校種別"
                    };
                case DBName.職員台帳年齢:
                    return new string[]
                    {
                        "職員CD"
                        , "職CD"
                        , "職名"
                        , "職員名"
                        , "職員かな"
                        , "誕生日"
                        , "採用日"
                        , "現校日"
                        , "教科CD"
                        , "教科"
                        , "学科CD"
                        , "学科"
                        , "校務分掌CD"
                        , "校務分掌"
                        , "課程CD"
                        , "課程"
                        , "学年"
                        , "クラスCD"
                        , "クラス"
                        , "免許"
                        , "免許元号"
                        , "免許年"
                        , "郵便番号"
                        , "住所"
                        , "電話番号"
                        , "備考"
                        , "勤務フラグ"
                        , "特例給付フラグ"
                        , "年齢"
                        , "採用年数"
                        , "現校年数"
                    };

                case DBName.学科:
                    return new string[] {
                        "No"
                        , "学　科"
                    };
                case DBName.祝日:
                    return new string[] {
                        "No"
                        , "日付"
                        , "祝日名"
                    };
                case DBName.課程:
                    return new string[] {
                        "No"
                        , "課　程"
                    };
                case DBName.勤務状況:
                    return new string[] {
                        "年"
                        , "月"
                        , "職CD"
                        , "職名"
                        , "職員CD"
                        , "職員名"
                        , "出勤すべき日数"
                        , "出勤"
                        , "出張"
                        , "研修日数"
                        , "研修時間"
                        , "年休日数"
                        , "年休時間"
                        , "公災日数"
                        , "公災時間"
                        , "傷病日数"
                        , "傷病時間"
                        , "その他日数"
                        , "その他時間"
                        , "欠勤日数"
                        , "欠勤時間"
                    };
                case DBName.校務分掌:
                    return new string[] {
                        "No"
                        , "校務分掌"
                    };
                case DBName.教科:
                    return new string[] {
                        "No"
                        , "教　科"
                    };
                case DBName.職:
                    return new string[] {
                        "No"
                        , "職　名"
                        , "備　考"
                        , "４月集計"
                        , "全課程表示"
                    };
                case DBName.続柄:
                    return new string[] {
                        "No"
                        , "続　柄"
                    };
                case DBName.扶養台帳:
                    return new string[] {
                        "職員CD"
                        , "扶養CD"
                        , "名前"
                        , "誕生日"
                        , "続柄CD"
                        , "学校CD"
                        , "学年"
                        , "扶養手当"
                        , "扶養手当額"
                    };
                case DBName.扶養台帳CSV:
                    return new string[] {
                        "職員コード"
                        , "職員名"
                        , "扶養CD"
                        , "被扶養者名"
                        , "誕生日"
                        , "続柄CD"
                        , "学校CD"
                        , "学年"
                        , "扶養手当"
                        , "扶養手当額"
                    };
                case DBName.在学:
                    return new string[] {
                        "No"
                        , "在学名"
                    };
                case DBName.通勤:
                    return new string[] {
                        "No"
                        , "通　勤"
                    };
                case DBName.新規採用年休:
                    return new string[] {
                        "採用月"
                        , "年休日数"
                    };
                case DBName.決裁者:
                    return new string[] {
                        "No"
                        , "氏　名"
                    };
                case DBName.学校種別:
                    return new string[]
                    {
                        "No"
                        , "学校種別"
                    };
                // Members without a header list, such as 日換算 or 通勤台帳, get null, so callers must
                // handle a null array.
                default:
                    return null;
            }
        }
        /// <summary>
        /// データベースファイルの整合性チェック
        /// </summary>
        /// <param name="File_Name"></param>
        public static void DBTablesCheck(string File_Name)
        {
            // A missing file is not an error here; the check simply does nothing and the caller
            // continues.
            if (!File.Exists(File_Name))
                return;
            try
            {
                DataTable dataTable = new DataTable();
                // The connection is never opened explicitly; SQLiteDataAdapter.Fill opens a closed
                // connection and closes it again, which leaves it closed for CreateTable to open
                // itself.
                using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(File_Name)) )
                {
                    // Lists the names of every user table in the file so the presence of
                    // individual tables can be tested with a DataTable filter.
                    using (SQLiteCommand cmd = new SQLiteCommand { CommandText = "select name from sqlite_master where type='table';" })
                    {
                        using (SQLiteDataAdapter da = new SQLiteDataAdapter(cmd.CommandText, cn))
                        {
                            da.Fill(dataTable);
                        }
                    }

                    string filter = "name IN ('SchoolType')";
                    // Only SchoolType is checked and created here, so an older file that lacks
                    // just this table gains it without touching its other tables.
                    if (dataTable.Select(filter).Count()==0)
                    {
                        try
                        {
                            CreateTable(cn, DBName.学校種別);
                        }
                        catch (SQLiteException)
                        {
                            // The inner rethrow hands the failure to the outer catch, which logs
                            // it and ends the check without propagating further.
                            throw;
                        }
                    }

                }
            }
            catch (SQLiteException es)
            {
                Console.WriteLine(es.ToString());
                return;
            }
        }
        /// <summary>
        /// データベースファイルのフィールド整合性チェック
        /// </summary>
        public static void DBFieldsCheck()
        {
            // Each block tests a LIMIT 0 schema read for a column and adds the missing ones with
            // ALTER TABLE, so running this again on an upgraded file changes nothing.
            if (!SelectDB_Schema(DBName.職員台帳,false).Columns.Contains("SchoolTypeID"))
            {
                // Both SchoolType columns are added together only when SchoolTypeID is missing; a
                // file that has SchoolTypeID but not SchoolType is left as it is.
                Execute_SQL("ALTER TABLE [SyokuinDaityou] ADD [SchoolTypeID] INTEGER;");
                Execute_SQL("ALTER TABLE [SyokuinDaityou] ADD [SchoolType] TEXT;");
            }
            if (!SelectDB_Schema(DBName.職, false).Columns.Contains("KateiAllFlag"))
            {
                Execute_SQL("ALTER TABLE [Syoku] ADD [KateiAllFlag] BOOLEAN;");
                // Existing rows are set to 0 right after the column is added so the new flag reads
                // as false rather than NULL.
                Execute_SQL("UPDATE Syoku SET KateiAllFlag = 0;");
            }
            if (!SelectDB_Schema(DBName.扶養台帳, false).Columns.Contains("HuyouteateGaku"))
            {
                Execute_SQL("ALTER TABLE [HuyouDaityou] ADD [HuyouteateGaku] INTEGER;");
            }
        }
        public static string GetConnectionString(string DBFilePath)
        {
            // The path goes through ClsCommon.NetworkPathCovert before it becomes the Data Source,
            // so UNC or mapped paths reach SQLite in the form that helper produces.
            return $"Data Source={ClsCommon.NetworkPathCovert(DBFilePath)};";
        }

        /// <summary>
        /// Returns true without running anything for any table other than 学校種別, since only that
        /// table has a CREATE statement here.
        /// </summary>
        private static bool CreateTable(SQLiteConnection cn, DBName dBName)
        {
            string SQL = null;
            switch(dBName)
            {
                case DBName.学校種別:
                    SQL = $@"CREATE TABLE [SchoolType] (
                        [ID] INTEGER,
                        [SchoolType] TEXT,
                        PRIMARY KEY([ID])
                        );";
                    break;
                default:
                    return true;
            }

            using (SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = SQL })
            {
                try
                {
                    // The caller passes in a connection that is closed at this point
                    // (DBTablesCheck's Fill has already closed it), so it is opened here and
                    // closed again after the statement.
                    cn.Open();
                    Console.WriteLine(cmd.CommandText.ToString());
                    Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                    cn.Close();
                    return true;
                }
                catch (SQLiteException es)
                {
                    Console.WriteLine(es.Message);
                    // The message is printed here, then the exception is rethrown so the caller
                    // decides what to do.
                    throw;
                }
            }
        }

        /// <summary>
        /// Ini情報のDBパスから接続文字列を返す
        /// </summary>
        /// <returns></returns>
        public static String sb_Ini()
        {
            // Always points at StaticDB.DBPathName. The parameterless Execute_SQL uses it, so
            // statements sent that way never reach the separate basic-info file.
            var sb = new SQLiteConnectionStringBuilder()
            {
                DataSource = StaticDB.DBPathName
            };
            return sb.ToString();
        }

        /// <summary>
        /// Ini情報から指定DBの接続文字列を返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <returns></returns>
        public static String sb_Ini(DBName dBName)
        {
            var sb = new SQLiteConnectionStringBuilder();
            switch (dBName)
            {
                // 基本情報 lives in its own file (StaticDB.KihonDBPathName); every other DBName
                // resolves to the main database.
                case DBName.基本情報:
                    sb.DataSource = StaticDB.KihonDBPathName;
                    break;
                default:
                    sb.DataSource = StaticDB.DBPathName;
                    break;
            }
            return sb.ToString();
        }

        /// <summary>
        /// dBNameテーブルのカラム項目のみ取得する
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="rowid_Flag"></param>
        /// <returns></returns>
        public static DataTable SelectDB_Schema(DBName dBName , bool rowid_Flag = false)
        {
            String SQL_str = null;
            // Explicit column list used only for 職員台帳CSV. It has the same 27 entries in the same
            // order as that view's headers in Field_JpName, and it leaves out the flag columns
            // that the full table also holds.
            string[] Syokuin = new string[]
            {
                "SyokuinID"
                , "SyokuID"
                , "SyokuMei"
                , "SyokuinName"
                , "SyokuinKana"
                , "Birthday"
                , "Saiyouday"
                , "Genkouday"
                , "KyoukaID"
                , "Kyouka"
                , "GakkaID"
                , "Gakka"
                , "KoumuID"
                , "Koumu"
                , "KateiID"
                , "Katei"
                , "Gakunen"
                , "Class"
                , "Menkyo"
                , "MenkyoGengou"
                , "MenkyoYear"
                , "PostNo"
                , "Address"
                , "Tel"
                , "Bikou"
                , "SchoolTypeID"
                , "SchoolType"
            };

            DataTable dataTable = new DataTable();
            using (SQLiteConnection sqliteconnection = new SQLiteConnection(sb_Ini(dBName).ToString()))
            {
                using (SQLiteCommand sqlitecommand = new SQLiteCommand())
                {
                    // LIMIT 0 returns no rows but still gives the adapter the result's column
                    // names and types. This lets callers inspect or clone the table's structure
                    // cheaply.
                    if(dBName == DBName.職員台帳CSV)
                    {
                        SQL_str = @"SELECT " + string.Join(",", Syokuin) + " FROM " + DBName_Str[(int)dBName] + " Limit 0;";
                    }
                    else
                    {
                        // With rowid_Flag the hidden SQLite rowid comes first, so later edits can
                        // address rows by rowid.
                        SQL_str = @"SELECT " + (rowid_Flag ? "rowid, *" : "*") + " FROM " + DBName_Str[(int)dBName] + " Limit 0;";
                    }
                    sqlitecommand.CommandText = SQL_str;
                    using (SQLiteDataAdapter sda = new SQLiteDataAdapter(sqlitecommand.CommandText, sqliteconnection))
                    {
                        sda.Fill(dataTable);
                    }
                }
            }

            // The table is named after the underlying SQLite table, not the DBName member; 職員台帳
            // and its views therefore all come back named SyokuinDaityou.
            dataTable.TableName = DBName_Str[(int)dBName];
            return dataTable;
        }

        /// <summary>
        /// 全員分のrowidを含むデータを返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="ORDERBY"></param>
        /// <returns></returns>
        public static DataTable SelectDB_RowID(DBName dBName, string ORDERBY = null)
        {
            // ORDERBY is appended verbatim after ORDER BY when it is not blank; for example,
            // ORDERBY "SyokuinID" yields "SELECT rowid, * FROM SyokuinDaityou ORDER BY SyokuinID"
            // for 職員台帳.
            String SQL_str = $"SELECT rowid, * FROM " + DBName_Str[(int)dBName] + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
            return Get_Table(dBName, SQL_str);
        }

        /// <summary>
        /// 全員分のデータを含むデータを返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="ORDERBY"></param>
        /// <returns></returns>
        public static DataTable SelectDB(DBName dBName, string ORDERBY = null)
        {
            String SQL_str;
            switch (dBName)
            {
                case DBName.職員台帳_簡易:
                    // Selects exactly the six columns that Field_JpName lists for 職員台帳_簡易, with
                    // KinmuCheck and TokureiCheck as the two flag columns in that order.
                    SQL_str = @"SELECT SyokuinID, SyokuID, SyokuMei, SyokuinName, KinmuCheck, TokureiCheck FROM " + DBName_Str[(int)dBName] + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
                    break;
                case DBName.職_備考:
                    // Builds a display name from SyokuMei and Bikou. SyokuMei "A" with Bikou "B"
                    // gives "A ( B ) " (trailing space included), and a NULL Bikou gives "A".
                    // Get_Table later renames SyokuMei2 back to SyokuMei.
                    SQL_str = @"SELECT ID, (CASE WHEN Bikou Is Null THEN SyokuMei ELSE SyokuMei || ' ( ' || Bikou || ' ) ' END) SyokuMei2 FROM " + DBName_Str[(int)dBName] + " " + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
                    break;
                default:
                    SQL_str = @"SELECT * FROM " + DBName_Str[(int)dBName] + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
                    break;
            }

            return Get_Table(dBName, SQL_str);
        }

        /// <summary>
        /// WHERE条件で絞ったデータをを含むデータを返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="WHERE"></param>
        /// <param name="ORDERBY"></param>
        /// <returns></returns>
        public static DataTable SelectDB_Where(DBName dBName, string WHERE, string ORDERBY = null, params SQLiteParameter[] parameters)
        {
            String SQL_str = null;

            if (dBName == DBName.職_備考)
            {
                // Same display-name expression as in SelectDB, with the WHERE text inserted
                // verbatim; WHERE can only refer to ID, SyokuMei, Bikou or other Syoku columns,
                // since the alias SyokuMei2 is not visible in WHERE.
                SQL_str = @"SELECT ID, (CASE WHEN Bikou Is Null THEN SyokuMei ELSE SyokuMei || ' ( ' || Bikou || ' ) ' END) SyokuMei2 FROM " + DBName_Str[(int)dBName] + " " + (string.IsNullOrWhiteSpace(WHERE) ? "" : $" WHERE {WHERE}") + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
            }
            else
            {
                SQL_str = @"SELECT * FROM " + DBName_Str[(int)dBName] + (string.IsNullOrWhiteSpace(WHERE) ? "" : $" WHERE {WHERE}") + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
            }
            // Any SQLiteParameter objects are bound to placeholders that the caller wrote into
            // WHERE or ORDERBY.
            return Get_Table(dBName, SQL_str, parameters);
        }

        /// <summary>
        /// WHERE条件で絞ったrowidデータをを含むデータを返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="WHERE"></param>
        /// <param name="ORDERBY"></param>
        /// <returns></returns>
        public static DataTable SelectDB_RowID_Where(DBName dBName, string WHERE, string ORDERBY = null)
        {
            // Unlike SelectDB_Where this variant takes no parameters, so any values must already
            // be inside the WHERE text.
            String SQL_str = $"SELECT rowid, * FROM " + DBName_Str[(int)dBName] + (string.IsNullOrWhiteSpace(WHERE) ? "" : $" WHERE {WHERE}") + (string.IsNullOrWhiteSpace(ORDERBY) ? "" : $" ORDER BY {ORDERBY}");
            return Get_Table(dBName, SQL_str);
        }

        /// <summary>
        /// 指定データを取得
        /// </summary>
        private static DataTable Get_Table(DBName dBName, String SQL, params SQLiteParameter[] parameters)
        {
            DataTable dataTable = new DataTable();

            using (SQLiteConnection sqliteconnection = new SQLiteConnection(sb_Ini(dBName).ToString()))
            {
                // The connection is opened here, so the adapter finds it open and leaves it open
                // until the using block disposes it.
                sqliteconnection.Open();
                using (SQLiteCommand sqlitecommand = new SQLiteCommand() { CommandText = SQL })
                {
                    using (sqlitecommand)
                    {
                        using (SQLiteDataAdapter sda = new SQLiteDataAdapter(sqlitecommand.CommandText, sqliteconnection))
                        {
                            // AddRange with an empty params array adds nothing, so calls without
                            // parameters go through the same path.
                            sda.SelectCommand.Parameters.AddRange(parameters);
                            sda.Fill(dataTable);
                        }
                    }
                }
            }

            dataTable.TableName = DBName_Str[(int)dBName];
            if (dBName == DBName.職員台帳年齢)
            {
                // Only the age view gets the Nenrei, SaiyouNensuu and GenkouNensuu columns
                // computed in memory; they are not stored in the database.
                Set_Nensuu(dataTable);
            }
            // Every staff-register view except the CSV one gets an in-memory SortID column; the
            // CSV view goes through SelectDB_Schema rather than this method.
            if (dBName == DBName.職員台帳 || dBName == DBName.職員台帳_簡易 || dBName == DBName.職員台帳年齢)
            {
                Set_SortID(dataTable);
            }
            // Renaming the computed column back to SyokuMei lets callers treat 職 and 職_備考 results
            // the same way by column name.
            if (dBName == DBName.職_備考 && dataTable.Columns.Contains("SyokuMei2"))
            {
                dataTable.Columns["SyokuMei2"].ColumnName = "SyokuMei";
            }
            return dataTable;
        }

        /// <summary>
        /// SQL文で取得
        /// </summary>
        /// <param name="dBName">DB識別子</param>
        /// <param name="sql_str">SQL文</param>
        /// <returns>DataTable</returns>
        public static DataTable SelectDB_SQL(DBName dBName, String sql_str)
        {

            // A blank statement returns null instead of an empty table, so callers have to check
            // for null.
            if (string.IsNullOrWhiteSpace(sql_str))
                return null;

            DataTable dataTable = new DataTable();
            using (SQLiteConnection sqliteconnection = new SQLiteConnection(sb_Ini(dBName)))
            {
                sqliteconnection.Open();
                SQLiteCommand sqlitecommand = new SQLiteCommand { CommandText = sql_str };
                using (sqlitecommand)
                {
                    using (SQLiteDataAdapter sda = new SQLiteDataAdapter(sqlitecommand.CommandText, sqliteconnection))
                    {
                        sda.Fill(dataTable);
                    }
                }
            }

            // Unlike Get_Table, no computed columns or renames are added here; the caller gets
            // exactly what the SQL returned.
            dataTable.TableName = DBName_Str[(int)dBName];

            return dataTable;
        }

        /// <summary>
        /// SQLで実行
        /// </summary>
        /// <param name="sql_str"></param>
        public static Boolean Execute_SQL(String sql_str)
        {
            // Returns false for a blank statement or an SQLiteException raised while executing; an
            // exception from opening the connection is not caught here.
            if (string.IsNullOrWhiteSpace(sql_str))
                return false;

            using (SQLiteConnection sqliteconnection = new SQLiteConnection(sb_Ini()))
            {
                sqliteconnection.Open();
                SQLiteCommand sqlitecommand = new SQLiteCommand(sqliteconnection) { CommandText = sql_str };
                using (sqlitecommand)
                {
                    try
                    {
                        Console.WriteLine(sqlitecommand.CommandText);
                        // The affected-row count is discarded; true only means the statement ran
                        // without an SQLiteException.
                        sqlitecommand.ExecuteNonQuery();
                    }
                    catch (SQLiteException es)
                    {
                        Console.WriteLine(es.ToString());
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// SQLで実行
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="sql_str"></param>
        public static Boolean Execute_SQL(DBName dBName, String sql_str)
        {
            if (string.IsNullOrWhiteSpace(sql_str))
                return false;

            // Targets the file chosen by sb_Ini(dBName), so statements for 基本情報 reach the
            // basic-info file and everything else the main one.
            using (SQLiteConnection sqliteconnection = new SQLiteConnection(sb_Ini(dBName)))
            {
                sqliteconnection.Open();
                SQLiteCommand sqlitecommand = new SQLiteCommand(sqliteconnection) { CommandText = sql_str };
                using (sqlitecommand)
                {
                    try
                    {
                        Console.WriteLine(sqlitecommand.CommandText);
                        sqlitecommand.ExecuteNonQuery();
                    }
                    catch (SQLiteException es)
                    {
                        Console.WriteLine(es.ToString());
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// dBName　　：削除対象DB
        /// Usage　　：職員台帳に存在しない職員の情報を削除する。
        /// </summary>
        public static void Master_Slave_Delete(DBName dBName)
        {
            // The current staff IDs are read from the main file; the delete then runs against the
            // file for dBName, which is the same file unless dBName is 基本情報.
            DataTable dataTable = SelectDB(DBName.職員台帳);
            List<String> SyokuinIDs = new List<string>();
            foreach( DataRow row in dataTable.Rows)
            {
                // Each ID is wrapped in single quotes with embedded quotes doubled, so ID A'1
                // becomes 'A''1' in the IN list.
                SyokuinIDs.Add("'" + row["SyokuinID"].ToString().Replace("'", "''") + "'");
            }
            // An empty or NULL SyokuinID turns into '' after quoting; those entries are dropped so
            // rows with a blank ID are not kept alive by the list.
            SyokuinIDs.RemoveAll( _ => _ == "''" || _ == "");

            // With no staff IDs left the delete is skipped, so an empty staff register leaves the
            // target table untouched instead of clearing it.
            if(SyokuinIDs.Count>0)
            {
                // The target table needs a SyokuinID column; every row whose SyokuinID is not
                // among the staff register's IDs is removed.
                Execute_SQL(dBName, "DELETE FROM " + Get_DBName(dBName) + " WHERE Not SyokuinID IN(" + string.Join(@",", SyokuinIDs) + ")");
            }
        }

        /// <summary>
        /// Method to add calculated nensuu to DataTable
        /// </summary>
        public static void Set_Nensuu(DataTable dataTable)
        {
            // Columns are added only when absent, so calling this again on the same table only
            // recalculates values.
            if (!dataTable.Columns.Contains("Nenrei"))
            {
                dataTable.Columns.Add(@"Nenrei", typeof(Int32));
            }
            if (!dataTable.Columns.Contains("SaiyouNensuu"))
            {
                dataTable.Columns.Add(@"SaiyouNensuu", typeof(Int32));
            }
            if (!dataTable.Columns.Contains("GenkouNensuu"))
            {
                dataTable.Columns.Add(@"GenkouNensuu", typeof(Int32));
            }

            foreach (DataRow row in dataTable.Rows)
            {
                // The per-row overload does the calculation, so a single edited row can be
                // refreshed without reprocessing the whole table.
                Set_Nensuu(row);
            }
        }

        /// <summary>
        /// Method to add calculated nensuu to DataRow
        /// </summary>
        public static void Set_Nensuu(DataRow row)
        {
            DateTime dateTime;
            // Each of the three calculations runs only if its column exists, so a table holding
            // just some of them is handled without errors.
            if (row.Table.Columns.Contains("Nenrei"))
            {
                // Blank or unparsable Birthday text clears Nenrei to DBNull rather than leaving a
                // stale value.
                if (!string.IsNullOrWhiteSpace(row["Birthday"].ToString()) && DateTime.TryParse(row["Birthday"].ToString(), out dateTime))
                {
                    // The value is written only when its text differs from the freshly computed
                    // one, so a value that has not changed is not rewritten.
                    if (row["Nenrei"].ToString() != global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today).ToString())
                    {
                        row["Nenrei"] = global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today);
                    }
                }
                else
                {
                    if (row["Nenrei"] != DBNull.Value)
                    {
                        row["Nenrei"] = DBNull.Value;
                    }
                }
            }
            if (row.Table.Columns.Contains("SaiyouNensuu"))
            {
                // Years since hiring use the same ClsCommon.GetAge computation with Saiyouday in
                // place of the birthday.
                if (!string.IsNullOrWhiteSpace(row["Saiyouday"].ToString()) && DateTime.TryParse(row["Saiyouday"].ToString(), out dateTime))
                {
                    if (row["SaiyouNensuu"].ToString() != global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today).ToString())
                    {
                        row["SaiyouNensuu"] = global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today);
                    }
                }else
                {
                    if (row["SaiyouNensuu"] != DBNull.Value)
                    {
                        row["SaiyouNensuu"] = DBNull.Value;
                    }
                }
            }
            if (row.Table.Columns.Contains("GenkouNensuu"))
            {
                // Years at the current school use ClsCommon.GetAge with Genkouday.
                if (!string.IsNullOrWhiteSpace(row["Genkouday"].ToString()) && DateTime.TryParse(row["Genkouday"].ToString(), out dateTime))
                {
                    if (row["GenkouNensuu"].ToString() != global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today).ToString())
                    {
                        row["GenkouNensuu"] = global::PrjStaff2.ClsCommon.GetAge(dateTime, DateTime.Today);
                    }
                }
                else
                {
                    if (row["GenkouNensuu"] != DBNull.Value)
                    {
                        row["GenkouNensuu"] = DBNull.Value;
                    }
                }
            }
        }

        /// <summary>
        /// Methodto add SortID to DataTable
        /// </summary>
        public static void Set_SortID(DataTable dataTable)
        {
            // Tables without SyokuinID are left alone because SortID is derived from that ID.
            if (dataTable == null)
                return;

            if (!dataTable.Columns.Contains("SyokuinID"))
                return;


            if (!dataTable.Columns.Contains("SortID"))
            {
                dataTable.Columns.Add(@"SortID", typeof(Int32));
            }

            // When the view lacks SyokuID, the column is added and filled from a fresh read of the
            // full staff register. That read comes back through Get_Table and Set_SortID, but the
            // full table already has SyokuID, so this branch is not entered again.
            if (!dataTable.Columns.Contains("SyokuID"))
            {
                dataTable.Columns.Add(@"SyokuID", typeof(Int32));

                DataTable dt = SelectDB(DBName.職員台帳);

                foreach (DataRow item in dataTable.Rows)
                {
                    // Get_SyokuID uses the first register row with this SyokuinID and stores
                    // DBNull if its SyokuID is not an integer.
                    item["SyokuID"] = Get_SyokuID(item["SyokuinID"].ToString(), dt);
                }
            }

            foreach (DataRow item in dataTable.Rows)
            {
                // Computed for every row on each call, so the value follows the current year
                // rather than being stored.
                item["SortID"] = Get_SortID(item["SyokuinID"].ToString());
            }
        }

        /// <summary>
        /// Methodto add SortID to DataRow
        /// </summary>
        public static void Set_SortID(DataRow row)
        {
            if (row == null)
                return;
            if (!row.Table.Columns.Contains("SyokuinID"))
                return;
            // Unlike the table overload, this one does not add the column; rows from tables
            // without SortID are skipped.
            if (!row.Table.Columns.Contains("SortID"))
                return;

            row["SortID"] = Get_SortID(row["SyokuinID"].ToString());
        }

        /// <summary>
        /// Method to get SortID of each Item
        /// </summary>
        static private int Get_SortID(string Item)
        {
            int n;
            // NoriYear is the last two digits of today's year, taken from the four-digit year
            // text.
            int.TryParse(DateTime.Today.Year.ToString().Substring(2,2), out int NoriYear);

            // Worked example when the current year's last two digits are 24: "230105" gives 23 <=
            // 24, so 1; "990001" gives 99 > 24, so 0; "AB0001" has a non-numeric prefix, so 0;
            // "1234" is shorter than six characters, so 1.
            if (Item.Length >= 6)
            {
                if (int.TryParse(Item.Substring(0, 2), out n) == true)
                {
                    if (n <= NoriYear)
                    {
                        return 1;
                    }
                    else
                    {
                        return 0;
                    }
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return 1;
            }
        }

        /// <summary>
        /// Method to get SyokuID of Each Item
        /// </summary>
        static private object Get_SyokuID(string Item, DataTable dataTable_Syokuin)
        {
            //職員CDで職員台帳から検索して職CDを返す

            int n;
            //職CD取得
            if (int.TryParse(dataTable_Syokuin.Select($@"SyokuinID = '{Item}'")[0]["SyokuID"].ToString(), out n))
            {
                // Returned boxed as an object so the caller can put either an int or DBNull.Value
                // straight into the DataRow.
                return n;
            }
            else
            {
                return DBNull.Value;
            }
        }

        /// <summary>
        /// Methodto add SyokuMei to DataTable
        /// </summary>
        public static void Set_SyokuMei(DataTable dataTable)
        {
            // Does nothing unless both SyokuID and SyokuMei are present; existing SyokuMei values
            // are then replaced from the Syoku table.
            if (dataTable == null)
                return;

            if (!dataTable.Columns.Contains("SyokuID") || !dataTable.Columns.Contains("SyokuMei"))
                return;

            DataTable dataTable_Syoku = SelectDB(DBName.職);

            foreach (DataRow row in dataTable.Rows)
            {
                // A missing SyokuID, or one with no matching Syoku row, sets SyokuMei to DBNull so
                // an old name does not remain.
                if (row["SyokuID"] == null || row["SyokuID"] == DBNull.Value)
                {
                    row["SyokuMei"] = DBNull.Value;
                }
                else if (dataTable_Syoku.Select($@"ID = {row["SyokuID"].ToString()}").Count() == 0)
                {
                    row["SyokuMei"] = DBNull.Value;
                }
                else
                {
                    row["SyokuMei"] = dataTable_Syoku.Select($@"ID = {row["SyokuID"].ToString()}")[0]["SyokuMei"];
                }
            }
        }

        /// <summary>
        /// Method to update names of DBName in SyokuinDaityou
        /// </summary>
        public static bool SyokuinMaster_Update(DBName dBName)
        {
            // The full register is read from the database here and becomes the working copy whose
            // changed rows are written back below.
            DataTable dataTable_syokuin = SelectDB(DBName.職員台帳);
            DataTable dataTable;

            String Slave_PK_Name = $"ID";
            String Slave_Field_Name = null;
            String Master_PK_Name = $"ID";
            String Master_Field = null;

            //更新DataTableを取得
            dataTable_syokuin.AcceptChanges();

            // For 職 the 職_備考 query is used, so the name copied into SyokuinDaityou includes the
            // Bikou in parentheses (for example "A ( B ) "), not the bare SyokuMei.
            dataTable = SelectDB(dBName == DBName.職 ? DBName.職_備考 : dBName);

            // Each case pairs the code table's name column (Slave_Field_Name, keyed by ID) with
            // the register's ID column and name column it fills. For example, 校務分掌 reads
            // KoumuBunsyou by ID and writes Koumu, keyed by KoumuID.
            switch (dBName)
            {
                case DBName.職:
                    Slave_Field_Name = "SyokuMei";
                    Master_PK_Name = "SyokuID";
                    Master_Field = $"SyokuMei";
                    break;
                case DBName.学科:
                    Slave_Field_Name = "Gakka";
                    Master_PK_Name = "GakkaID";
                    Master_Field = $"Gakka";
                    break;
                case DBName.教科:
                    Slave_Field_Name = "Kyouka";
                    Master_PK_Name = "KyoukaID";
                    Master_Field = $"Kyouka";
                    break;
                case DBName.校務分掌:
                    Slave_Field_Name = "KoumuBunsyou";
                    Master_PK_Name = "KoumuID";
                    Master_Field = $"Koumu";
                    break;
                default:
                    // Any other table has no name column in the register, so nothing is changed
                    // and the call counts as a success.
                    return true;
            }

            foreach (DataRow row in dataTable_syokuin.Rows)
            {
                if (row[Master_PK_Name] == null || row[Master_PK_Name] == DBNull.Value)
                {
                    row[Master_Field] = DBNull.Value;
                }
                else if (dataTable.Select($@"{Slave_PK_Name} = {row[Master_PK_Name].ToString()}").Count() == 0)
                {
                    row[Master_Field] = DBNull.Value;
                }
                else
                {
                    row[Master_Field] = dataTable.Select($@"{Slave_PK_Name} = {row[Master_PK_Name].ToString()}")[0][Slave_Field_Name];
                }

                //未更新なら更新行の取消
                if (row[Master_Field].Equals(row[Master_Field, DataRowVersion.Original]))
                {
                    row.RejectChanges();
                }
            }



            //DB連携開始
            //トランザクション開始
            using (var cn = new SQLiteConnection(sb_Ini(dBName)))
            {
                // One connection and one transaction cover all UPDATE statements, so either every
                // changed row is written or, on the first SQLiteException, none are.
                cn.Open();

                using (var tran = cn.BeginTransaction())
                {
                    //実行
                    var ret = DB_Update(dBName, cn, dataTable_syokuin.GetChanges());

                    if (ret)
                    {
                        tran.Commit();
                    }
                    else
                    {
                        tran.Rollback();
                    }

                    cn.Close();

                    return ret;

                }
            }
        }

        /// <summary>
        /// データベース更新
        /// </summary>
        /// <param name="dBName">DB識別子</param>
        /// <param name="cn">コネクション</param>
        /// <param name="dataTable">データテーブル</param>
        /// <returns></returns>
        static private bool DB_Update(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {

            // A null table is reported as failure, which is how the caller learns that there were
            // no changes to write.
            if (dataTable == null)
            {
                return false;
            }

            //データ更新を実行
            var dv = new DataView(dataTable) { RowStateFilter = DataViewRowState.ModifiedCurrent };
            foreach (DataRowView r in dv)
            {
                using (var c = new SQLiteCommand(cn) { CommandText = Make_SQL(dBName, r.Row) })
                {
                    try
                    {
                        Console.WriteLine(c.CommandText);
                        c.ExecuteNonQuery();
                    }
                    catch (SQLiteException er)
                    {
                        Console.WriteLine(er.ToString());
                        // Stops at the first failing statement and returns false so the caller
                        // rolls back everything written so far.
                        return false;
                    }
                }
            }
            return true;
        }
        /// <summary>
        /// SQL文の作成
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="row"></param>
        /// <returns></returns>
        static private string Make_SQL(DBName dBName, DataRow row)
        {
            string UPDATE_SetField = null;

            // Only the four tables SyokuinMaster_Update handles have a column here; 職 and 職_備考
            // both write SyokuMei.
            switch (dBName)
            {
                case DBName.職:
                case DBName.職_備考:
                    UPDATE_SetField = $"SyokuMei";
                    break;
                case DBName.学科:
                    UPDATE_SetField = $"Gakka";
                    break;
                case DBName.教科:
                    UPDATE_SetField = $"Kyouka";
                    break;
                case DBName.校務分掌:
                    UPDATE_SetField = $"Koumu";
                    break;
            }
            // DBNull becomes the SQL literal null; other values are quoted with embedded quotes
            // doubled.
            string UPDATE_SetData = (row[UPDATE_SetField] == DBNull.Value) ? "null" : $"'{row[UPDATE_SetField].ToString().Replace("'", "''")}'";
            string UPDATE_WHERE = $"SyokuinID = '{row["SyokuinID"].ToString().Replace("'", "''")}'";

            // Example: SyokuMei "A ( B ) " for SyokuinID "A'1" gives UPDATE SyokuinDaityou SET
            // SyokuMei = 'A ( B ) ' WHERE SyokuinID = 'A''1'.
            return $@"UPDATE SyokuinDaityou SET " + UPDATE_SetField + $" = " + UPDATE_SetData + $" WHERE " + UPDATE_WHERE;
        }

        /// <summary>
        /// テーブルのフィールド名を配列で返す
        /// </summary>
        /// <param name="dBName"></param>
        /// <param name="rowid_Flag"></param>
        /// <returns></returns>
        public static String[] Get_DB_Fields(DBName dBName, bool rowid_Flag = false)
        {
            // Reads the structure through SelectDB_Schema, so for 職員台帳CSV the names are the fixed
            // CSV column list and rowid_Flag has no effect.
            DataTable dataTable = SelectDB_Schema(dBName, rowid_Flag);
            List<String> fields = new List<string>();

            foreach (DataColumn col in dataTable.Columns)
            {
                fields.Add(col.ColumnName);
            }

            return fields.ToArray();
        }

        /// <summary>
        /// DataTableのフィールド名をカンマ区切りで返す
        /// </summary>
        /// <param name="dataTable"></param>
        /// <returns></returns>
        public static String Get_FieldNames(DataTable dataTable)
        {
            if (dataTable == null)
                return null;

            List<String> fields = new List<string>();
            foreach (DataColumn col in dataTable.Columns)
            {
                fields.Add(col.ColumnName);
            }

            // Columns appear in DataTable order, separated by commas with no spaces, which suits
            // an INSERT column list.
            return string.Join(",", fields);
        }

        /// <summary>
        /// DataRowの指定フィールドの値をSQL用の文字列で返す
        /// </summary>
        public static String Get_Values(DataRow row, Boolean Name_Flag, params string[] Field_List)
        {
            // A deleted row has no current values to read, so it yields null rather than throwing.
            if (row == null || row.RowState == DataRowState.Deleted)
                return null;

            List<rowdata> colname_list = new List<rowdata>();
            // Output follows the table's column order, not Field_List's, and names in Field_List
            // that are not columns are ignored.
            foreach (DataColumn col in row.Table.Columns)
            {
                if (Field_List.Contains(col.ColumnName))
                    colname_list.Add(
                        new rowdata
                        {
                            RowName = col.ColumnName,
                            data = row[col],
                            datatype = col.DataType
                        });
            }

            List<string> list = new List<string>();
            foreach(ClsDB.rowdata r in colname_list)
            {
                // DBNull and blank text both become null, which is written as the SQL literal null
                // in every branch below.
                if (string.IsNullOrWhiteSpace(r.data.ToString()))
                    r.data = null;

                // Example with Name_Flag true: String SyokuinID "A'1", Int32 SchoolTypeID 3 and
                // Boolean KateiAllFlag true give "SyokuinID = 'A''1',SchoolTypeID = 3,KateiAllFlag
                // = 1". With Name_Flag false they give "'A''1',3,1", matching a
                // Get_FieldNames-style column list.
                switch (r.datatype.Name)
                {
                    case "DateTime":
                        // DateTime values are formatted by the ToSQLiteDateString extension and
                        // wrapped in quotes.
                        list.Add($"{(Name_Flag ? $"{r.RowName} = " : "")}{(r.data == null ? "null" : $"'{((DateTime)r.data).ToSQLiteDateString()}" + "'")}");
                        break;
                    case "String":
                        list.Add($"{(Name_Flag ? $"{r.RowName} = " : "")}{((r.data == null) ? "null" : $"'{r.data.ToString().Replace("'", "''")}" + "'")}");
                        break;
                    case "Int32":
                    case "Int64":
                        list.Add($"{(Name_Flag ? $"{r.RowName} = " : "")}{((r.data == null) ? $"null" : r.data.ToString())}");
                        break;
                    case "Double":
                        list.Add($"{(Name_Flag ? $"{r.RowName} = " : "")}{((r.data == null) ? $"null" : r.data.ToString())}");
                        break;
                    case "Boolean":
                        // The value's text is parsed back as a bool and stored as 1 or 0.
                        list.Add($"{(Name_Flag ? $"{r.RowName} = " : "")}{((r.data == null) ? "null" : ((bool.Parse(r.data.ToString())) ? "1" : "0"))}");
                        break;
                    default:
                        // An unsupported column type shows a message box and adds no entry, so the
                        // returned list is one value shorter than the columns requested.
                        MessageBox.Show("処理が記述されていないデータ型です。");
                        break;
                }
            }

            return string.Join(",", list);

        }

        /// <summary>
        /// DBテーブルの適正チェックを行う
        /// </summary>
        /// <param name="File_Name"></param>
        public static Boolean DB_Check(String File_Name = null)
        {
            // With no argument the main database path from StaticDB is checked.
            File_Name = File_Name ?? StaticDB.DBPathName;

            // The names carry their own single quotes because they are joined into a DataTable
            // filter such as name IN ('Gakka','Hikansan',...), where string literals must be
            // quoted.
            HashSet<String> Tables_Name = new HashSet<string>() { "'Gakka'", "'Hikansan'", "'Holidays'", "'HuyouDaityou'", "'Jidouteate'" , "'Jidouteategaku'" , "'Katei'" , "'Kessaisya'" , "'KinmuJyoukyou'" , "'KinmuSeirisya'" , "'KoumuBunsyou'" , "'Kurikoshi'" , "'Kyouka'" , "'SchoolType'" , "'ShinkiNenkyuu'" , "'Syoku'" , "'SyokuinDaityou'" , "'TeikiKen'" , "'Tuukin'" , "'TuukinDaityou'" , "'Zaigaku'" , "'Zokugara'" };

            if (!File.Exists(File_Name))
            {
                return false;
            }
            try
            {
                string filter = "name IN (" + string.Join(",", Tables_Name) + ")";

                DataTable dataTable = GetDBTables(File_Name);
                // GetDBTables gives null for a file that is not a database
                if (dataTable == null) return false;
                // The filter's string comparison follows DataTable.CaseSensitive, which is false
                // by default. Extra tables in the file do not matter; the check passes only when
                // the file holds all 22 listed names.
                int i = dataTable.Select(filter).Count();
                if (i != Tables_Name.Count) return false;
            }
            catch (SQLiteException es)
            {
                Console.WriteLine(es.ToString());
                return false;
            }

            return true;
        }

        public static DataTable GetDBTables(string File_Name = null)
        {
            File_Name = File_Name ?? StaticDB.DBPathName;
            // A missing file returns null here as well, so DB_Check's null test covers both a
            // missing file and a file that cannot be read.
            if (!File.Exists(File_Name))
            {
                return null;
            }
            try
            {
                DataTable dataTable = new DataTable();
                // As in DBTablesCheck, the adapter opens and closes the connection itself during
                // Fill.
                using (SQLiteConnection cn = new SQLiteConnection(GetConnectionString(File_Name)))
                {
                    using (SQLiteCommand cmd = new SQLiteCommand { CommandText = "select name from sqlite_master where type='table';" })
                    {
                        using (SQLiteDataAdapter da = new SQLiteDataAdapter(cmd.CommandText, cn))
                        {
                            da.Fill(dataTable);
                        }
                    }
                }
                return dataTable;
            }
            catch (SQLiteException es)
            {
                Console.WriteLine(es.ToString());
                return null;
            }

        }
        /// <summary>
        /// Holds one column's name, value and CLR type while Get_Values chooses how to render that
        /// value as SQL text.
        /// </summary>
        private class rowdata
        {
            public String RowName { get; set; } = null;
            public object data { get; set; } = null;
            public Type datatype { get; set; } = null;
        }
    }
}
