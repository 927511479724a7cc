/*
 * Reads SQLite tables into DataTables. A DBName gives the table name through its integer value and
 * the file through sb_Ini, and SelectDB builds the SELECT from them. Get_Values turns row values
 * into SQL literals.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using PrjStudent.Ini;

namespace PrjStudent.DB
{
    public static class ClsDB
    {
        /// <summary>
        /// Indexed by DBName value, so the order must follow the enum. 卒業台帳 and 卒業台帳ネットワーク both
        /// give Sotugyo and differ only in the file sb_Ini picks.
        /// </summary>
        static readonly string[] DBName_Str = {
            "kihon", "Class", "ClassMaster", "Gakka", "Kanri", "Narabikae", "PTA", "Ryugaku",
            "SeitoDaicyo", "Sotugyo", "Sotugyo", "Syussinko", "TaigakuKyugaku", "TennyuTensyutu", "TentaiDaicyo" };

        public static string Get_DBName(DBName dBName)
        {
            return DBName_Str[(int)dBName];
        }

        /// <summary>
        /// 指定DBの接続文字列を返す（卒業台帳ネットワークは共有DB、未設定なら生徒台帳DB）
        /// </summary>
        public static string sb_Ini(DBName dBName)
        {
            var sb = new SQLiteConnectionStringBuilder();
            switch (dBName)
            {
                case DBName.基本情報:
                    sb.DataSource = StaticDB.KihonDBPathName;
                    break;
                case DBName.卒業台帳ネットワーク:
                    // When no shared path is set, this falls back to the student register file.
                    sb.DataSource = StaticDB.DBSotugyouPathName ?? StaticDB.DBPathName;
                    break;
                default:
                    sb.DataSource = StaticDB.DBPathName;
                    break;
            }
            return sb.ToString();
        }

        public static DataTable SelectDB(DBName dBName, string orderBy)
        {
            return SelectDB(dBName, null, orderBy);
        }

        public static DataTable SelectDB(DBName dBName, string where, string orderBy)
        {
            // where and orderBy go into the text as given, and a null or empty one drops its
            // clause. Example: SelectDB(DBName.学科, "ID") runs SELECT * FROM Gakka ORDER BY ID.
            return SelectDB_SQL(dBName, "SELECT * FROM " + Get_DBName(dBName)
                + (string.IsNullOrEmpty(where) ? "" : " WHERE " + where)
                + (string.IsNullOrEmpty(orderBy) ? "" : " ORDER BY " + orderBy));
        }

        public static DataTable SelectDB_SQL(DBName dBName, string sql, params SQLiteParameter[] parameters)
        {
            var dataTable = new DataTable(Get_DBName(dBName));
            using (var cn = new SQLiteConnection(sb_Ini(dBName)))
            using (var da = new SQLiteDataAdapter(sql, cn))
            {
                da.SelectCommand.Parameters.AddRange(parameters);
                // Fill opens and closes the connection itself.
                da.Fill(dataTable);
            }
            return dataTable;
        }

        /// <summary>
        /// DataRowの値をSQL用の文字列で返す（Field_List 省略時は全列、Name_Flag で「列名 = 値」）
        /// </summary>
        public static string Get_Values(DataRow row, bool Name_Flag, params string[] Field_List)
        {
            if (row == null || row.RowState == DataRowState.Deleted)
                return null;

            var list = new List<string>();
            foreach (DataColumn col in row.Table.Columns)
            {
                if (Field_List.Length > 0 && !Field_List.Contains(col.ColumnName))
                    continue;
                object data = row[col];
                string value;
                // Blank or whitespace-only values become null. Example: with Name_Flag, Name
                // O'Hara, Flag true and Score 1.5 give Name = 'O''Hara',Flag = 1,Score = 1.5.
                if (data == DBNull.Value || string.IsNullOrWhiteSpace(data.ToString()))
                    value = "null";
                else if (data is DateTime dateTime)
                    value = "'" + dateTime.ToString("yyyy-MM-dd HH:mm:ss") + "'";
                else if (data is bool flag)
                    value = flag ? "1" : "0";
                else if (data is string)
                    value = "'" + data.ToString().Replace("'", "''") + "'";
                else
                    value = Convert.ToString(data, System.Globalization.CultureInfo.InvariantCulture);
                list.Add((Name_Flag ? col.ColumnName + " = " : "") + value);
            }
            return string.Join(",", list);
        }
    }
}
