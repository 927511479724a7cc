/*
 * Reads staff ledger rows joined with commute ledger rows from the SQLite file at
 * StaticDB.DBPathName, and writes a DataTable's pending changes back to TuukinDaityou. Both
 * SelectDB overloads fill a new DataTable through a data adapter and pass it to ClsDB.Set_SortID
 * before returning it. DB_Proc opens one connection and one transaction, then runs DB_Delete,
 * DB_Update and DB_Insert in that order. Each of these picks rows by their DataRowState through a
 * DataView, so the table must still hold its changes and must not have had AcceptChanges called.
 * The transaction commits only when all three return true.
 */
using System;
using System.Data;
using System.Data.SQLite;
using PrjStaff2.Ini;
using PrjStaff2.DB;

namespace PrjStaff2.Tuukin
{
    static class ClsTuukinDB
    {


        /// <summary>
        /// データベース接続文字列を設定し取得する
        /// </summary>
        private static string sb_Ini()
        {
            // The connection string is built from the database path alone, so every method opens
            // its own connection to the same file with default settings.
            System.Data.SQLite.SQLiteConnectionStringBuilder sb = new SQLiteConnectionStringBuilder()
            {
                DataSource = StaticDB.DBPathName,
            };

            return sb.ToString();
        }


        /// <summary>
        /// 職員台帳と通勤台帳を結合して全件取得する
        /// </summary>
        public static DataTable SelectDB()
        {
            DataTable dataTable = new DataTable();

            // This command is never given the connection, and only its text is handed to the
            // adapter. Fill then opens and closes cn by itself.
            using (SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection(sb_Ini()))
            {
                using (SQLiteCommand cmd = new SQLiteCommand()
                {
                    CommandText = "SELECT * FROM SyokuinDaityou Left Join TuukinDaityou on(SyokuinDaityou.SyokuinID = TuukinDaityou.SyokuinID)  order by SyokuinDaityou.SyokuID ASC",
                })
                {
                    using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
                    {
                        adapter.Fill(dataTable);
                    }
                }
            }
            // Set_SortID is applied to the filled table after the connection has been disposed.
            ClsDB.Set_SortID(dataTable);
            return dataTable;
        }



        /// <summary>
        /// 指定した職員の職員台帳と通勤台帳を結合して取得する
        /// </summary>
        public static DataTable SelectDB(string SyokuinID)
        {
            DataTable dataTable = new DataTable();

            using (SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection(sb_Ini()))
            {
                using (SQLiteCommand cmd = new SQLiteCommand(cn)
                {
                    CommandText = "SELECT * FROM SyokuinDaityou Left Join TuukinDaityou on(SyokuinDaityou.SyokuinID = TuukinDaityou.SyokuinID) WHERE SyokuinDaityou.SyokuinID = @SyokuinID order by SyokuinDaityou.SyokuID ASC",
                })
                {
                    // A null ID is bound as an empty string rather than as NULL, so rows match
                    // only where SyokuinID equals the bound text.
                    cmd.Parameters.AddWithValue("@SyokuinID", SyokuinID ?? string.Empty);
                    using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd))
                    {
                        adapter.Fill(dataTable);
                    }
                }
            }
            ClsDB.Set_SortID(dataTable);
            return dataTable;
        }


//
// DataTableの変更内容でデータベースを更新する
//
        public static bool DB_Proc(DataTable dataTable)
        {
            bool r, d, i, u;

            if (dataTable != null)
            {
                using (SQLiteConnection cn = new System.Data.SQLite.SQLiteConnection(sb_Ini()))
                {
                    cn.Open();
                    // The transaction is opened before the three writes so that Rollback can undo
                    // whatever earlier steps already wrote when a later step fails.
                    using (SQLiteTransaction transaction = cn.BeginTransaction())
                    {
                        // Deletes run first, then updates, then inserts. Even when an earlier step
                        // returns false the later steps still run, and the rollback below discards
                        // their work.
                        d = DB_Delete(cn, dataTable);
                        u = DB_Update(cn, dataTable);
                        i = DB_Insert(cn, dataTable);
                        // For example, d=true, u=true and i=false roll everything back, and
                        // DB_Proc returns false.
                        if (d & i & u)
                        {
                            transaction.Commit();
                        }
                        else
                        {
                            transaction.Rollback();
                        }
                    }
                    cn.Close();
                    r = d & u & i;
                }
            }
            else
            {
                // A null table writes nothing and reports failure, the same as the per-step
                // methods.
                return false;
            }
            return r;
        }

//
// DataTableの削除対象をデータベースから削除する
//
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            // Rows marked deleted are reached through a view, which reads SyokuinID from their
            // original version. Every TuukinDaityou row with that staff ID is removed.
            DataView dataView = new DataView(dataTable, "", "", DataViewRowState.Deleted);
            foreach (DataRowView dataRowView in dataView)
            {
                using (SQLiteCommand command = new SQLiteCommand(cn)
                {
                    CommandText = "DELETE FROM TuukinDaityou WHERE SyokuinID = @SyokuinID",
                })
                {
                    command.Parameters.AddWithValue("@SyokuinID", dataRowView["SyokuinID"]);
                    try
                    {
                        System.Console.WriteLine(command.CommandText.ToString());
                        // The affected row count is only logged, so deleting zero rows still
                        // counts as success.
                        System.Console.WriteLine(command.ExecuteNonQuery().ToString());
                    }
                    catch (SQLiteException ex)
                    {
                        System.Console.WriteLine(ex.ToString());
                        // Returning here leaves the remaining deleted rows unprocessed, and
                        // DB_Proc then rolls back.
                        return false;
                    }
                }
            }
            return true;
        }

//
// DataTableの追加対象をデータベースに追加する
//
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            //DBフィールド名取得
            string[] fldList = ClsDB.Get_DB_Fields(PrjStaff2.DB.DBName.通勤台帳, false);

            // Only rows in Added state are inserted. The VALUES list is text that Get_Values
            // builds from the row and field list, with false as its second argument where
            // DB_Update passes true.
            DataView dataView = new DataView(dataTable, "", "", DataViewRowState.Added);
            foreach (DataRowView dataRowView in dataView)
            {
                using (SQLiteCommand command = new SQLiteCommand(cn)
                {
                    CommandText = "INSERT INTO TuukinDaityou VALUES (" + ClsDB.Get_Values(dataRowView.Row, false , fldList ) + ");",
                })
                {
                    try
                    {
                        System.Console.WriteLine(command.CommandText);
                        command.ExecuteNonQuery();
                    }
                    catch (SQLiteException ex)
                    {
                        System.Console.WriteLine(ex.ToString());
                        return false;
                    }
                }
            }
            return true;
        }

//
// DataTableの変更対象でデータベースを更新する
//
        public static bool DB_Update(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            //DBフィールド名取得
            string[] fldList = ClsDB.Get_DB_Fields(PrjStaff2.DB.DBName.通勤台帳, false);

            // ModifiedCurrent yields the current values of edited rows, so both the SET text and
            // the WHERE binding use the new values. For example, a row whose SyokuinID was edited
            // from 5 to 6 updates the TuukinDaityou row with ID 6.
            DataView dataView = new DataView(dataTable, "", "", DataViewRowState.ModifiedCurrent);
            foreach (DataRowView dataRowView in dataView)
            {
                using (SQLiteCommand command = new SQLiteCommand(cn)
                {
                    CommandText = "UPDATE TuukinDaityou SET " + ClsDB.Get_Values(dataRowView.Row, true , fldList ) + " WHERE SyokuinID = @SyokuinID; ",
                })
                {
                    command.Parameters.AddWithValue("@SyokuinID", dataRowView["SyokuinID"]);
                    try
                    {
                        System.Console.WriteLine(command.CommandText);
                        // Zero matched rows is not an error, so an edited staff row that has no
                        // TuukinDaityou row still has none afterwards.
                        command.ExecuteNonQuery();
                    }
                    catch (SQLiteException ex)
                    {
                        System.Console.WriteLine(ex.ToString());
                        // The first failing row stops the update step, leaving later modified rows
                        // unwritten.
                        return false;
                    }
                }
            }
            return true;
        }


    }
}
