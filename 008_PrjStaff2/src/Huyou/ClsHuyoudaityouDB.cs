/*
 * Saves a data table's pending row changes inside a single transaction. DB_Proc orders deleted
 * rows first, gets one command per row from Make_Command, and commits only if no SQLite error
 * occurred, otherwise it rolls back. For the staff table, only modified rows update one flag. For
 * the dependent table, added, modified and deleted rows become INSERT, UPDATE and DELETE, with
 * values converted by DB_Value.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using PrjStaff2.DB;

namespace PrjStaff2.Huyoudaityou
{
    /// <summary>
    /// 扶養台帳の登録（職員台帳は特例給付フラグのみ）
    /// </summary>
    static class ClsHuyoudaityouDB
    {
        /// <summary>
        /// 行の状態（追加・変更・削除）に合わせて、1つのトランザクションで登録する
        /// </summary>
        public static Boolean DB_Proc(DBName dBName, DataTable dataTable)
        {
            if (dataTable == null) return false;

            using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(dBName)))
            {
                cn.Open();
                using (SQLiteTransaction tran = cn.BeginTransaction())
                {
                    bool ret = true;
                    // 削除を先に（削除した扶養CDを新しい行が使うことがある）
                    foreach (DataRow r in dataTable.Rows.Cast<DataRow>().OrderBy(r => r.RowState == DataRowState.Deleted ? 0 : 1))
                    {
                        // After the first SQLite error the remaining rows are skipped. OrderBy is
                        // stable, so rows that are not deleted keep their table order.
                        if (!ret) break;
                        using (SQLiteCommand cmd = Make_Command(cn, dBName, r))
                        {
                            if (cmd == null) continue;
                            try
                            {
                                Console.WriteLine(cmd.CommandText);
                                cmd.ExecuteNonQuery();
                            }
                            catch (SQLiteException ex)
                            {
                                Console.WriteLine(ex.ToString());
                                ret = false;
                            }
                        }
                    }
                    // Row changes are not accepted here, so the table still holds its pending
                    // changes after either outcome.
                    if (ret)
                    {
                        tran.Commit();
                    }
                    else
                    {
                        tran.Rollback();
                    }
                    return ret;
                }
            }
        }

        /// <summary>
        /// 1行分のSQLを作成する
        /// </summary>
        private static SQLiteCommand Make_Command(SQLiteConnection cn, DBName dBName, DataRow r)
        {
            SQLiteCommand cmd = new SQLiteCommand(cn);
            if (dBName == DBName.職員台帳)
            {
                if (r.RowState != DataRowState.Modified) return null;
                cmd.CommandText = "UPDATE SyokuinDaityou SET TokureiCheck = @TokureiCheck WHERE SyokuinID = @SyokuinID";
                // A value of true gives 1, while false, DBNull or unparsable text gives 0.
                cmd.Parameters.AddWithValue("@TokureiCheck", bool.TryParse(r["TokureiCheck"].ToString(), out bool b) && b ? 1 : 0);
                cmd.Parameters.AddWithValue("@SyokuinID", r["SyokuinID"].ToString());
                return cmd;
            }

            // Only names found both in the DB field list and among the table's columns are
            // written.
            string[] fields = ClsDB.Get_DB_Fields(DBName.扶養台帳).Where(f => r.Table.Columns.Contains(f)).ToArray();
            switch (r.RowState)
            {
                case DataRowState.Added:
                    cmd.CommandText = $"INSERT INTO HuyouDaityou ({string.Join(",", fields)}) VALUES ({string.Join(",", fields.Select(f => "@" + f))})";
                    break;
                case DataRowState.Modified:
                    // The original HuyouID finds the stored row even when the edit changed the
                    // key; with fields A and B the clause is SET A = @A,B = @B.
                    cmd.CommandText = $"UPDATE HuyouDaityou SET {string.Join(",", fields.Select(f => f + " = @" + f))} WHERE HuyouID = @Original_HuyouID";
                    cmd.Parameters.AddWithValue("@Original_HuyouID", r["HuyouID", DataRowVersion.Original]);
                    break;
                case DataRowState.Deleted:
                    cmd.CommandText = "DELETE FROM HuyouDaityou WHERE HuyouID = @Original_HuyouID";
                    // A deleted row only exposes its original version, so this returns before the
                    // value loop, which reads current values.
                    cmd.Parameters.AddWithValue("@Original_HuyouID", r["HuyouID", DataRowVersion.Original]);
                    return cmd;
                default:
                    return null;
            }
            foreach (string f in fields)
            {
                cmd.Parameters.AddWithValue("@" + f, DB_Value(r[f]));
            }
            return cmd;
        }

        /// <summary>
        /// DBに書く値（日付は yyyy-MM-dd、真偽は 1/0）
        /// </summary>
        private static object DB_Value(object value)
        {
            if (value is DateTime d) return d.ToSQLiteDateString();
            if (value is bool b) return b ? 1 : 0;
            // Blank strings become NULL; DBNull and other values pass through unchanged.
            if (value is string s && string.IsNullOrWhiteSpace(s)) return DBNull.Value;
            return value;
        }
    }
}
