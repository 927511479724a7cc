/*
 * Reads the dependents relevant to one year's 児童手当 from HuyouDaityou, joins any saved Jidouteate
 * rows for that year and tags each row with the staff member's SchoolTypeID. It also writes edited
 * tables back. SelectDB builds the year's table. DB_Proc opens one connection and one transaction:
 * for 児童手当 it calls DB_Delete then DB_Insert to replace the whole year, and for 職員台帳 it calls
 * DB_Update to save changed TokureiCheck values. The write helpers report SQLite errors as a false
 * result instead of throwing, and DB_Proc commits only when every step it ran returned true.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SQLite;
using PrjStaff2.Ini;
using PrjStaff2.DB;

namespace PrjStaff2.Jidouteate
{
    /// <summary>
    /// Holds no state; each method opens its own connection through sb_Ini or works on the
    /// connection it is given.
    /// </summary>
    static class ClsJidouteateDB
    {
        //接続文字列を作成
        private static String sb_Ini()
        {
            // Only the data source is set, so every connection points at StaticDB.DBPathName with
            // the provider's default settings.
            SQLiteConnectionStringBuilder sb = new SQLiteConnectionStringBuilder();
            sb.DataSource = StaticDB.DBPathName;
            return sb.ToString();
        }

        /// <summary>
        /// 指定年の児童手当対象の扶養者データを取得
        /// </summary>
        public static DataTable SelectDB(int Year)
        {
            DataTable dataTable = new DataTable();

            //データベースに接続
            using (SQLiteConnection cn = new SQLiteConnection(sb_Ini()))
            {
                using (SQLiteCommand cmd = new SQLiteCommand())
                {
                    // The inner query keeps dependents born from April 2 eighteen years before
                    // Year to the end of Year, but only for staff with at least one dependent born
                    // from April 2 sixteen years before. For Year 2024 that means births
                    // 2006-04-02 to 2024-12-31, kept only for staff with a dependent born
                    // 2008-04-02 or later. The LEFT JOIN keeps dependents with no Jidouteate row
                    // for that year, and their Teate and payment-day columns come back null.
                    cmd.CommandText = "SELECT Year, HuyouDaityou2.SyokuinID, HuyouDaityou2.HuyouID, Name, Birthday, ZokugaraID, Teate2, Teate3, Teate4, Teate5 , Teate6, Teate7, Teate8, Teate9, Teate10, Teate11, Teate12, Teate1, ShiharaiDay6, ShiharaiDay10, ShiharaiDay2, RinjiShiharaiDay " +
                        "FROM (Select * FROM HuyouDaityou WHERE Birthday between '" + new DateTime(Year - 18, 4, 2).ToSQLiteDateString() + "' And '" + new DateTime(Year, 12, 31).ToSQLiteDateString() + "' And SyokuinID IN(SELECT SyokuinID FROM HuyouDaityou WHERE Birthday between '" + new DateTime(Year - 16, 4, 2).ToSQLiteDateString() + "' And '" + new DateTime(Year, 12, 31).ToSQLiteDateString() + "')) AS HuyouDaityou2 " +
                        "Left Join Jidouteate on(HuyouDaityou2.SyokuinID = Jidouteate.SyokuinID And HuyouDaityou2.HuyouID = Jidouteate.HuyouID And Jidouteate.Year = " + Year.ToString() + ") " +
                        "order by HuyouDaityou2.SyokuinID ASC, HuyouDaityou2.Birthday ASC, ZokugaraID";

                    // cn is never opened here, so the adapter opens the connection for the fill
                    // and closes it again; cmd only carries the SQL text.
                    using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd.CommandText, cn))
                    {
                        adapter.Fill(dataTable);
                    }
                }
            }

            // Older SQLite versions return the key columns of the aliased subquery with the alias
            // prefix; they are renamed so later lookups and inserts can use the plain names.
            // Newer versions already return the plain names.
            if (dataTable.Columns.Contains("HuyouDaityou2.SyokuinID"))
                dataTable.Columns["HuyouDaityou2.SyokuinID"].ColumnName = "SyokuinID";

            if (dataTable.Columns.Contains("HuyouDaityou2.HuyouID"))
                dataTable.Columns["HuyouDaityou2.HuyouID"].ColumnName = "HuyouID";

            // Every row gets Year because the LEFT JOIN yields a null Year for dependents without
            // a saved record, and DB_Delete later reads the year to delete from this column.
            foreach (DataRow r in dataTable.Rows)
            {
                r["Year"] = Year;
            }

            //校種の情報を設定
            Set_SchoolType(dataTable);

            return dataTable;
        }

        /// <summary>
        /// 校種の情報を取得、設定
        /// </summary>
        private static void Set_SchoolType(DataTable dataTable)
        {

            // Loads the whole staff ledger once; each row is then matched in memory.
            DataTable dataTable2 = ClsDB.SelectDB(DBName.職員台帳, null);

            // The column is added before the loop so the assignment below has a target.
            dataTable.Columns.Add(new DataColumn() { ColumnName = "SchoolTypeID", DataType = typeof(long) });

            foreach (DataRow r in dataTable.Rows)
            {
                // Only the first matching ledger row is used; a SyokuinID absent from the ledger
                // leaves SchoolTypeID as DBNull.
                DataRow[] drr = dataTable2.Select("SyokuinID = '" + r["SyokuinID"].ToString() + "'");
                if (drr != null)
                {
                    if (drr.Length > 0)
                    {
                        r["SchoolTypeID"] = drr[0]["SchoolTypeID"];
                    }
                }
            }
        }
        


        /// <summary>
        /// A null table returns false without touching the database. Any DBName other than the two
        /// handled leaves all three flags false, so the transaction is rolled back and false is
        /// returned.
        /// </summary>
        public static Boolean DB_Proc(DBName dBName, DataTable dataTable)
        {
            Boolean DB_Delete_Flag = false;
            Boolean DB_Update_Flag = false;
            Boolean DB_Insert_Flag = false;

            if (dataTable != null)
            {

                using (SQLiteConnection cn = new SQLiteConnection(sb_Ini()))
                {
                    // Opened explicitly because BeginTransaction needs an open connection.
                    cn.Open();

                    using (SQLiteTransaction tran = cn.BeginTransaction())
                    {
                        // 児童手当 is saved by replacement: the year's rows are deleted and every row
                        // of the table is inserted, so a dependent missing from the table loses
                        // its saved row. Update has no role here and is marked done.
                        if (dBName == DBName.児童手当)
                        {
                            DB_Update_Flag = true;

                            DB_Delete_Flag = DB_Delete(cn, dataTable);

                            DB_Insert_Flag = DB_Insert(cn, dataTable);
                        }
                        else if (dBName == DBName.職員台帳)
                        {
                            // Only DB_Update runs here; delete and insert are marked done so the
                            // commit test depends on the update alone.
                            DB_Update_Flag = DB_Update(cn, dataTable);

                            DB_Delete_Flag = true;
                            DB_Insert_Flag = true;
                        }

                        if (DB_Delete_Flag && DB_Update_Flag && DB_Insert_Flag)
                        {
                            tran.Commit();
                        }
                        else
                        {
                            tran.Rollback();
                        }
                    }

                    cn.Close();

                    return DB_Delete_Flag && DB_Update_Flag && DB_Insert_Flag;
                }
            }
            else
            {
                return false;
            }
        }


        /// <summary>
        /// データベース削除
        /// </summary>
        public static Boolean DB_Delete(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            // Collects the distinct Year values, and only the first one is deleted. SelectDB gives
            // every row the same Year. An empty table has no years, so nothing is deleted and true
            // is returned.
            DataTable dataTable2 = new DataView(dataTable).ToTable(true, new String[] { "Year" });

            if(dataTable2.Rows.Count == 0) return true;

            using (SQLiteCommand cmd = new SQLiteCommand(cn))
            {
                cmd.CommandText = "DELETE FROM Jidouteate WHERE Year = @Year;";
                cmd.Parameters.AddWithValue("@Year", dataTable2.Rows[0]["Year"]);

                try
                {
                    Console.WriteLine(cmd.CommandText.ToString());
                    // Prints the number of rows deleted.
                    Console.WriteLine(cmd.ExecuteNonQuery().ToString());

                }
                catch (SQLiteException ex)
                {
                    Console.WriteLine(ex.ToString());

                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// データベースにデータ追加
        /// </summary>
        public static Boolean DB_Insert(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            string[] DB_Fields;
            // The field list decides which columns of each row become values. Because the INSERT
            // names no columns, the list's order has to match the column order of Jidouteate.
            DB_Fields = ClsDB.Get_DB_Fields(DBName.児童手当, false);


            foreach (DataRow r in dataTable.Rows)
            {
                using (SQLiteCommand cmd = new SQLiteCommand(cn))
                {
                    cmd.CommandText = "INSERT INTO Jidouteate VALUES (" + ClsDB.Get_Values(r, false, DB_Fields) + ");";

                    try
                    {
                        Console.WriteLine(cmd.CommandText);
                        cmd.ExecuteNonQuery();

                    }
                    catch (SQLiteException ex)
                    {
                        Console.WriteLine(ex.ToString());

                        // The first failing row stops the loop. Rows already inserted stay in the
                        // open transaction until DB_Proc sees false and rolls them back.
                        return false;
                        
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// データベースにデータ更新
        /// </summary>
        public static Boolean DB_Update(SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable == null) return false;

            using (SQLiteCommand cmd = new SQLiteCommand(cn))
            {
                foreach (DataRow r in dataTable.Rows)
                {
                    // Only rows changed since loading or the last AcceptChanges are written;
                    // unchanged and added rows are skipped.
                    if (r.RowState == DataRowState.Modified)
                    {
                        // TokureiCheck must read as True or False in any letter case, and it is
                        // stored as 1 or 0. Any other text makes bool.Parse throw FormatException,
                        // which the catch below does not handle.
                        cmd.CommandText = "UPDATE SyokuinDaityou SET TokureiCheck = " + Convert.ToInt32(bool.Parse(r["TokureiCheck"].ToString())) + " WHERE SyokuinID = @SyokuinID";
                        // One command is reused for every row, so the previous row's parameter is
                        // cleared first.
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@SyokuinID", r["SyokuinID"].ToString());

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
            }
            return true;
        }


    }




}
