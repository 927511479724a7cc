/*
 * Copies a DataTable's rows into a SQLite table by deleting and then inserting inside one
 * transaction, and reads a table's empty schema or its full contents into a DataTable. Tables are
 * picked through DBName_Str by the integer value of DB.DBName. The TableName that DB_Schema and
 * DB_Select set is the table that DB_Delete and DB_Insert later write to. DB_Proc opens its own
 * connection, while the other methods use the connection the caller passes in.
 */
using System;
using System.Data;
using System.Data.SQLite;

using PrjStudent.Lib;
using PrjStudent.DB;

namespace PrjStudent.Nendo
{
    internal static class ClsNendoKoushinDB
    {
        #region "定義"
        /// <summary>
        /// Table names indexed by the integer value of a DB.DBName, so an entry's position decides
        /// which table each enum value reads.
        /// </summary>
        private static string[] DBName_Str;
        #endregion

        #region "初期化"
        static ClsNendoKoushinDB()
        {
            DBName_Str = new string[Enum.GetValues(typeof(DB.DBName)).Length];
            DBName_Str = new string[] {
                "kihon",
                "Class",
                "ClassMaster",
                "Gakka",
                "Kanri",
                "Narabikae",
                "PTA",
                "Ryugaku",
                "SeitoDaicyo",
                "Sotugyo",
                "Sotugyo",
                "Syussinko",
                "taigakuKyugaku",
                "TennyuTensyutu",
                "TentaiDaicyo"
                };
        }
        #endregion 

        #region "スキーマ取得"
        public static DataTable DB_Schema(SQLiteConnection cn, DB.DBName dBName)
        {
            DataTable dt = new DataTable();
            using (SQLiteCommand cm = new SQLiteCommand(cn))
            {
                // Limit 0 returns no rows, so Fill below only creates the columns, giving an empty
                // table shaped like the database table.
                cm.CommandText = "SELECT * FROM " + DBName_Str[(int)dBName] + " Limit 0";

                try
                {
                    using (SQLiteDataAdapter da = new SQLiteDataAdapter(cm.CommandText, cn))
                    {
                        da.Fill(dt);
                    }

                    // DB_Delete and DB_Insert put this name into their SQL, so a table from here
                    // can be passed straight to DB_Proc.
                    dt.TableName = DBName_Str[(int)dBName];

                    return dt;
                }
                catch (SQLiteException ex)
                {
                    System.Console.WriteLine(ex.ToString());
                    // On a SQLite error the caller gets null instead of an exception.
                    return null;
                }
            }
        }
        #endregion

        #region "取込み"
        /// <summary>
        /// Replaces the database rows matching the table's SeitoCode values with the table's own
        /// rows, all or nothing; a null table returns false without opening a connection.
        /// </summary>
        public static bool DB_Proc(DB.DBName dBName, DataTable dataTable)
        {

            if (dataTable != null)
            {
                bool bDelRslt;
                bool bInsRslt;

                using (SQLiteConnection cnn = new SQLiteConnection(ClsDB.sb_Ini(dBName)))
                {


                    cnn.Open();
                    using (SQLiteTransaction transaction = cnn.BeginTransaction())
                    {

                        // 削除
                        bDelRslt = DB_Delete(cnn, dataTable);

                        // 挿入
                        bInsRslt = DB_Insert(cnn, dataTable, null);

                        // Insert runs even after a failed delete, and the two results decide
                        // together, so a failure in either rolls the whole transaction back and
                        // makes the method return false.
                        if (bDelRslt && bInsRslt)
                        {
                            transaction.Commit();
                        }
                        else
                        {
                            transaction.Rollback();
                        }

                    }
                    cnn.Close();

                }

                return bDelRslt && bInsRslt;
            }
            else
            {
                return false;
            }
        }
        #endregion
        #region "SELECT"
        public static DataTable DB_Select(SQLiteConnection cn, DB.DBName dBName)
        {
            DataTable dt = new DataTable();
            using (SQLiteCommand cm = new SQLiteCommand(cn))
            {
                cm.CommandText = "SELECT * FROM " + DBName_Str[(int)dBName];

                try
                {
                    using (SQLiteDataAdapter da = new SQLiteDataAdapter(cm.CommandText, cn))
                    {
                        da.Fill(dt);
                    }

                    dt.TableName = DBName_Str[(int)dBName];

                    return dt;
                }
                catch (SQLiteException ex)
                {
                    System.Console.WriteLine(ex.ToString());
                    return null;
                }
            }
        }
        #endregion
        #region "DELETE"
        /// <summary>
        /// Issues one DELETE per row keyed on SeitoCode, clearing every code in the table before
        /// DB_Insert adds rows back. It stops at the first SQLite error and returns false, and an
        /// empty table returns true.
        /// </summary>
        public static bool DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }

            foreach (DataRow dr in dataTable.Rows)
            {

                using (SQLiteCommand cm1 = new SQLiteCommand(cn))
                {
                    cm1.CommandText = "DELETE FROM " + dataTable.TableName + " WHERE SeitoCode = @SeitoCode;";
                    // Reading the current value of a row marked Deleted throws, so its Original
                    // version supplies the code; rows removed from the DataTable are therefore
                    // also removed from the database.
                    cm1.Parameters.AddWithValue("@SeitoCode",
                        ((dr.RowState != DataRowState.Deleted) ? dr["SeitoCode"] : dr["SeitoCode", DataRowVersion.Original]).ToString());

                    using (cm1)
                    {

                        try
                        {
                            System.Console.WriteLine(cm1.CommandText.ToString());
                            int ret = cm1.ExecuteNonQuery();
                        }
                        catch (SQLiteException ex)
                        {
                            System.Console.WriteLine(ex.ToString());
                            return false;
                        } 
                    }
                }
            }
            return true;
        }
        #endregion

        #region "INSERT"
        public static bool DB_Insert(SQLiteConnection cn, DataTable dataTable, System.Windows.Forms.ProgressBar progressBar)
        {
            using (SQLiteCommand cm1 = new SQLiteCommand(cn))
            {

                if (dataTable == null)
                {
                    return false;
                }

                foreach (DataRow dr in dataTable.Rows)
                {

                    // 削除データ以外はインサートする
                    if (!(dr.RowState == DataRowState.Deleted))
                    {

                        string[] paramNames = new string[dataTable.Columns.Count];
                        // One command is reused for every row, so the previous row's parameters
                        // are cleared first.
                        cm1.Parameters.Clear();
                        for (int i = 0; i < dataTable.Columns.Count; i++)
                        {
                            paramNames[i] = "@p" + i.ToString();
                            cm1.Parameters.AddWithValue(paramNames[i], dr[i]);
                        }

                        cm1.CommandText = "INSERT INTO " + dataTable.TableName + " VALUES (" + string.Join(",", paramNames) + ")";

                        try
                        {

                            cm1.ExecuteNonQuery();

                        }
                        catch (SQLiteException ex)
                        {
                            System.Console.WriteLine(ex.ToString());
                            return false;
                        }
                    }

                    // The bar advances for every row, Deleted ones included, so its Maximum must
                    // cover Rows.Count or setting Value throws.
                    if (progressBar != null)
                    {
                        progressBar.Value += 1;
                        progressBar.Refresh();
                    }
                }

                return true;
            }
        }
        #endregion
    }
}
