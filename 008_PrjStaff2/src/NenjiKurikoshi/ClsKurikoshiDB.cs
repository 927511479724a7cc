/*
 * Replaces the rows of the SQLite table Kurikoshi year by year. DB_Proc opens a connection to the
 * database file path held by StaticDB and begins a transaction. It deletes the stored rows for
 * every Year found in the given DataTable, then inserts each of its rows. It commits only when
 * both steps report success and otherwise rolls back, returning that combined result. DB_Delete
 * and DB_Insert run on the caller's open connection, print each command, and return false on the
 * first SQLiteException.
 */
using System;
using System.Data;

namespace PrjStaff2.NenjiKurikoshi
{
    static class ClsKurikoshiDB
    {
        static string sb_Ini()
        {
            // 接続
            System.Data.SQLite.SQLiteConnectionStringBuilder sb = new System.Data.SQLite.SQLiteConnectionStringBuilder();
            sb.DataSource = PrjStaff2.Ini.StaticDB.DBPathName;
            return sb.ToString();
        }

        // DB更新
        public static bool DB_Proc(DataTable dataTable)
        {
            bool flgDelete, flgInsert;
            // A null table returns false before any connection is opened.
            if (dataTable == null) return false;

            using (System.Data.SQLite.SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection(sb_Ini()))
            {
                cn.Open();

                using (System.Data.SQLite.SQLiteTransaction tran = cn.BeginTransaction())
                {
                    // 対象年度を削除
                    flgDelete = DB_Delete(cn, dataTable);

                    // 追加
                    flgInsert = DB_Insert(cn, dataTable);

                    // Insert still runs even if the delete failed. Only true and true commits, so
                    // delete true with insert false rolls back and returns false.
                    if (flgDelete && flgInsert)
                    {
                        tran.Commit();
                    }
                    else
                    {
                        tran.Rollback();
                    }
                }
                cn.Close();

                return flgDelete && flgInsert;
            }
        }

        // 削除
        public static bool DB_Delete(System.Data.SQLite.SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            // 年度一覧取得
            DataView dataView = new DataView(dataTable);
            // Distinct Year values only, so rows with years 2020, 2020 and 2021 give two DELETE
            // commands.
            DataTable dataTableYear = dataView.ToTable(true, new string[] { "Year" });

            foreach (DataRow dataRow in dataTableYear.Rows)
            {
                using (System.Data.SQLite.SQLiteCommand cm = new System.Data.SQLite.SQLiteCommand(cn))
                {
                    cm.CommandText = "DELETE FROM Kurikoshi WHERE Year = @Year";
                    cm.Parameters.AddWithValue("@Year", dataRow["Year"]);
                    try
                    {
                        Console.WriteLine(cm.CommandText.ToString());
                        // Prints the number of rows removed for this year.
                        Console.WriteLine(cm.ExecuteNonQuery().ToString());
                    }
                    catch (System.Data.SQLite.SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        return false;
                    }
                }
            }
            return true;
        }

        // 追加
        public static bool DB_Insert(System.Data.SQLite.SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            // Kurikoshiフィールド
            var fieldsList = PrjStaff2.DB.ClsDB.Get_DB_Fields(PrjStaff2.DB.DBName.繰越台帳, false);

            foreach (DataRow dataRow in dataTable.Rows)
            {
                using (var cm = new System.Data.SQLite.SQLiteCommand(cn))
                {
                    // There is no column list, so the values fill the table's columns in their
                    // declared order.
                    cm.CommandText = "INSERT INTO Kurikoshi VALUES (" + PrjStaff2.DB.ClsDB.Get_Values(dataRow, false, fieldsList) + ");";
                    try
                    {
                        Console.WriteLine(cm.CommandText);
                        cm.ExecuteNonQuery();
                    }
                    catch (System.Data.SQLite.SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        // Stops at the failing row. Rows inserted before it stay until the
                        // caller's rollback.
                        return false;
                    }
                }
            }
            return true;
        }

    }
}
