using PrjStaff2.Ini;
using System;
using System.Data;
using System.Data.SQLite;
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    internal static class ClsKinmuseirisyaDB
    {
        #region "プライベート関数"

        /// <summary>
        /// 接続文字列ビルダーを初期化して接続文字列を返します
        /// </summary>
        /// <returns>接続文字列</returns>
        private static string sb_Ini()
        {
            var sb = new SQLiteConnectionStringBuilder
            {
                DataSource = StaticDB.DBPathName
            };

            return sb.ToString();
        }

        #endregion

        #region "パブリック関数"

        /// <summary>
        /// DB登録、修正、削除処理ルーチン
        /// </summary>
        /// <param name="dBName">処理するDB</param>
        /// <param name="dataTable">処理するデータテーブル</param>
        /// <returns>True..正常終了、False..エラー発生</returns>
        public static bool DB_Proc(DBName dBName, DataTable dataTable)
        {
            // 'データテーブルのNULLチェック
            if (dataTable == null)
            {
                return false;
            }

            using (var cn = new SQLiteConnection(sb_Ini()))
            {
                cn.Open();
                bool dBDeleteStatus, dBUpdateStatus, dBInsertStatus;
                using (var trans = cn.BeginTransaction())
                {
                    dBDeleteStatus = DB_Delete(cn, dataTable);
                    dBUpdateStatus = DB_Update(dBName, cn, dataTable);
                    dBInsertStatus = DB_Insert(dBName, cn, dataTable);

                    if (dBDeleteStatus && dBUpdateStatus && dBInsertStatus)
                    {
                        trans.Commit();
                    }
                    else
                    {
                        trans.Rollback();
                    }
                }
                cn.Close();
                return dBDeleteStatus && dBUpdateStatus && dBInsertStatus;
            }
        }

        #endregion
        #region "プライベート関数"

        private static bool DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var dataview = new DataView(dataTable)
            {
                RowStateFilter = DataViewRowState.Deleted
            };

            foreach (DataRowView datarowview in dataview)
            {
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "DELETE FROM " + dataTable.TableName + " WHERE ROWID = @rowid"
                };
                cmd.Parameters.AddWithValue("@rowid", datarowview["ROWID"]);

                using (cmd)
                {
                    try
                    {
#if DEBUG
                        Console.WriteLine(cmd.CommandText.ToString());
                        Console.WriteLine(cmd.ExecuteNonQuery().ToString());
#else
                        cmd.ExecuteNonQuery();
#endif
                    }
                    catch (SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        return false;
                    }
                }
            }

            return true;
        }

        private static bool DB_Insert(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var dataview = new DataView(dataTable)
            {
                RowStateFilter = DataViewRowState.Added
            };

            foreach (DataRowView datarowview in dataview)
            {
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "INSERT INTO " + dataTable.TableName + " VALUES (" + ClsDB.Get_Values(datarowview.Row, false, ClsDB.Get_DB_Fields(dBName, false)) + ");"
                };
#if DEBUG
                Console.WriteLine(cmd.CommandText);
#endif
                using (cmd)
                {
                    try
                    {
                        cmd.ExecuteNonQuery();
                    }
                    catch (SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        return false;
                    }
                }
            }

            return true;
        }

        private static bool DB_Update(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var dataview = new DataView(dataTable)
            {
                RowStateFilter = DataViewRowState.ModifiedCurrent
            };

            foreach (DataRowView datarowview in dataview)
            {
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "UPDATE " + dataTable.TableName + " SET " + ClsDB.Get_Values(datarowview.Row, true, ClsDB.Get_DB_Fields(dBName, false)) + " WHERE ROWID = @rowid"
                };
                cmd.Parameters.AddWithValue("@rowid", datarowview["ROWID"]);
#if DEBUG
                Console.WriteLine(cmd.CommandText);
#endif
                using (cmd)
                {
                    try
                    {
                        cmd.ExecuteNonQuery();
                    }
                    catch (SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        return false;
                    }
                }
            }

            return true;
        }

        #endregion
    }
}
