/*
 * Saves the pending changes of an ADO.NET DataTable back to a SQLite database file. DB_Proc opens
 * one connection and one transaction, then runs the delete, update and insert passes in that order
 * on the same connection. Each pass selects rows by their DataRowState and returns false on the
 * first SQLiteException. The transaction is committed only when all three passes return true, and
 * is otherwise rolled back. The first column of the table is treated as the key, and the table
 * name is used as the SQL table name.
 */
using PrjDoc.DB;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Threading.Tasks;

namespace PrjDoc.DataMaster
{
    internal static class ClsDataMasterDB
    {
        /// <summary>
        /// Rebuilds the connection string on each call from the path held in DBIni.StaticDB, so a
        /// changed path applies to the next DB_Proc.
        /// </summary>
        private static string sb_Ini()
        {
            var sb = new SQLiteConnectionStringBuilder
            {
                DataSource = DBIni.StaticDB.DBPathName
            };
            return sb.ToString();
        } 

        public static async Task<bool> DB_Proc(DBName dBName, DataTable dataTable)
        {
            // A null table returns false before any connection is opened.
            if (dataTable == null)
            {
                return false;
            }
            using (var cn = new SQLiteConnection(sb_Ini()))
            {
                cn.Open();
                bool result_delete, result_update, result_insert;
                using (var tran = cn.BeginTransaction())
                {
                    // The passes run in sequence, and each one runs even if an earlier one failed,
                    // because the results are combined only afterwards.
                    result_delete = DB_Delete(dBName, cn, dataTable);
                    result_update = await DB_Update(dBName, cn, dataTable);
                    result_insert = await DB_Insert(dBName, cn, dataTable);
                    // Non-short-circuit AND: for example, delete true, update false and insert
                    // true gives false, so everything is rolled back.
                    bool result_Flag = result_delete & result_insert & result_update;
                    if (result_Flag)
                    {
                        tran.Commit();    //処理を反映
                    }
                    else
                    {
                        tran.Rollback();  //処理をキャンセル
                    }
                }
                cn.Close();
                // This is the same value as result_Flag, so true means the changes were committed.
                return result_delete & result_update & result_insert;
            }
        }
        private static bool DB_Delete(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            // The key is always column 0 of the DataTable.
            String KeyFieldName = dataTable.Columns[0].ColumnName;
            //DataRowStateごとのバージョン（情報）を取得
            DataView view = new DataView(dataTable);
            // Deleted rows are seen through their original values, so rv[0] still reads the key
            // that was removed.
            view.RowStateFilter = DataViewRowState.Deleted;

            foreach (DataRowView rv in view)
            {
                using (var cm = new SQLiteCommand(cn)
                {
                    CommandText = ("DELETE FROM " + dataTable.TableName + " WHERE " + KeyFieldName + " = @key")
                })
                {
                    // Only the key value is bound as a parameter. The table name and column name
                    // are concatenated into the SQL text.
                    cm.Parameters.AddWithValue("@key", rv[0]);
                    try
                    {
                        Console.WriteLine(cm.CommandText.ToString());
                        // Prints the affected row count. A count of 0 is not treated as a failure.
                        Console.WriteLine(cm.ExecuteNonQuery().ToString());
                    }
                    catch (SQLiteException conE)
                    {
                        Console.WriteLine(conE.ToString());
                        // Returning here skips the remaining rows, and DB_Proc then rolls back.
                        return false;
                    }
                }
            }
            return true;
        }
        private static async Task<bool> DB_Insert(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }
            // The field list from ClsDB is passed to Get_Values, which builds the text of the
            // value list.
            List<String> lisField = await ClsDB.Get_DB_FieldsAsync(dBName, false);

            //DataRowStateごとのバージョン（情報）を取得
            DataView view = new DataView(dataTable);
            // Only rows added since the last AcceptChanges are inserted.
            view.RowStateFilter = DataViewRowState.Added;

            foreach (DataRowView rv in view)
            {
                //insert
                using (var cm = new SQLiteCommand(cn)
                {
                    CommandText = ("INSERT INTO " + dataTable.TableName + " VALUES (" + ClsDB.Get_Values(rv.Row, false, lisField) + ");")
                })
                {
                    try
                    {
                        Console.WriteLine(cm.CommandText);
                        // The INSERT names no columns, so the generated values must cover the
                        // table's columns in their stored order.
                        cm.ExecuteNonQuery();
                    }
                    catch (SQLiteException conE)
                    {
                        Console.WriteLine(conE.ToString());
                        return false;
                    }
                }
            }
            return true;
        }
        private static async Task<bool> DB_Update(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }
            List<String> lisField = await ClsDB.Get_DB_FieldsAsync(dBName, false);
            string KeyFieldName = dataTable.Columns[0].ColumnName;
            //DataRowStateごとのバージョン（情報）を取得
            DataView view = new DataView(dataTable);
            // ModifiedCurrent exposes current values, so the WHERE uses the edited value of the
            // first column.
            view.RowStateFilter = DataViewRowState.ModifiedCurrent;
            foreach (DataRowView rv in view)
            {
                //update
                using (var cm = new SQLiteCommand(cn)
                {
                    CommandText = ("UPDATE " + dataTable.TableName + " SET " + ClsDB.Get_Values(rv.Row, true, lisField) + " WHERE " + KeyFieldName + " = @key")
                })
                {
                    // For example, if a row's key reads 5, the statement becomes UPDATE ... WHERE
                    // key = 5 with @key bound to 5.
                    cm.Parameters.AddWithValue("@key", rv[0]);
                    try
                    {
                        Console.WriteLine(cm.CommandText);
                        cm.ExecuteNonQuery();
                    }
                    catch (SQLiteException conE)
                    {
                        Console.WriteLine(conE.ToString());
                        return false;
                    }
                }
            }
            return true;
        }

    }
}
