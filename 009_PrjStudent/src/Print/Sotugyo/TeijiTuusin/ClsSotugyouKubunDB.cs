/*
 * Replaces or edits student rows of the SeitoDaicyo table in the database picked by DBName.生徒台帳,
 * matching each stored row by the SeitoCode of a DataTable row. DB_Proc opens one connection and
 * transaction and runs DB_Delete and then DB_Insert on it, so each student's row is rewritten in
 * full and kept only if both steps succeed. DB_Update uses its own connection and transaction to
 * set SotugyouKubunCD and SotugyouKubun from each row and to clear SyosyoNo. SQL text and any
 * SQLiteException are printed to the console.
 */
using System;
using System.Data;
using System.Data.SQLite;
using PrjStudent.DB;


namespace PrjStudent.Print.Sotugyo.TeijiTuusin {
    internal static class ClsSotugyouKubunDB {
        /// <summary>
        /// A null table returns false before any connection opens. Deleting first means each
        /// student's old row is gone before its full replacement is written.
        /// </summary>
        public static bool DB_Proc(DataTable dataTable) {
            if (dataTable != null) {
                //コネクションを開く
                using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(DBName.生徒台帳))) {
                    cn.Open();

                    bool bResult1;
                    bool bResult2;
                    // Both helpers share cn and this transaction. DB_Insert still runs after a
                    // failed DB_Delete, but the rollback then discards both.
                    using (var transaction = cn.BeginTransaction()) {
                        bResult1 = DB_Delete(cn, dataTable);
                        bResult2 = DB_Insert(cn, dataTable);

                        if (bResult1 & bResult2) {
                            transaction.Commit();
                        }
                        else {
                            transaction.Rollback();
                        }
                    }
                    cn.Close();
                    return bResult1 & bResult2;
                }
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// Sends one DELETE per row, keyed on SeitoCode as text; an empty table deletes nothing and
        /// returns true. The first SQLiteException returns false and skips the remaining rows,
        /// leaving the caller's rollback to restore earlier deletes.
        /// </summary>
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable) {

            if (dataTable == null) {
                return false;
            }

            foreach (DataRow dr in dataTable.Rows) {
                //SQL生成
                var cmd = new SQLiteCommand(cn) {
                    CommandText = "DELETE FROM SeitoDaicyo " +
                                   "WHERE SeitoCode = @SeitoCode;"
                };
                cmd.Parameters.AddWithValue("@SeitoCode", dr["SeitoCode"].ToString());

                // SQLを実行
                try {
                    Console.WriteLine(cmd.CommandText.ToString());
                    // Prints the affected row count. A count of 0 means no stored row matched, and
                    // it is still treated as success.
                    Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                }

                catch (SQLiteException ex) {
                    Console.WriteLine(ex.ToString());
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// The INSERT names no columns, so the text from ClsDB.Get_Values must give a value for
        /// every SeitoDaicyo column in the table's declared order. The first SQLiteException ends
        /// the loop with false.
        /// </summary>
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable) {

            if (dataTable == null) {
                return false;
            }

            foreach (DataRow dr in dataTable.Rows) {
                //SQL生成
                var cmd = new SQLiteCommand(cn) {
                    CommandText = "INSERT INTO SeitoDaicyo VALUES (" + ClsDB.Get_Values(dr, false) + ");"
                };

                // SQLを実行
                try {
                    Console.WriteLine(cmd.CommandText);
                    cmd.ExecuteNonQuery();
                }

                catch (SQLiteException ex) {
                    Console.WriteLine(ex.ToString());
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// A null table returns false, and an empty one commits nothing and returns true. A DBNull
        /// code stays NULL, and a blank or whitespace-only SotugyouKubun such as "  " is stored as
        /// NULL rather than spaces. SyosyoNo is cleared on every updated row.
        /// </summary>
        public static bool DB_Update(DataTable dataTable) {
            if (dataTable == null) {
                return false;
            }
            using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(DBName.生徒台帳))) {
                cn.Open();
                using (SQLiteTransaction transaction = cn.BeginTransaction()) {
                    foreach (DataRow dr in dataTable.Rows) {
                        object UpSyuryoCode;
                        object UpSyuryoKubun;

                        if (dr["SotugyouKubunCD"] == System.DBNull.Value) {
                            UpSyuryoCode = System.DBNull.Value;
                        }
                        else {
                            UpSyuryoCode = dr["SotugyouKubunCD"];
                        }

                        if (dr["SotugyouKubun"] == System.DBNull.Value || string.IsNullOrWhiteSpace(dr["SotugyouKubun"].ToString())) {
                            UpSyuryoKubun = System.DBNull.Value;
                        }
                        else {
                            UpSyuryoKubun = dr["SotugyouKubun"].ToString();
                        }

                        //SQL生成
                        using (SQLiteCommand cmd = new SQLiteCommand(cn)) {
                            cmd.CommandText =
                                    $"UPDATE SeitoDaicyo SET " +
                                    $"SotugyouKubunCD = @SotugyouKubunCD, " +
                                    $"SotugyouKubun = @SotugyouKubun, " +
                                    $"SyosyoNo = null " +

                                    $"WHERE SeitoCode = " +
                                    $"@SeitoCode";
                            cmd.Parameters.AddWithValue("@SotugyouKubunCD", UpSyuryoCode);
                            cmd.Parameters.AddWithValue("@SotugyouKubun", UpSyuryoKubun);
                            cmd.Parameters.AddWithValue("@SeitoCode", dr["SeitoCode"].ToString());

                            // SQLを実行
                            try {
                                Console.WriteLine(cmd.CommandText);
                                cmd.ExecuteNonQuery();
                            }
                            catch (SQLiteException ex) {
                                Console.WriteLine(ex.ToString());
                                // Rolling back discards updates made for earlier rows, so either
                                // every row changes or none does.
                                transaction.Rollback();
                                return false;
                            }
                        }
                    }
                    transaction.Commit();
                }
            }
            return true;
        }
    }
}
