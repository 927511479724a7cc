/*
 * Writes student rows from a DataTable to the SeitoDaicyo table of whichever database the caller's
 * DBName selects, matching stored rows by SeitoCode. DB_Proc wraps DB_Delete and DB_Insert in one
 * transaction on a shared connection, so each student's row is replaced in full and committed only
 * if both steps succeed. DB_Update runs on its own connection and transaction. Rows ticked in
 * SelectChk get their SyosyoNo written, and unticked rows have SotugyouKubunCD, SotugyouKubun and
 * SyosyoNo cleared. SQL text and SQLiteException details are printed to the console.
 */
using System;
using System.Data;
using System.Data.SQLite;
using PrjStudent.DB;

namespace PrjStudent.Print.Sotugyo.TeijiTuusin
{
    /// <summary>
    /// 生徒台帳の操作クラス
    /// </summary>
    internal static class ClsSyousyoNoInputDB {
        /// <summary>
        /// A null table returns false before any connection opens. DB_Insert runs even when
        /// DB_Delete failed, but the rollback then discards both, so a student's row is never left
        /// deleted without its replacement.
        /// </summary>
        public static bool DB_Proc(DBName dBName, DataTable dataTable) {
            if (dataTable != null) {
                //コネクションを開く
                using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(dBName))) {
                    cn.Open();

                    bool bResult1;
                    bool bResult2;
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
            else
                return false;
        }

        /// <summary>
        /// データベースのデータ削除
        /// </summary>
        /// <param name="cn">SQLiteコネクション</param>
        /// <param name="dataTable">DataTable</param>
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable) {

            if (dataTable == null)
                return false;

            // Sends one DELETE per row, keyed on SeitoCode as text; an empty table returns true.
            // The first SQLiteException returns false without touching later rows, and the
            // caller's rollback restores the earlier ones.
            foreach (DataRow dr in dataTable.Rows) {
                //SQL生成
                var cmd = new SQLiteCommand(cn) {
                    CommandText = "DELETE FROM SeitoDaicyo " +
                                   "WHERE SeitoCode = " +
                                   "@SeitoCode;"
                };
                cmd.Parameters.AddWithValue("@SeitoCode", dr["SeitoCode"].ToString());

                // SQLを実行
                try {
                    Console.WriteLine(cmd.CommandText.ToString());
                    // Prints the affected row count. A count of 0 means no stored row matched,
                    // which still counts as success.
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
        /// データベースのデータ追加
        /// </summary>
        /// <param name="cn">SQLiteコネクション</param>
        /// <param name="dataTable">DataTable</param>
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable) {

            if (dataTable == null)
                return false;

            // The INSERT has no column list, so ClsDB.Get_Values must yield a value for every
            // SeitoDaicyo column in declared order. The first SQLiteException returns false and
            // stops the loop.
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
        /// A null table returns false, and an empty one commits nothing and returns true. Each row
        /// takes exactly one of the two UPDATE statements below, so every row in the table is
        /// written either way.
        /// </summary>
        public static bool DB_Update(DBName dBName, DataTable dataTable) {
            if (dataTable == null) {
                return false;
            }
            using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(dBName))) {
                cn.Open();
                using (SQLiteTransaction transaction = cn.BeginTransaction()) {
                    foreach (DataRow dr in dataTable.Rows) {
                        // SelectChk must hold a boolean in every row, because this unboxing cast
                        // accepts nothing else. Only SQLiteException is caught below.
                        if ((bool)dr["SelectChk"])

                        {
                            object UpSyosyoNo;

                            // A DBNull SyosyoNo is passed through as NULL. A ticked row without a
                            // number therefore ends with SyosyoNo cleared, but it keeps its
                            // SotugyouKubunCD and SotugyouKubun.
                            if (dr["SyosyoNo"] == System.DBNull.Value) {
                                UpSyosyoNo = System.DBNull.Value;
                            }
                            else {
                                UpSyosyoNo = dr["SyosyoNo"];
                            }

                            //SQL生成
                            SQLiteCommand cmd = new SQLiteCommand(cn) {
                                CommandText =
                                       "UPDATE         SeitoDaicyo " +
                                       " SET           SyosyoNo            = @SyosyoNo" +
                                       " WHERE         SeitoCode           = @SeitoCode"
                            };
                            cmd.Parameters.AddWithValue("@SyosyoNo", UpSyosyoNo);
                            cmd.Parameters.AddWithValue("@SeitoCode", dr["SeitoCode"].ToString());

                            try {
                                Console.WriteLine(cmd.CommandText);
                                cmd.ExecuteNonQuery();
                            }

                            catch (SQLiteException ex) {
                                Console.WriteLine(ex.ToString());
                                // Rolling back discards the updates already made for earlier rows,
                                // so either the table changes for all rows or for none.
                                transaction.Rollback();
                                return false;
                            }
                        }
                        else {
                            //SQL生成
                            SQLiteCommand cmd2 = new SQLiteCommand(cn) {
                                CommandText =
                                       "UPDATE         SeitoDaicyo " +
                                       " SET           SotugyouKubunCD     = null " +
                                       ",              SotugyouKubun       = null " +
                                       ",              SyosyoNo            = null " +
                                       " WHERE         SeitoCode          = @SeitoCode"
                            };
                            // An unticked row loses SotugyouKubunCD and SotugyouKubun as well as
                            // SyosyoNo. This undoes the values that ClsSotugyouKubunDB.DB_Update
                            // writes for that student.
                            cmd2.Parameters.AddWithValue("@SeitoCode", dr["SeitoCode"].ToString());

                            try {
                                Console.WriteLine(cmd2.CommandText);
                                cmd2.ExecuteNonQuery();
                            }

                            catch (SQLiteException ex) {
                                Console.WriteLine(ex.ToString());
                                // As in the ticked branch, a failure here rolls back every earlier
                                // update in this call before returning false.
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
