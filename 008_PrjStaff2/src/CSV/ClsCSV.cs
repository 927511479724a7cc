/*
 * Writes a DataTable to a Shift_JIS CSV file whose path the user picks in a save dialog. The first
 * line is the Japanese field names from ClsDB, and each data row keeps only the columns that also
 * exist in a schema table. For 扶養台帳CSV the rows are first rebuilt by ReMake, which adds staff
 * names looked up from 職員台帳. Each value goes through EncloseDoubleQuotesIfNeed before it is joined
 * with commas.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.CSV
{
    static class ClsCSV
    {
        /// <summary>
        /// A table with row errors is rejected before any dialog appears. All lines are built in
        /// memory before the dialog is shown, so cancelling simply discards them.
        /// </summary>
        public static void Csv_FileSave(DBName dBName, DataTable dataTable)
        {
            if (dataTable.HasErrors) { MessageBox.Show("エラーを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk); return; }
            var sfd = new SaveFileDialog
            {
                FileName = dBName.ToString().Replace("CSV", "") + ".csv",
                InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                Filter = "CSVファイル(*.csv)|*.csv",
                Title = "保存先のファイルを選択してください。",
                RestoreDirectory = true,
                OverwritePrompt = true,
                CheckPathExists = true
            };
            var list = new List<string>();
            // Header names are joined as they are, without quoting.
            list.Add(String.Join(",", ClsDB.Field_JpName(dBName)));
            // This schema only acts as a column filter: data columns are written in dataTable's
            // order, but only where table_wk has a column of the same name.
            var table_wk = ClsDB.SelectDB_Schema(dBName, false);
            if (dBName == DBName.扶養台帳CSV)
            {
                // The rebuilt table replaces the input, and its clone becomes the filter, so all
                // ten ReMake columns are written.
                dataTable = ReMake(dataTable);
                table_wk = dataTable.Clone();
            }
            foreach (DataRow row in dataTable.Rows)
            {
                var _list = new List<string>();
                foreach (DataColumn column in dataTable.Columns)
                {
                    if (table_wk.Columns.Contains(column.ColumnName))
                    {
                        // Null cells (DBNull) become empty strings through ToString.
                        _list.Add(EncloseDoubleQuotesIfNeed(row[column].ToString()));
                    }
                }
                list.Add(String.Join(",", _list));
            }
            if (sfd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                try
                {
                    // Any exception from the write is shown in a message box instead of being
                    // thrown to the caller.
                    File.WriteAllLines(
                        sfd.FileName
                      , list
                      , System.Text.Encoding.GetEncoding("shift_jis"));
                }
                catch (Exception ex)
                {
                    System.Windows.Forms.MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }
        /// <summary>
        /// Builds a fixed ten-column table and copies each same-named column from the source row.
        /// Columns the source lacks stay DBNull, and SyokuinName is then filled from 職員台帳 by
        /// SyokuinID.
        /// </summary>
        private static DataTable ReMake(DataTable dataTable)
        {
            var table_wk = new DataTable();
            var dic = new Dictionary<string, string>();
            var syokuin = ClsDB.SelectDB(DBName.職員台帳, null);
            table_wk.Columns.AddRange(new DataColumn[]
            {
                   new DataColumn(){ColumnName="SyokuinID"        ,DataType=typeof(string  ) }
                  ,new DataColumn(){ColumnName="SyokuinName"      ,DataType=typeof(string  ) }
                  ,new DataColumn(){ColumnName="HuyouID"          ,DataType=typeof(int     ) }
                  ,new DataColumn(){ColumnName="Name"             ,DataType=typeof(string  ) }
                  ,new DataColumn(){ColumnName="Birthday"         ,DataType=typeof(DateTime) }
                  ,new DataColumn(){ColumnName="ZokugaraID"       ,DataType=typeof(int     ) }
                  ,new DataColumn(){ColumnName="SchoolID"         ,DataType=typeof(int     ) }
                  ,new DataColumn(){ColumnName="Gakunen"          ,DataType=typeof(int     ) }
                  ,new DataColumn(){ColumnName="Huyouteate"       ,DataType=typeof(bool    ) }
                  ,new DataColumn(){ColumnName="HuyouteateGaku"   ,DataType=typeof(int     ) }
            });
            foreach (DataRow row in syokuin.Rows)
            {
                // If an ID appears more than once, the last row read wins.
                dic[row["SyokuinID"].ToString()] = row["SyokuinName"].ToString();
            }
            foreach (DataRow row_csv in dataTable.Rows)
            {
                // Deleted rows are skipped because their current values cannot be read.
                if (row_csv.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                var row_wk = table_wk.NewRow();
                foreach (DataColumn column in table_wk.Columns)
                {
                    if (dataTable.Columns.Contains(column.ColumnName))
                        row_wk[column] = row_csv[column.ColumnName];
                }
                // When the ID is not found, SyokuinName keeps whatever was copied from the source,
                // or DBNull.
                if (dic.ContainsKey(row_wk["SyokuinID"].ToString()))
                {
                    row_wk["SyokuinName"] = dic[row_wk["SyokuinID"].ToString()];
                }
                table_wk.Rows.Add(row_wk);
            }

            return table_wk;

        }
        /// <summary>
        /// セルの値にセパレータ＝「,」または「"」を含むとき、あるいは空として扱いたくない文字を含むときは、ダブルクォートで囲む。
        /// ダブルクォートの中に、セルの値として「"」が含まれる場合は、値の「"」を「""」に置換する。
        /// </summary>
        static string EncloseDoubleQuotesIfNeed(string field)
        {
            if (NeedEncloseDoubleQuotes(field))
            {
                return EncloseDoubleQuotes(field);
            }
            return field;
        }

        static string EncloseDoubleQuotes(string field)
        {
            // Each quote is doubled, e.g. a"b becomes "a""b" once enclosed.
            if (field.IndexOf('"') > -1)
            {
                field = field.Replace("\"", "\"\"");
            }  // "を""で置換
            return "\"" + field + "\"";  // 前後を"で囲む
        }

        static bool NeedEncloseDoubleQuotes(string field)
        {
            // A value with a leading zero is also enclosed, e.g. 0123 is written as "0123". Spaces
            // or tabs at either end trigger quoting as well.
            return field.IndexOf('"') > -1 ||
                field.IndexOf(',') > -1 ||
                field.IndexOf('\r') > -1 ||
                field.IndexOf('\n') > -1 ||
                field.StartsWith(" ") ||
                field.StartsWith("0") ||
                field.StartsWith("\t") ||
                field.EndsWith(" ") ||
                field.EndsWith("\t");
        }
    }
}
