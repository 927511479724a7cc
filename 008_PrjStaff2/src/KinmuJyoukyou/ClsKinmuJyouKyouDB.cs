/*
 * Reads and rewrites monthly work-status records held in SQLite. SelectDB_Syokuin and
 * SelectDB_Kinmu list staff whose KinmuCheck is 1 and whose Genkouday falls on or before the end
 * of the chosen or current year. SelectDB_Kinmu also joins those staff with their work-status rows
 * up to the current month. SelectDB_Nengetu finds the earliest stored year and month. DB_Proc
 * saves a "Kinmu" table within one transaction by deleting and then reinserting each row's Year,
 * Month and SyokuinID record. Each method opens its own connection from the ini database path.
 */
using System;
using System.Data;
using System.Data.SQLite;
using PrjStaff2.DB;
using static PrjStaff2.DB.ClsDB;
using static PrjStaff2.Ini.ClsIni;
using static PrjStaff2.KinmuJyoukyou.frmKinmuJyouKyouSeikyuu;


namespace PrjStaff2.KinmuJyoukyou
{
    static class ClsKinmuJyouKyouDB
    {

        /// <summary>接続文字列取得</summary>
        static string sb_Ini()
        {
            return new SQLiteConnectionStringBuilder { DataSource = Ini.StaticDB.DBPathName }.ToString();
        }

        /// <summary>
        /// 職員取得
        /// </summary>
        public static DataTable SelectDB_Syokuin(int Year, int Month)
        {
            DateTime DT01 = new DateTime(Year, 1, 1);
            DateTime DT02 = new DateTime(Year, 12, 31);
            // Month must be 1 to 12, or DateTime.DaysInMonth throws before any query runs.
            DateTime DT03 = new DateTime(Year, Month, DateTime.DaysInMonth(Year, Month));

            DataTable dataTable = new DataTable();

            using (SQLiteConnection cn = new SQLiteConnection(sb_Ini()))
            {
                using (SQLiteCommand cmd = new SQLiteCommand())
                {
                    // The two Genkouday tests together accept any date up to the last day of Year.
                    // The first covers dates inside the year and the second covers dates on or
                    // before its first day.
                    cmd.CommandText =
                        "SELECT" +
                        " SyokuinID," +
                        " SyokuID," +
                        " SyokuMei," +
                        " SyokuinName" +
                    " FROM SyokuinDaityou" +
                    " WHERE" +
                        " ((Genkouday >= '" + DT01.ToSQLiteDateString() + "'" +
                            " And Genkouday <= '" + DT02.ToSQLiteDateString() + "')" +
                        " Or Genkouday <= '" + DT01.ToSQLiteDateString() + "')" +
                        " And KinmuCheck = 1 ";

                    Console.WriteLine(cmd.CommandText);

                    // The adapter receives only the command text and the unopened connection. Fill
                    // opens the connection for the read and closes it again, so cmd serves only to
                    // hold the text.
                    using (SQLiteDataAdapter sda = new SQLiteDataAdapter(cmd.CommandText, cn))
                    {
                        sda.Fill(dataTable);
                    }
                }
            }
            return dataTable;
        }

        /// <summary>
        /// 年毎月の取得
        /// </summary>
        public static DataTable SelectDB_Nengetu()
        {
            DataTable dataTable = new DataTable();

            using (SQLiteConnection cn = new SQLiteConnection(sb_Ini()))
            {
                using (var cmd = new SQLiteCommand())
                {
                    // Year*100+Month packs year and month into one sortable number, so month 3 of
                    // year Y becomes Y*100+3. With Min as the only aggregate, SQLite fills the
                    // bare year and month columns from the row holding the minimum. On an empty
                    // table the single row has all three columns null.
                    cmd.CommandText =
                        "SELECT Min(Year*100+Month) as YearAndMonth,year, month " +
                        "FROM KinmuJyoukyou ";

                    using (SQLiteDataAdapter sda = new SQLiteDataAdapter(cmd.CommandText, cn))
                    {
                        sda.Fill(dataTable);
                    }
                }
            }
            return dataTable;
        }


        /// <summary>
        /// 編集・集計用全データ参照
        /// 職員が在籍する場合のみ
        /// </summary>
        /// <returns>DataTable</returns>
        public static DataTable SelectDB_Kinmu()
        {
            int Year = DateTime.Today.Year;
            int Month = DateTime.Today.Month;
            DateTime DT01 = new DateTime(Year, 1, 1);
            DateTime DT02 = new DateTime(Year, 12, 31);

            string DB01 = Get_DBName(DBName.勤務状況);
            string DB02 = Get_DBName(DBName.職員台帳);

            // @1 and @2 are plain text markers that are replaced with table names below; they are
            // not SQL parameters. The last test keeps rows whose Year*100+Month is at or before
            // today's value. Because Month never exceeds 12, any month of a later year always
            // compares greater.
            string sql =
                    "Select @2.SyokuID, @2.SyokuMei, @2.SyokuinName" +
                    ", @1.* From @1 Inner Join @2 On" +
                    " (@1.SyokuinID = @2.SyokuinID) " +
                    "WHERE" +
                        " ((@2.Genkouday >= '" + DT01.ToSQLiteDateString() + "' And @2.Genkouday <= '" + DT02.ToSQLiteDateString() + "')" +
                            " Or @2.Genkouday <= '" + DT01.ToSQLiteDateString() + "')" +
                        " And @2.KinmuCheck = 1 And (@1.Year*100+@1.Month) <= " +
                            (DateTime.Today.Year * 100 + DateTime.Today.Month).ToString() + ";";
                    

            sql = sql.Replace("@1" ,DB01);
            sql = sql.Replace("@2" ,DB02);

            // SelectDB_SQL runs the finished text under the work-status table key.
            return SelectDB_SQL(DBName.勤務状況,sql);
        }

        /// <summary>
        /// SQLite DB更新
        /// </summary>
        /// <param name="dataSet">更新対象データセット</param>
        /// <returns>成否</returns>
        public static bool DB_Proc(DataSet dataSet)
        {
            bool tf1, tf2;

            if (dataSet != null)
            {
                using (var cn = new SQLiteConnection(sb_Ini()))
                {
                    cn.Open();

                    // トランザクション 開始
                    using (var tran = cn.BeginTransaction())
                    {
                        // Deleting first lets the insert replace an existing record with the same
                        // Year, Month and SyokuinID instead of adding a second copy.
                        tf1 = DB_Delete(cn, dataSet.Tables["Kinmu"]);
                        tf2 = DB_Insert(cn, dataSet.Tables["Kinmu"]);
                        // Both steps run even when the delete fails, and only both succeeding
                        // commits. A missing "Kinmu" table passes null to both methods, which then
                        // return false, so nothing is kept.
                        if (tf1 && tf2)
                        { tran.Commit(); }
                        else
                        { tran.Rollback(); }
                    }
                    cn.Close();
                }
            }
            else { return false; }

            return (tf1 && tf2);
        }

        /// <summary>
        /// SQLiteへのデータ削除反映
        /// </summary>
        /// <param name="cn">SQLite Connection</param>
        /// <param name="dataTable">DataTable</param>
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) { return false; }

            foreach (DataRow dr in dataTable.Rows)
            {
                using (var cmd = new SQLiteCommand(cn))
                {
                    cmd.CommandText =
                        "DELETE FROM KinmuJyoukyou" +
                        " WHERE Year = @Year" +
                        " And Month = @Month" +
                        " And SyokuinID = @SyokuinID";
                    cmd.Parameters.AddWithValue("@Year", dr["Year"]);
                    cmd.Parameters.AddWithValue("@Month", dr["Month"]);
                    cmd.Parameters.AddWithValue("@SyokuinID", dr["SyokuinID"].ToString());

                    try
                    {
                        Console.WriteLine(cmd.CommandText.ToString());
                        // Prints the number of rows removed, which is zero for a record not yet
                        // stored.
                        Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                    }
                    catch (SQLiteException e)
                    {
                        Console.WriteLine(e.ToString());
                        // The first error ends the loop, so DB_Proc rolls back every delete
                        // already made.
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// SQLiteへのデータ一括反映
        /// </summary>
        /// <param name="cn">SQLite Connection</param>
        /// <param name="dataTable">DataTable</param>
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) { return false; }

            // The field list is fetched once and reused for every row.
            string[] DB_Fields = Get_DB_Fields(DBName.勤務状況, false);

            foreach (DataRow dr in dataTable.Rows)
            {
                using (var cmd = new SQLiteCommand(cn))
                {
                    // Because there is no column list, the text from Get_Values must supply a
                    // value for every column of KinmuJyoukyou, in the table's own column order.
                    cmd.CommandText =
                        "INSERT INTO KinmuJyoukyou VALUES (" +
                        Get_Values(dr, false, DB_Fields) +
                        ");";

                    try
                    {
                        Console.WriteLine(cmd.CommandText);
                        cmd.ExecuteNonQuery();
                    }
                    catch (SQLiteException e)
                    {
                        Console.WriteLine(e.ToString());
                        // Returning false here makes DB_Proc roll back both the deletes and the
                        // inserts already run.
                        return false;
                    }
                }
            }
            return true;
        }
    }
}
