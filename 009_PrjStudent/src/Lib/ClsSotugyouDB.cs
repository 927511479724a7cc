/*
 * Copies the whole Sotugyo table from one SQLite database file to another, in either direction.
 * Sotugyou_DB_Copy reads every row from the file at StaticDB.DBSotugyouPathName and writes it into
 * StaticDB.DBPathName. Sotugyou_DB_Restore reads from DBPathName and writes into
 * DBSotugyouPathName. Both hand the rows to DB_Update, which empties the target table with
 * DB_Delete and refills it with DB_Insert inside one transaction. The target therefore ends up
 * either holding exactly the source rows or unchanged.
 */
using PrjStudent.Ini;
using System.Data;
using System.Windows.Forms;
using System.Data.SQLite;

using PrjStudent.DB;
namespace PrjStudent.Lib
{
    /// <summary>
    /// 卒業生テーブルのバックアップ・リストア処理
    /// </summary>
    internal static class ClsSotugyouDB
    {
        /// <summary>
        /// 処理フラグ
        /// </summary>
        private enum Proc_Flag
        {
            Backup,   //バックアップ
            Restore,  //リストア
        }
        /// <summary>
        /// 卒業生DBのTBLをバックアップ
        /// </summary>
        public static void Sotugyou_DB_Copy()
        {
            DataTable dt = null;

            using (SQLiteConnection cn = new SQLiteConnection())
            {
                // The source here is the DBSotugyouPathName file, and the Backup branch of
                // DB_Update writes to the other file, DBPathName.
                cn.ConnectionString = "Data Source=" + StaticDB.DBSotugyouPathName;

                string sql = "SELECT * FROM Sotugyo;";
                ClsDbSql2 cDb = new ClsDbSql2(sql);
                cDb.pConn = cn;
                // This connection is only configured here and is handed to ClsDbSql2 unopened;
                // read then fills pTable with every row of Sotugyo.
                cDb.read();
                dt = cDb.pTable;
                DB_Update(dt, Proc_Flag.Backup);
            }
        }
        /// <summary>
        /// 卒業生DBのTBLをリストア
        /// </summary>
        public static void Sotugyou_DB_Restore()
        {
            DataTable dt = null;

            using (SQLiteConnection cn = new SQLiteConnection())
            {
                // This mirrors Sotugyou_DB_Copy: the source is DBPathName, and the Restore branch
                // writes to DBSotugyouPathName.
                cn.ConnectionString = "Data Source=" + StaticDB.DBPathName;

                string sql = "SELECT * FROM Sotugyo;";
                ClsDbSql2 cDb = new ClsDbSql2(sql);
                cDb.pConn = cn;
                cDb.read();
                dt = cDb.pTable;
                DB_Update(dt, Proc_Flag.Restore);
            }
        }
        /// <summary>
        /// DBクリア後インサート
        /// </summary>
        private static bool DB_Update(DataTable dataTable, Proc_Flag proc_Flag)
        {
            SQLiteConnectionStringBuilder sb = new SQLiteConnectionStringBuilder();

            // The flag picks the target file, which for both callers is the opposite of the file
            // they read from.
            switch (proc_Flag)
            {
                case Proc_Flag.Backup:
                    sb.DataSource = StaticDB.DBPathName;
                    break;
                case Proc_Flag.Restore:
                    sb.DataSource = StaticDB.DBSotugyouPathName;
                    break;
            }

            // A null table returns false before any connection is opened, so the target file is
            // not touched.
            if (dataTable != null)
            {
                using (var cn = new SQLiteConnection(sb.ToString()))
                {
                    cn.Open();
                    bool flag1;
                    bool flag2;
                    using (var tran = cn.BeginTransaction())
                    {
                        // The delete runs before the insert so the target holds only the copied
                        // rows. DB_Insert stops at the first failing row, and the rollback then
                        // undoes both the delete and any rows already inserted.
                        flag1 = DB_Delete(cn);
                        flag2 = DB_Insert(cn, dataTable);
                        if (flag1 && flag2)
                        {
                            tran.Commit();
                        }
                        else
                        {
                            tran.Rollback();
                        }
                    }
                    cn.Close();
                    return flag1 && flag2;
                }
            }
            return false;
        }
        /// <summary>
        /// 行データ
        /// </summary>
        private class rowdata
        {
            private object m_value;
            public object data
            {
                set { this.m_value = value; }
                get { return this.m_value; }
            }

            private System.Type m_type;
            public System.Type datatype
            {
                set { this.m_type = value; }
                get { return this.m_type; }
            }
        }
        /// <summary>
        /// DB内データ削除
        /// </summary>
        private static bool DB_Delete(SQLiteConnection cn)
        {
            // Every row of Sotugyo in the target is removed. Only SQLiteException is caught, shown
            // in a message box and turned into false; other exceptions propagate out of DB_Update.
            SQLiteCommand cmd = new SQLiteCommand(cn) { CommandText = "DELETE FROM Sotugyo;" };
            try
            {
                System.Console.WriteLine(cmd.CommandText.ToString());

                int ret = cmd.ExecuteNonQuery();
            }
            catch (SQLiteException ex)
            {
                MessageBox.Show(ex.ToString());
                System.Console.WriteLine(ex.ToString());
                return false;
            }
            return true;
        }
        /// <summary>
        /// データ挿入
        /// </summary>
        private static bool DB_Insert(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null)
            {
                return false;
            }
            else
            {
                // An empty table inserts nothing and returns true, so after the commit the target
                // table is left empty.
                foreach (DataRow row1 in dataTable.Rows)
                {
                    System.Data.SQLite.SQLiteCommand command1 = new System.Data.SQLite.SQLiteCommand(cn);
                    // Values bind by position, because the statement lists no column names, so the
                    // source table needs the same column count and order as the target Sotugyo.
                    // With three columns the text becomes INSERT INTO Sotugyo VALUES
                    // (@p0,@p1,@p2);
                    string[] names = new string[dataTable.Columns.Count];
                    for (int j = 0; j < names.Length; j++)
                    {
                        names[j] = "@p" + j.ToString();
                        command1.Parameters.AddWithValue(names[j], row1[j]);
                    }
                    command1.CommandText = "INSERT INTO Sotugyo VALUES (" + string.Join(",", names) + ");";
                    try
                    {
                        System.Console.WriteLine(command1.CommandText);
                        command1.ExecuteNonQuery();
                    }
                    catch (System.Data.SQLite.SQLiteException e)
                    {
                        // The method returns on the first failing row without trying the rest, and
                        // the caller then rolls everything back.
                        MessageBox.Show(e.ToString());
                        System.Console.WriteLine(e.ToString());
                        return false;
                    }
                }
                return true;
            }
        }       
    }
}
