/*
 * Applies a DataTable's pending changes to the Sotugyo table of a SQLite database in one
 * transaction. DB_Proc opens a connection for the given database, then runs deletes, updates and
 * inserts in that order; each step picks its rows by row state through a DataView. The transaction
 * is committed only when all three steps report success, otherwise it is rolled back. Rows are
 * matched by SeitoCode, or by Seq when SeitoCode is blank. Each step prints its SQL to the console
 * and returns false at the first SQLiteException.
 */
using System;
using System.Data;
using System.Data.SQLite;

namespace PrjStudent.InputSotugyo
{
    static class ClsSotugyou2DB
    {
        /// <summary>
        /// DB修正
        /// </summary>
        public static bool DB_Proc(DB.DBName dBName, DataTable dataTable)
        {
            // A null table returns false before any connection is opened.
            if (dataTable == null) return false;
            bool i, u, d;

            SQLiteConnection cn = new SQLiteConnection(DB.ClsDB.sb_Ini(dBName));
            try
            {
                cn.Open();
                using (SQLiteTransaction transaction = cn.BeginTransaction())
                {
                    // All three steps always run, even after one fails; their work is then
                    // discarded by the rollback.
                    d = DB_Delete(cn, dataTable);
                    u = DB_Update(cn, dataTable);
                    i = DB_Insert(cn, dataTable);
                    if (i & u & d)
                        transaction.Commit();
                    else
                        transaction.Rollback();
                }
                cn.Close();
                // The result matches the commit decision: true only if the transaction was
                // committed.
                return (d & u & i);
            }
            finally
            {
                // Runs even when Open or a command throws; exceptions other than SQLiteException
                // propagate to the caller.
                cn?.Dispose();
            }

        }

        /// <summary>
        /// データ削除処理
        /// </summary>
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            DataView dv = new DataView(dataTable);
            // A DataRowView from a Deleted-filtered view reads the row's original values, so
            // indexing a deleted row here does not throw.
            dv.RowStateFilter = DataViewRowState.Deleted;
            foreach (DataRowView row in dv)
            {
                using (SQLiteCommand cmd = new SQLiteCommand(cn))
                {
                    if (!string.IsNullOrWhiteSpace(row["SeitoCode"].ToString()))
                    {
                        cmd.CommandText = "DELETE FROM Sotugyo WHERE SeitoCode = @SeitoCode";
                        cmd.Parameters.AddWithValue("@SeitoCode", row["SeitoCode"].ToString());
                    }
                    else
                    {
                        // A row with neither SeitoCode nor Seq is skipped and does not count as a
                        // failure.
                        if (string.IsNullOrWhiteSpace(row["Seq"].ToString())) continue;

                        cmd.CommandText = "DELETE FROM Sotugyo WHERE (SeitoCode Is NULL OR SeitoCode = '') And Seq = @Seq";
                        cmd.Parameters.AddWithValue("@Seq", row["Seq"]);
                    }

                    try
                    {
                        Console.WriteLine(cmd.CommandText.ToString());
                        Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                    }
                    catch (SQLiteException e)
                    {
                        Console.WriteLine(e.ToString());
                        // Rows deleted before this one stay pending in the transaction until
                        // DB_Proc rolls it back.
                        return false;
                    }
                }

            }
            return true;
        }

        /// <summary>
        /// データ登録処理
        /// </summary>
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            DataView dv = new DataView(dataTable);
            dv.RowStateFilter = DataViewRowState.Added;
            foreach (DataRowView row in dv)
            {
                // New rows with a blank Name are skipped silently.
                if (string.IsNullOrWhiteSpace(row["Name"].ToString())) continue;
                SQLiteCommand cmd = new SQLiteCommand(cn);
                // With no column list, SQLite assigns the values in the table's column order.
                cmd.CommandText = "INSERT INTO Sotugyo VALUES (" + DB.ClsDB.Get_Values(row.Row, false) + ");";
                using (SQLiteCommand cmdIns = cmd)
                {
                    try
                    {
                        Console.WriteLine(cmdIns.CommandText);
                        cmdIns.ExecuteNonQuery();
                    }
                    catch (SQLiteException e)
                    {
                        Console.WriteLine(e.ToString());
                        return false;
                    }
                }
            }
            return true;

        }

        /// <summary>
        /// データ更新処理
        /// </summary>
        public static bool DB_Update(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            DataView dv = new DataView(dataTable);
            // Original values are used for the WHERE clause, so a row whose key was edited still
            // finds its stored record. For example, if SeitoCode changed from A01 to A02, the
            // UPDATE matches A01 and writes A02.
            dv.RowStateFilter = DataViewRowState.ModifiedCurrent;
            foreach (DataRowView row in dv)
            {
                using (SQLiteCommand cmd = new SQLiteCommand(cn))
                {
                    if (!string.IsNullOrWhiteSpace(row.Row["SeitoCode", DataRowVersion.Original].ToString()))
                    {
                        cmd.CommandText = "UPDATE Sotugyo SET " + DB.ClsDB.Get_Values(row.Row, true) + " WHERE SeitoCode = @SeitoCode";
                        cmd.Parameters.AddWithValue("@SeitoCode", row.Row["SeitoCode", DataRowVersion.Original]?.ToString());
                    }
                    else if (!string.IsNullOrWhiteSpace(row.Row["Seq", DataRowVersion.Original].ToString()))
                    {
                        // The blank-SeitoCode condition keeps a Seq match from hitting rows that
                        // do have a SeitoCode.
                        cmd.CommandText = "UPDATE Sotugyo SET " + DB.ClsDB.Get_Values(row.Row, true) + " WHERE (SeitoCode Is Null OR SeitoCode = '') And Seq = @Seq";
                        cmd.Parameters.AddWithValue("@Seq", row.Row["Seq", DataRowVersion.Original]);
                    }
                    else continue;
                    try
                    {
                        Console.WriteLine(cmd.CommandText.ToString());
                        cmd.ExecuteNonQuery();
                    }
                    catch (SQLiteException e)
                    {
                        Console.WriteLine(e.ToString());
                        return false;
                    }
                }
            }
            return true;
        }

    }
}
