using PrjStaff2.Ini;
using System;
using System.Data;
using System.Data.SQLite;
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    internal static class ClsDataMasterDB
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
                    dBDeleteStatus = DB_Delete(dBName, cn, dataTable);
                    dBUpdateStatus = DB_Update(dBName, cn, dataTable);
                    dBInsertStatus = DB_Insert(dBName, cn, dataTable);

                    if (dBDeleteStatus & dBInsertStatus & dBUpdateStatus)
                    {
                        trans.Commit();
                    }
                    else
                    {
                        trans.Rollback();
                    }
                }

                cn.Close();
                return dBDeleteStatus & dBUpdateStatus & dBInsertStatus;
            }
        }

        #endregion
        #region "プライベート関数"

        private static bool DB_Delete(DBName dBName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            var fldName_PK = dataTable.Columns[0].ColumnName;
            var dataview = new DataView(dataTable);
            dataview.RowStateFilter = DataViewRowState.Deleted;

            foreach (DataRowView datarowview in dataview)
            {
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "DELETE FROM " + dataTable.TableName + " WHERE " + fldName_PK + " = @id"
                };
                cmd.Parameters.AddWithValue("@id", datarowview[0]);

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

                    try
                    {
                        switch (dBName)
                        {
                            case DBName.職:
                                cmd.CommandText = "UPDATE SyokuinDaityou SET SyokuID = null, SyokuMei = null WHERE SyokuID = @id";
                                break;
                            case DBName.教科:
                                cmd.CommandText = "UPDATE SyokuinDaityou SET KyoukaID = null, Kyouka = null WHERE KyoukaID = @id";
                                break;
                            case DBName.学科:
                                cmd.CommandText = "UPDATE SyokuinDaityou SET GakkaID = null, Gakka = null WHERE GakkaID = @id";
                                break;
                            case DBName.校務分掌:
                                cmd.CommandText = "UPDATE SyokuinDaityou SET KoumuID = null, Koumu = null WHERE KoumuID = @id";
                                break;
                            case DBName.課程:
                                cmd.CommandText = "UPDATE SyokuinDaityou SET KateiID = null, Katei = null WHERE KateiID = @id";
                                break;
                            case DBName.続柄:
                                cmd.CommandText = "UPDATE HuyouDaityou SET ZokugaraID = null WHERE ZokugaraID = @id";
                                break;
                        }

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

            var fldNames = ClsDB.Get_DB_Fields(dBName, false);
            var dataview = new DataView(dataTable);
            dataview.RowStateFilter = DataViewRowState.Added;

            foreach (DataRowView datarowview in dataview)
            {
#if DEBUG
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "INSERT INTO " + dataTable.TableName + " VALUES (" + ClsDB.Get_Values(datarowview.Row, false, fldNames) + ");"
                };
                Console.WriteLine(cmd.CommandText);
#else
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "INSERT INTO " + dataTable.TableName + " VALUES (" + ClsDB.Get_Values(datarowview.Row, false, fldNames) + ");"
                };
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

            var fldNames = ClsDB.Get_DB_Fields(dBName, false);
            var fldName_PK = dataTable.Columns[0].ColumnName;
            var dataview = new DataView(dataTable);
            dataview.RowStateFilter = DataViewRowState.ModifiedCurrent;

            foreach (DataRowView datarowview in dataview)
            {
#if DEBUG
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "UPDATE " + dataTable.TableName + " SET " + ClsDB.Get_Values(datarowview.Row, true, fldNames) + " WHERE " + fldName_PK + " = @id"
                };
                Console.WriteLine(cmd.CommandText);
#else
                var cmd = new SQLiteCommand(cn)
                {
                    CommandText = "UPDATE " + dataTable.TableName + " SET " + ClsDB.Get_Values(datarowview.Row, true, fldNames) + " WHERE " + fldName_PK + " = @id"
                };
#endif
                cmd.Parameters.AddWithValue("@id", datarowview[0]);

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
