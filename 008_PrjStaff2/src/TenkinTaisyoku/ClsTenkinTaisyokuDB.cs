/*
 * Deletes every row for one staff member's SyokuinID from six tables within one SQLite
 * transaction, then asks the user to confirm. DB_Proc owns the connection and transaction and
 * passes the connection to DB_Delete, which runs the DELETEs; DB_Proc then commits or rolls back.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;


namespace PrjStaff2.TenkinTaisyoku
{
    internal class ClsTenkinTaisyokuDB
    {
        static string sb_Ini()
        {
            return new SQLiteConnectionStringBuilder { DataSource = PrjStaff2.Ini.StaticDB.DBPathName }.ToString();
        }

        /// <summary>
        /// Returns true if committed, null if the user declines, and false if row is null or a
        /// DELETE failed.
        /// </summary>
        public static bool? DB_Proc(DataRow row)
        {
            if (row == null) return false;

            using(SQLiteConnection cn = new SQLiteConnection(sb_Ini()))
            {
                cn.Open();
                using(SQLiteTransaction trx = cn.BeginTransaction())
                {
                    bool f = DB_Delete(cn, row);
                    if (f)
                    {
                        // The default button is No, so pressing Enter rolls back.
                        if (MessageBox.Show(
                        "削除準備が完了しました。\n\n" +
                        "削除を行う場合は、【はい】を選択してください。",

                        "最終確認",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                        {
                            trx.Commit();
                            return true;
                        }
                        trx.Rollback();
                        return null;
                    }
                    trx.Rollback();
                    return f;
                }
            }
        }


        public static bool DB_Delete(SQLiteConnection cn, DataRow row)
        {
            if (row == null) return false;

            // A failure partway leaves earlier deletes uncommitted, and DB_Proc then rolls them
            // back.
            foreach (var i in (new[] {
                DB.ClsDB.Get_DBName(DB.DBName.職員台帳),
                DB.ClsDB.Get_DBName(DB.DBName.勤務状況),
                DB.ClsDB.Get_DBName(DB.DBName.扶養台帳),
                DB.ClsDB.Get_DBName(DB.DBName.児童手当),
                DB.ClsDB.Get_DBName(DB.DBName.通勤台帳),
                DB.ClsDB.Get_DBName(DB.DBName.繰越台帳)
            }))
            {
                using (SQLiteCommand cmd = new SQLiteCommand(cn))
                {
                    cmd.CommandText = $"DELETE FROM {i} WHERE SyokuinID = @SyokuinID";
                    // Only the ID is a bound parameter; the table name comes from the fixed list
                    // above.
                    cmd.Parameters.AddWithValue("@SyokuinID", Convert.ToString(row["SyokuinID"]));
                    try
                    {
                        Console.WriteLine(cmd.CommandText.ToString());
                        Console.WriteLine(cmd.ExecuteNonQuery().ToString());
                    }
                    catch (SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());
                        // Stops at the first failing table; a table with no matching rows still
                        // succeeds, with ExecuteNonQuery just returning 0.
                        return false;
                    }
                }
            }
            return true;
        }

    }
}
