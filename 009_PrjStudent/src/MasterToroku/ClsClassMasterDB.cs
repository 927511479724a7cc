/*
 * Reads and writes the ClassMaster table in a SQLite file. ClassMasterChk creates the table when
 * it is missing, SelectDB reads it sorted by ID, and DB_Update writes a set of changed rows inside
 * one transaction.
 */
using System.Data;
using System.Data.SQLite;
using PrjStudent.Ini;

namespace PrjStudent.MasterToroku
{
    /// <summary>
    /// クラスマスタ（ClassMaster: ID クラス, Class クラス名）の読み書き。dbPathName が空なら生徒台帳DB。
    /// </summary>
    public class ClsClassMasterDB
    {
        private readonly string connectionString;

        public ClsClassMasterDB(string dbPathName)
        {
            // The path is chosen here, so a later change to StaticDB.DBPathName does not reach an
            // existing instance.
            connectionString = "Data Source=" + (string.IsNullOrEmpty(dbPathName) ? StaticDB.DBPathName : dbPathName);
        }

        /// <summary>
        /// テーブルが無ければ作る
        /// </summary>
        public void ClassMasterChk()
        {
            // IF NOT EXISTS leaves an existing table and its rows as they are.
            using (var cn = new SQLiteConnection(connectionString))
            using (var cmd = new SQLiteCommand("CREATE TABLE IF NOT EXISTS ClassMaster (ID TEXT PRIMARY KEY, Class TEXT)", cn))
            {
                cn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        public DataTable SelectDB()
        {
            var dataTable = new DataTable("ClassMaster");
            using (var cn = new SQLiteConnection(connectionString))
            using (var da = new SQLiteDataAdapter("SELECT ID, Class FROM ClassMaster ORDER BY ID", cn))
            {
                da.Fill(dataTable);
            }
            return dataTable;
        }

        /// <summary>
        /// 追加・変更・削除された行を反映する（一つでも失敗したら全部取り消す）
        /// </summary>
        public bool DB_Update(DataTable changes)
        {
            using (var cn = new SQLiteConnection(connectionString))
            {
                cn.Open();
                using (var tran = cn.BeginTransaction())
                {
                    try
                    {
                        // Rows are written in table order, each with its own command.
                        foreach (DataRow row in changes.Rows)
                        {
                            using (var cmd = new SQLiteCommand(cn))
                            {
                                if (row.RowState == DataRowState.Deleted)
                                {
                                    // A deleted row's current values cannot be read, so it is
                                    // found by its original ID.
                                    cmd.CommandText = "DELETE FROM ClassMaster WHERE ID = @OldID";
                                }
                                else
                                {
                                    // A changed row may be a class the screen took from the register, not yet stored.
                                    cmd.CommandText = row.RowState == DataRowState.Added
                                        ? "INSERT INTO ClassMaster (ID, Class) VALUES (@ID, @Class)"
                                        : "DELETE FROM ClassMaster WHERE ID = @OldID; INSERT INTO ClassMaster (ID, Class) VALUES (@ID, @Class)";
                                    // For a modified row the old ID is deleted and the new values
                                    // inserted, so changing 1A to 1B removes 1A and stores 1B; if
                                    // 1A was never stored the delete affects nothing and the
                                    // insert still runs.
                                    cmd.Parameters.AddWithValue("@ID", row["ID"]);
                                    cmd.Parameters.AddWithValue("@Class", row["Class"]);
                                }
                                // Added rows have no original version, so only deleted and
                                // modified rows get @OldID.
                                if (row.RowState != DataRowState.Added)
                                    cmd.Parameters.AddWithValue("@OldID", row["ID", DataRowVersion.Original]);
                                cmd.ExecuteNonQuery();
                            }
                        }
                        tran.Commit();
                        return true;
                    }
                    catch (SQLiteException)
                    {
                        // Any SQLite error, such as inserting an ID already present against the
                        // primary key, undoes every row of the batch and returns false.
                        tran.Rollback();
                        return false;
                    }
                }
            }
        }
    }
}
