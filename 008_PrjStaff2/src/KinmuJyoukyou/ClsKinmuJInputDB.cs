/*
 * Writes each staff row's KinmuCheck flag from a DataTable back to the staff ledger table inside
 * one SQLite transaction. DB_Proc opens a connection on the database path from the ini settings,
 * starts the transaction and passes that connection to DB_Update. DB_Update sends one UPDATE per
 * row, keyed by SyokuinID. The transaction is committed only when every row succeeds and is rolled
 * back otherwise.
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
    static class ClsKinmuJInputDB
    {

        /// <summary>接続文字列取得</summary>
        static string sb_Ini()
        {
            return new SQLiteConnectionStringBuilder { DataSource = Ini.StaticDB.DBPathName }.ToString();
        }

        /// <summary>
        /// A null table returns false before any connection is opened. An empty table updates
        /// nothing, returns true and commits an empty transaction.
        /// </summary>
        public static bool DB_Proc(DataTable dataTable)
        {
            bool tf1;

            if (dataTable != null)
            {
                using (var cn = new SQLiteConnection(sb_Ini()))
                {
                    cn.Open();

                    // トランザクション 開始
                    using (var tran = cn.BeginTransaction())
                    {
                        tf1 = DB_Update(cn, dataTable);

                        if (tf1)
                        { tran.Commit(); }
                        else
                        { tran.Rollback(); }
                    }
                    cn.Close();
                }
            }
            else { return false; }

            return tf1;
        }
        
        /// <summary>
        /// DBへのデータ反映
        /// </summary>
        /// <param name="cn">SQLite Connection</param>
        /// <param name="dataTable">DataTable</param>
        public static bool DB_Update(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) { return false; }

            foreach (DataRow dr in dataTable.Rows)
            {
                using (var cmd = new SQLiteCommand(cn))
                {
                    // A DBNull flag becomes SQL null. Otherwise the cell's text goes through
                    // bool.Parse, so "True" writes 1 and "False" writes 0. Text that bool.Parse
                    // rejects throws a FormatException, which the catch below does not handle.
                    cmd.CommandText =
                        "UPDATE " + Get_DBName(DBName.職員台帳) + " SET " +
                        "KinmuCheck = " + 
                        $"{(dr["KinmuCheck"] is DBNull ? "null" : (bool.Parse(dr["KinmuCheck"].ToString()) ? "1" : "0"))} " +
                        "WHERE SyokuinID = @SyokuinID; ";
                    cmd.Parameters.AddWithValue("@SyokuinID", dr["SyokuinID"].ToString());

                    try
                    {
                        Console.WriteLine(cmd.CommandText);
                        cmd.ExecuteNonQuery();
                    }
                    catch(SQLiteException e )
                    {
                        Console.WriteLine(e.ToString());
                        // The first failing row ends the loop, and DB_Proc then rolls back the
                        // rows already updated in this transaction.
                        return false;
                    }
                }
            }
            return true;
        }
    }
}
