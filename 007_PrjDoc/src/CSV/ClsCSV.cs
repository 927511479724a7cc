/*
 * Exports a DataTable to a CSV file encoded in code page 932 (Shift_JIS). Csv_FileSave stops if
 * the table has row errors. Otherwise it writes a header of Japanese field names from
 * ClsDB.Field_JpName, loads the table schema, and builds one line per non-deleted row on a worker
 * thread, keeping only columns the schema also has. The save dialog appears only after every line
 * is built, so cancelling discards them. Each value passes through EncloseDoubleQuotesIfNeed,
 * which asks NeedEncloseDoubleQuotes and, when true, quotes it with EncloseDoubleQuotes.
 */
using PrjDoc.DB;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace PrjDoc.CSV
{
    static class ClsCSV
    {
        /// <summary>
        /// When Nendo is given it is added to the suggested file name, e.g. DBName 文書 with Nendo
        /// "A" suggests "文書 (A).csv".
        /// </summary>
        public static async System.Threading.Tasks.Task Csv_FileSave(DBName dBName, DataTable dataTable, string Nendo = null)
        {
            //エラーチェック
            if (dataTable.HasErrors)
            {
                MessageBox.Show("エラーを修正してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            //保存ファイルダイアログボックスのインスタンスを生成
            var sfd = new SaveFileDialog()
            {
                FileName = dBName.ToString() + (Nendo == null ? null : " (" + Nendo + ")") + ".csv",
                InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                Filter = "CSVファイル(*.csv)|*.csv",
                Title = "保存先のファイルを選択してください。",
                RestoreDirectory = true,
                OverwritePrompt =true,
                CheckPathExists = true
            };

            //エクスポートする行のリストを作成
            var Items = new List<string>();

            //列名を取得
            Items.Add(string.Join(",", ClsDB.Field_JpName(dBName)));

            //フィールドタイプ
            var fields = await PrjDoc.DB.ClsDB.SelectDB_SchemaAsync(dBName, false);

            //DataTableの値を取得             
            await System.Threading.Tasks.Task.Run(() =>
            {
                foreach (DataRow r in dataTable.Rows)
                {
                    // Deleted rows are skipped because reading their current values throws
                    // DeletedRowInaccessibleException.
                    if (r.RowState == DataRowState.Deleted)
                        continue;
                    var row = new List<string>();
                    foreach (DataColumn column in dataTable.Columns)
                    {
                        // Columns absent from the schema are dropped; kept values follow
                        // dataTable.Columns order, and DBNull becomes an empty string.
                        if (fields.Columns.Contains(column.ColumnName) == true)
                        {
                            row.Add(EncloseDoubleQuotesIfNeed(r[column].ToString()));
                        }
                    }
                    Items.Add(string.Join(",", row.ToArray()));
                }
            });

            // ファイルの保存ダイアログを表示して､
            // 戻り値が[OK]の場合はファイル名を取得
            if (sfd.ShowDialog() != DialogResult.OK)
                return;

            // Write failures, such as a locked file, are reported in a message box instead of
            // being rethrown.
            try
            {
                //ファイルを書き込み                    
                File.WriteAllLines(sfd.FileName, Items, Encoding.GetEncoding(932));
                MessageBox.Show("保存しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 必要に応じて文字列をダブルクォーテーションで囲む。
        /// </summary>
        private static string EncloseDoubleQuotesIfNeed(string field)
        {
            if (NeedEncloseDoubleQuotes(field))
                return EncloseDoubleQuotes(field);
            return field;
        }

        /// <summary>
        /// 指定した文字列をダブルクォーテーンマークで囲む。
        /// また、\"" をペアで挿入する。
        /// </summary>
        private static string EncloseDoubleQuotes(string field)
        {
            // Embedded quotes are doubled, e.g. a"b becomes "a""b".
            if (field.IndexOf('"') > -1)
                field = field.Replace("\"", "\"\"");
            return "\"" + field + "\"";
        }

        /// <summary>
        /// 文字列の両端にダブルクォーテーションが必要かどうかを返す
        /// </summary>
        private static bool NeedEncloseDoubleQuotes(string field)
        {
            // A leading 0 also forces quoting, so 012 is written as "012".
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
