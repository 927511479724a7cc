/*
 * Copies data from an older SQLite database file into a database with the newer schema, one table
 * at a time, while showing progress in the form. The user picks the source and destination files,
 * then CmdCopy_Click runs Copy on a thread-pool task. Copy walks OldTables, loads each old table
 * into DataTableA and an empty target schema into DataTableB, fills the target through one of
 * three mappings, and hands it to DB_Proc. DB_Proc empties the destination table and inserts the
 * new rows inside one transaction. DataTableA, DataTableB and the static ci are shared between
 * methods, and closing is refused while the copy task is still running.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Globalization;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Forms;
using PrjDoc.DB;
using PrjDoc.DBIni;

namespace PrjDoc.Forms
{
    public partial class FormConverter : Form
    {
        /// <summary>
        /// コピー対象として、元テーブル/新テーブル/並び替え項目名を定義
        /// </summary>
        private Dictionary<string, (string, string)> OldTables = new Dictionary<string, (string, string)>
        {
            { "DbunshoD", ("文書", null)},
            { "Haifusaki", ("配布先", null) },
            { "Hozonnen", ("保存年", null) },
            { "MbnruiA", ("分類", null) },
            { "Mhsn100", ("発信人", null) },
            { "Mjsn100", ("受信人", null) },
            { "Myyb100", ("場所", null) },
            { "Myyt100", ("開催地", null) }
        };

        /// <summary>
        /// 日付の妥当性確認に使用
        /// </summary>
        private static CultureInfo ci;

        /// <summary>
        /// 常時使用するDataTable
        /// </summary>
        private DataTable? DataTableA;
        /// <summary>
        /// Receives the empty destination schema for each entry and then the converted rows. The 分類
        /// entry does not reload it, because DataCopy2 builds and writes its own three tables; only
        /// the TableName of the table left from the previous entry is changed.
        /// </summary>
        private DataTable? DataTableB;

        /// <summary>
        /// コピー処理のTask
        /// </summary>
        private Task? CopyTask;

        /// <summary>
        /// 和暦でサポートされる最小値を取得
        /// </summary>
        /// <returns>最小値</returns>
        private DateTime minDateTime
        {
            // GetDate rejects anything earlier than this bound, so dates before the first
            // supported era of the Japanese calendar become DBNull.
            get => ci.DateTimeFormat.Calendar.MinSupportedDateTime;
        }

        /// <summary>
        /// 和暦でサポートされる最大値を取得
        /// </summary>
        /// <returns>最大値</returns>
        private DateTime maxDateTime
        {
            // Upper bound used by GetDate; with the JapaneseCalendar set in the constructor, this
            // is that calendar's largest supported date.
            get => ci.DateTimeFormat.Calendar.MaxSupportedDateTime;
        }
        public FormConverter()
        {
            // Must run before MinimumSize is taken, because Size only holds the designed
            // dimensions once the designer code has set ClientSize.
            InitializeComponent();
            // ci is static and read by minDateTime and maxDateTime, so GetDate only works after at
            // least one FormConverter has been constructed.
            ci = new CultureInfo("ja-JP");
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            // Freezes the designed size as the lower limit, so the anchored controls never overlap
            // when the user shrinks the window.
            MinimumSize = Size;
            if (File.Exists(StaticDB.DBPathName))
            {
                // Prefills the destination with the current database path, collapsing doubled
                // backslashes into single ones, e.g. C:\\data\\doc.db becomes C:\data\doc.db.
                tbNewFile.Text = StaticDB.DBPathName.Replace("\\\\", "\\");
            }
        }

        /// <summary>
        /// 旧データベース取得
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmdBaseFile_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new()
            {
                InitialDirectory = StaticDB.DBFolderPath,
                Filter = "データベースファイル(*.DB)|*.DB|バックアップファイル(*.BAK)|*.BAK|すべてのファイル(*.*)|*.*",
                FilterIndex = 1,
                Title = "ベースになるデータベースを指定してください。"
            };

            // When the text box already names a file, the dialog opens in that file's folder
            // instead of the default folder; a folder that does not exist keeps the default.
            if (!string.IsNullOrWhiteSpace(tbBaseFile.Text))
            {
                if (Directory.Exists(Path.GetDirectoryName(tbBaseFile.Text)))
                {
                    openFileDialog.InitialDirectory = Path.GetDirectoryName(tbBaseFile.Text);
                }
            }

            // Cancelling the dialog leaves the previous path in the text box unchanged.
            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                if (openFileDialog.FileName is not null)
                {
                    tbBaseFile.Text = openFileDialog.FileName;
                }
            }
        }

        /// <summary>
        /// 新データベース取得
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmdNewFile_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new()
            {
                InitialDirectory = StaticDB.DBFolderPath,
                Filter = "データベースファイル(*.db)|*.db|すべてのファイル(*.*)|*.*",
                FilterIndex = 1,
                Title = "コピー先データベースを指定してください。"
            };

            // Same folder rule as for the source file: an existing folder taken from the current
            // text replaces the default start folder.
            if (!string.IsNullOrWhiteSpace(tbNewFile.Text))
            {
                if (Directory.Exists(Path.GetDirectoryName(tbNewFile.Text)))
                {
                    openFileDialog.InitialDirectory = Path.GetDirectoryName(tbNewFile.Text);
                }
            }

            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                if (openFileDialog.FileName is not null)
                {
                    tbNewFile.Text = openFileDialog.FileName;
                }
            }
        }

        /// <summary>
        /// データ移行
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private async void CmdCopy_Click(object sender, EventArgs e)
        {
            // Both paths must name existing files; otherwise the click does nothing and shows no
            // message.
            if (!File.Exists(tbBaseFile.Text) || !File.Exists(tbNewFile.Text))
            {
                return;
            }
            // One progress step per OldTables entry, so with the eight entries the bar runs from 0
            // to 8.
            progressBar1.Maximum = OldTables.Count;
            progressBar1.Value = 0;
            // Progress<int> is created here on the UI thread, so ShowProgress is posted back to
            // that thread even though Copy reports from a worker thread.
            IProgress<int> progress = new Progress<int>(ShowProgress);
            // Disabled for the whole run so that neither a second click nor F5, which checks
            // Enabled, starts a parallel copy into the same file.
            CmdCopy.Enabled = false;
            try
            {
                CopyTask = Task.Run(() =>
                {
                    Copy(progress);
                });
                // Awaiting rethrows any exception from Copy, including the failure messages Copy
                // throws itself, which the catch block then shows.
                await CopyTask;
                _ = MessageBox.Show("完了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                _ = MessageBox.Show(ex.Message, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            finally
            {
                // Reached on success and on failure; clearing CopyTask is what lets
                // FormConverter_FormClosing allow the window to close again.
                CopyTask.Dispose();
                CopyTask = null;
                CmdCopy.Enabled = true;
            }
        }

        /// <summary>
        /// 進捗状況を報告
        /// </summary>
        /// <param name="Cnt">処理済みテーブル数</param>
        private void ShowProgress(int Cnt)
        {
            progressBar1.Value = Cnt;
            // Shows the reported count against the entry total, e.g. Cnt 3 gives "3 / 8 完了".
            LblCount.Text = $"{Cnt} / {OldTables.Count} 完了";
        }

        /// <summary>
        /// データコピー
        /// </summary>
        /// <param name="progress">報告する情報</param>
        private void Copy(IProgress<int> progress)
        {
            int Cnt = 0;
            foreach (var Table in OldTables)
            {
                // The count is incremented and reported before the entry is processed, so the
                // display reaches the final count while the last table is still being copied.
                progress.Report(++Cnt);
                string? SORT;
                // Every entry in OldTables has a null sort column, so SORT stays null and the
                // concatenation below yields just "SELECT * FROM DbunshoD" and so on.
                if (Table.Value.Item2 is null)
                {
                    SORT = null;
                }
                else
                {
                    SORT = " ORDER BY " + Table.Value.Item2;
                }
                // Loads every row of the old table named by the key from the source file.
                DataTableA = ClsDB.ExecuteQuery("SELECT * FROM " + Table.Key + SORT, tbBaseFile.Text);
                if (Table.Value.Item1 != "分類")
                {
                    // Limit 0 returns no rows but the full column set of the destination table,
                    // giving an empty schema; rows added to it are in the Added state that
                    // DB_Insert picks up.
                    DataTableB = ClsDB.ExecuteQuery("SELECT * FROM " + Table.Value.Item1 + " Limit 0", tbNewFile.Text);
                }
                DataTableB.TableName = Table.Value.Item1;

                // Document rows are reordered by year, number and, when the old table has it,
                // branch number, so they are added and inserted in that order; ToTable makes a new
                // sorted table that replaces DataTableA.
                if (Table.Value.Item1 == "文書")
                {
                    if (DataTableA.Columns.Contains("edaban"))
                    {
                        DataTableA = new DataView(DataTableA)
                        {
                            Sort = "Nendo, bango, edaban"
                        }.ToTable();
                    }
                    else
                    {
                        DataTableA = new DataView(DataTableA)
                        {
                            Sort = "Nendo, bango"
                        }.ToTable();
                    }
                    // Converts the old document columns to the new ones by name before writing.
                    DataCopy();
                    if (!DB_Proc(tbNewFile.Text, Table.Value.Item1, DataTableB))
                    {
                        throw new Exception(Table.Value.Item1 + " のコピーに失敗しました。");
                    }
                }
                else if (Table.Value.Item1 == "分類")
                {
                    // The classification data is split into three destination tables and written
                    // inside DataCopy2, so nothing is written here.
                    DataCopy2();
                }
                else
                {
                    foreach (DataRow dataRow in DataTableA.Rows)
                    {
                        // Rows whose second column is empty or whitespace are skipped; the
                        // remaining rows are copied column by column by position.
                        if (!string.IsNullOrWhiteSpace(dataRow[1].ToString()))
                        {
                            DataRow rw = DataTableB.NewRow();
                            foreach (DataColumn dc in DataTableB.Columns)
                            {
                                // The destination columns must line up with the first source
                                // columns by ordinal, e.g. a destination with three columns takes
                                // source columns 0, 1 and 2; a source with fewer columns throws
                                // here.
                                rw[dc.Ordinal] = dataRow[dc.Ordinal];
                            }
                            DataTableB.Rows.Add(rw);
                        }
                    }
                    // A false result is turned into an exception, which ends the loop, skips the
                    // remaining entries and is shown by CmdCopy_Click.
                    if (!DB_Proc(tbNewFile.Text, Table.Value.Item1, DataTableB))
                    {
                        throw new Exception(Table.Value.Item1 + " のコピーに失敗しました。");
                    }
                }
            }
        }

        /// <summary>
        /// 文書テーブルDatatableのインポート
        /// </summary>
        private void DataCopy()
        {
            // Each source row produces exactly one destination row; destination columns without a
            // matching case keep their default value.
            foreach (DataRow dataRow in DataTableA.Rows)
            {
                DataRow rw = DataTableB.NewRow();

                foreach (DataColumn dataColumn in DataTableA.Columns)
                {
                    // The match is by exact, case-sensitive column name, and source columns not
                    // listed fall to the default branch and are ignored.
                    switch (dataColumn.ColumnName)
                    {
                        case "nendo":
                            rw["年度"] = dataRow[dataColumn];
                            break;
                        case "rsbango":
                            rw["発行番号"] = dataRow[dataColumn];
                            break;
                        case "rsyymmdd":
                            // Every date column goes through GetDate, so unparsable or
                            // out-of-range values are stored as DBNull instead of failing the
                            // insert.
                            rw["発行日付"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "sjyymmdd":
                            rw["受付日付"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "bango":
                            rw["文書番号"] = dataRow[dataColumn];
                            break;
                        case "edaban":
                            rw["枝番"] = dataRow[dataColumn];
                            break;
                        case "hsyymmdd":
                            rw["発送日付"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "hsn":
                            rw["発信人"] = dataRow[dataColumn];
                            break;
                        case "jsn":
                            rw["受信人"] = dataRow[dataColumn];
                            break;
                        case "title":
                            rw["題名"] = dataRow[dataColumn];
                            break;
                        case "daicd":
                            rw["大分類"] = dataRow[dataColumn];
                            break;
                        case "chucd":
                            rw["中分類"] = dataRow[dataColumn];
                            break;
                        case "shocd":
                            rw["小分類"] = dataRow[dataColumn];
                            break;
                        case "hozon":
                            rw["保存期限"] = dataRow[dataColumn];
                            break;
                        case "ansyymmdd":
                            rw["回答期限"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "kaigiyymmdd1":
                            rw["出張日付1"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "kaigiKigo1":
                            rw["記号1"] = dataRow[dataColumn];
                            break;
                        case "kaigiyymmdd2":
                            rw["出張日付2"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "kaigiKigo2":
                            rw["記号2"] = dataRow[dataColumn];
                            break;
                        case "kaigiyymmdd3":
                            rw["出張日付3"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "kaigiKigo3":
                            rw["記号3"] = dataRow[dataColumn];
                            break;
                        case "kaigiyymmdd4":
                            rw["出張日付4"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "basho":
                            rw["開催地"] = dataRow[dataColumn];
                            break;
                        case "basho1":
                            rw["場所"] = dataRow[dataColumn];
                            break;
                        case "deai":
                            rw["出会者1"] = dataRow[dataColumn];
                            break;
                        case "deai1":
                            rw["出会者2"] = dataRow[dataColumn];
                            break;
                        case "haifusaki":
                            rw["配布先"] = dataRow[dataColumn];
                            break;
                        case "etc":
                            rw["その他"] = dataRow[dataColumn];
                            break;
                        case "biko":
                            rw["備考"] = dataRow[dataColumn];
                            break;
                        case "haifuyymmdd":
                            rw["配布日付"] = GetDate(dataRow[dataColumn]);
                            break;
                        case "kankoubutu":
                            rw["刊行物"] = dataRow[dataColumn];
                            break;
                        case "flnm":
                            rw["flnm"] = dataRow[dataColumn];
                            break;
                        case "ukagai":
                            rw["伺い内容"] = dataRow[dataColumn];
                            break;
                        default:
                            break;
                    }
                }
                DataTableB.Rows.Add(rw);
            }
        }

        /// <summary>
        /// 文書日付の妥当性確認
        /// </summary>
        /// <param name="Date">オブジェクトとして指定された日付</param>
        /// <returns>日付型のDatetime</returns>
        private object GetDate(object Date)
        {
            // A database null passes through unchanged.
            if (Date == System.DBNull.Value)
            {
                return System.DBNull.Value;
            }
            // Parsing uses the current culture, not ci; on failure dateTime stays
            // DateTime.MinValue, which is below minDateTime, so e.g. "abc" ends up as DBNull.
            _ = DateTime.TryParse(Date.ToString(), out DateTime dateTime);
            // Only dates inside the Japanese calendar's supported range are kept; a parsed date
            // outside it is also replaced by DBNull.
            if (dateTime >= minDateTime && dateTime <= maxDateTime)
            {
                return dateTime;
            }
            else
            {
                return System.DBNull.Value;
            }
        }

        /// <summary>
        /// 移行処理
        /// </summary>
        private void DataCopy2()
        {
            // データテーブルの準備
            DataTable Dai = ClsDB.ExecuteQuery("SELECT * FROM 大分類 Limit 0", null);
            // As with the 大分類 query above, Limit 0 gives each destination table's columns with no
            // rows.
            DataTable Chu = ClsDB.ExecuteQuery("SELECT * FROM 中分類 Limit 0", null);
            DataTable Sho = ClsDB.ExecuteQuery("SELECT * FROM 小分類 Limit 0", null);
            // DicDai maps each 大分類 code to its name; DicChu maps each pair of 大分類 code and 中分類
            // code to its name.
            Dictionary<string, string> DicDai = new();
            Dictionary<(string, string), string> DicChu = new();

            foreach (DataRow dataRow in DataTableA.Rows)
            {
                // For a repeated 大分類 code the first row's name is kept, e.g. rows with code 1
                // named A and then B yield A.
                if (!DicDai.ContainsKey(dataRow["daicd"].ToString()))
                {
                    DicDai[dataRow["daicd"].ToString()] = dataRow["dainame"].ToString();
                }
            }
            // One 大分類 row per distinct code.
            foreach (KeyValuePair<string, string> item in DicDai)
            {
                DataRow rw = Dai.NewRow();
                rw["ID"] = item.Key;
                rw["Name"] = item.Value;
                Dai.Rows.Add(rw);
            }
            foreach (DataRow dataRow in DataTableA.Rows)
            {
                // Unlike DicDai, a repeated pair is overwritten, so the last row's name wins, e.g.
                // names X and then Y for the same pair yield Y.
                DicChu[(dataRow["daicd"].ToString(), dataRow["chucd"].ToString())] = dataRow["chuname"].ToString();

            }
            foreach (KeyValuePair<(string, string), string> item in DicChu)
            {
                DataRow rw = Chu.NewRow();
                rw["ID"] = item.Key.Item1;
                rw["ID2"] = item.Key.Item2;
                rw["Name"] = item.Value;
                Chu.Rows.Add(rw);
            }
            // 小分類 gets one row per source row, without removing duplicates; its names come from
            // the two dictionaries, whose lookups succeed because both were filled from these same
            // rows.
            foreach (DataRow dataRow in DataTableA.Rows)
            {
                DataRow rw = Sho.NewRow();
                rw["ID"] = dataRow["daicd"];
                rw["ID2"] = dataRow["chucd"];
                rw["ID3"] = dataRow["shocd"];
                rw["大分類"] = DicDai[dataRow["daicd"].ToString()];
                rw["中分類"] = DicChu[(dataRow["daicd"].ToString(), dataRow["chucd"].ToString())];
                rw["簿番"] = dataRow["boban"];
                rw["Name"] = dataRow["shoname"];
                rw["簿冊名"] = dataRow["bosatuna"];
                rw["保存期間"] = dataRow["hozon"];
                rw["保管庫番号"] = dataRow["hokanko"];
                rw["備考"] = dataRow["biko"];
                rw["係名"] = dataRow["kakari"];
                Sho.Rows.Add(rw);
            }
            // &= still calls DB_Proc for every table after a failure, and each call commits its
            // own transaction, so an earlier table can stay written when a later one fails.
            bool Copied = DB_Proc(tbNewFile.Text, "大分類", Dai);
            Copied &= DB_Proc(tbNewFile.Text, "中分類", Chu);
            Copied &= DB_Proc(tbNewFile.Text, "小分類", Sho);
            if (!Copied)
            {
                throw new Exception("分類 のコピーに失敗しました。");
            }
        }

        /// <summary>
        /// Replaces the whole contents of TableName in FileName with the rows of dataTable,
        /// committing only when the delete, update and insert steps all succeed.
        /// </summary>
        public static bool DB_Proc(string FileName, string TableName, DataTable dataTable)
        {
            if (dataTable is null)
            {
                return false;
            }

            bool Deleted;
            bool Updated;
            bool Inserted;
            // A new connection is opened for each call, so each table is written in a transaction
            // of its own.
            using (SQLiteConnection cn = new(ClsDB.GetConnectionString(FileName)))
            {
                cn.Open();

                using (var Op = cn.BeginTransaction())
                {
                    // 既存データは登録と同じトランザクションで削除し、登録に失敗すれば残す
                    using (SQLiteCommand cm = new(cn) { CommandText = "DELETE FROM " + TableName })
                    {
                        _ = cm.ExecuteNonQuery();
                    }
                    // For the tables built in this form every row is in the Added state, so
                    // DB_Delete and DB_Update find nothing and only DB_Insert sends data.
                    Deleted = DB_Delete(TableName, cn, dataTable);
                    Updated = DB_Update(TableName, cn, dataTable);
                    Inserted = DB_Insert(TableName, cn, dataTable);
                    // All three steps have already run at this point; any false result rolls back
                    // the table-wide DELETE as well, leaving the old rows in place.
                    if (Deleted & Inserted & Updated)
                    {
                        Op.Commit();
                    }
                    else
                    {
                        Op.Rollback();
                    }
                }
                cn.Close();
                // Returns false after a rollback, which Copy and DataCopy2 turn into an exception.
                return Deleted & Updated & Inserted;
            }
        }

        /// <summary>
        /// データを削除
        /// </summary>
        /// <param name="TableName">テーブル名</param>
        /// <param name="cn">SQLiteConnection</param>
        /// <param name="dataTable">処理対象のテーブル</param>
        /// <returns>成否</returns>
        private static bool DB_Delete(string TableName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable is null)
            {
                return false;
            }

            // The first column is used as the key for matching rows in the database.
            string? Key = dataTable.Columns[0].ColumnName;
            // 削除された行のViewを取得して、ループ
            DataView dv = new(dataTable) { RowStateFilter = DataViewRowState.Deleted };
            // Rows in a Deleted view expose their original values, so dr[0] is the key the row had
            // before it was deleted.
            foreach (DataRowView dr in dv)
            {
                try
                {
                    using SQLiteCommand cm = new(cn) { CommandText = "DELETE FROM " + TableName + " WHERE " + Key + " = @Key" };
                    _ = cm.Parameters.AddWithValue("@Key", dr[0]);
                    Console.WriteLine(cm.CommandText.ToString());
                    Console.WriteLine(cm.ExecuteNonQuery().ToString());
                }
                catch (SQLiteException e)
                {
                    Console.WriteLine(e.ToString());
                    // The first failing delete stops the loop; DB_Proc then rolls back the
                    // transaction.
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 追加された行を"INSERT INTO ..." SQL文で登録
        /// </summary>
        /// <param name="TableName">テーブル名</param>
        /// <param name="cn">SQLiteConnection</param>
        /// <param name="dataTable">処理対象のテーブル</param>
        /// <returns>成否</returns>
        private static bool DB_Insert(string TableName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable is null)
            {
                return false;
            }

            // Column list of the destination table, passed to Get_Values to build each row's value
            // list.
            List<string> FieldList = ClsDB.Get_DB_Fields(cn, TableName, false);
            DataView dv = new(dataTable) { RowStateFilter = DataViewRowState.Added };
            List<string> Values = new();
            foreach (DataRowView dr in dv)
            {
                // All added rows are collected as value tuples for a single multi-row INSERT.
                Values.Add("(" + ClsDB.Get_Values(dr.Row, false, FieldList) + ")");
            }
            // With no added rows, e.g. for an empty source table, nothing is sent and the step
            // counts as successful.
            if (Values.Count == 0)
            {
                return true;
            }
            using SQLiteCommand cm = new(cn) { CommandText = "INSERT INTO " + TableName + " VALUES " + string.Join(",", Values) + ";" };
            try
            {
                // The rows go in one statement, so one bad row fails the whole batch and DB_Proc
                // rolls back.
                _ = cm.ExecuteNonQuery();
            }
            catch (SQLiteException)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// 変更された行を"UPDATE..." SQL文で更新
        /// </summary>
        /// <param name="TableName">テーブル名</param>
        /// <param name="cn">SQLiteConnection</param>
        /// <param name="dataTable">処理対象のテーブル</param>
        /// <returns>成否</returns>
        private static bool DB_Update(string TableName, SQLiteConnection cn, DataTable dataTable)
        {
            if (dataTable is null)
            {
                return false;
            }

            var FieldList = ClsDB.Get_DB_Fields(cn, TableName, false);
            // The first column serves as the key in the WHERE clause.
            string? Key = dataTable.Columns[0].ColumnName;
            // Only rows whose current values were modified since they were loaded or last accepted
            // are sent.
            DataView dv = new(dataTable) { RowStateFilter = DataViewRowState.ModifiedCurrent };
            foreach (DataRowView dr in dv)
            {
                try
                {
                    using SQLiteCommand cm = new(cn) { CommandText = "UPDATE " + TableName + " SET " + ClsDB.Get_Values(dr.Row, true, FieldList) + " WHERE " + Key + " = @Key" };
                    _ = cm.Parameters.AddWithValue("@Key", dr[0]);
                    _ = cm.ExecuteNonQuery();
                }
                catch (SQLiteException)
                {
                    // Stops at the first failing update, leaving DB_Proc to roll back.
                    return false;

                }
            }
            return true;
        }

        /// <summary>
        /// ダイアログを閉じる
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmdClose_Click(object sender, EventArgs e)
        {
            // Closing goes through FormConverter_FormClosing, which refuses while a copy is
            // running.
            Close();
        }

        /// <summary>
        /// ファンクションキー用
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormConverter_KeyDown(object sender, KeyEventArgs e)
        {
            // The form receives these keys before its controls because KeyPreview is set in the
            // designer.
            switch (e.KeyCode)
            {
                case Keys.F5:
                    // Mirrors the button state, so F5 is ignored while a copy is already in
                    // progress.
                    if (CmdCopy.Enabled)
                    {
                        // CmdCopy_Click is async void, so this call returns as soon as the copy
                        // task is awaited.
                        CmdCopy_Click(CmdCopy, new EventArgs());
                    }
                    break;
                case Keys.F10:
                    CmdClose_Click(CmdClose, new EventArgs());
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Task終了待ち
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormConverter_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing is cancelled while the copy task exists and has not completed; once
            // CmdCopy_Click clears CopyTask, closing works again.
            if (CopyTask is not null && !CopyTask.IsCompleted)
            {
                e.Cancel = true;
            }
        }
    }
}
