/*
 * Checks the master-data forms and the ClsDB calls behind them on fresh databases. Form分類 edits
 * 小分類 rows, and its F5 save rebuilds 大分類 and 中分類 from them; FormMaster and Form定型文 edit simpler
 * tables through their grids. Rows are typed with Ui.Type or added to the form's DataTable. A save
 * is confirmed by 登録しました and a refused one by エラーデータを修正してください. Other tests call ClsDB directly:
 * TableCheckAsync on new and old layouts, DB_ProcAsync with a changed key, and ExecuteQuery over
 * several queries.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using PrjDoc.DB;
using PrjDoc.DataMaster;
using PrjDoc.Forms;
using Xunit;

namespace PrjDoc.Tests
{
    public class MasterTests
    {
        /// <summary>
        /// Each row becomes its values joined with |; a DBNull value prints as empty, as in
        /// 1|教育委員会| below.
        /// </summary>
        static string[] Rows(string sql) =>
            Ui.Query(sql).AsEnumerable().Select(r => string.Join("|", r.ItemArray)).ToArray();

        [Fact]
        public void ClassificationSaveRebuilds大分類And中分類From小分類AndRefusesAMissingName()
        {
            Ui.NewDB();
            // Both 小分類 rows share 大分類 1 and differ in 中分類, and 大分類 holds a code 9 that no 小分類
            // uses.
            Ui.Sql("INSERT INTO 小分類 VALUES ('1', '1', '1', '総務', '庶務', 1, '文書', '文書綴', '5', '10', NULL, '総務係')",
                   "INSERT INTO 小分類 VALUES ('1', '2', '1', '総務', '人事', 2, '任用', '任用綴', '5', '11', NULL, '総務係')",
                   "INSERT INTO 大分類 VALUES ('9', '古い分類')");
            Ui.Run(() =>
            {
                var form = new Form分類();
                form.Show();
                Ui.WaitFor(() => Ui.Get<BindingSource>(form, "BindingSource").DataSource != null);
                var table = Ui.Get<DataTable>(form, "DataTable");

                table.Rows[0]["大分類"] = " 総務部 ";   // stored trimmed
                // Values follow the table's column order, with the first column left null. This
                // row and the next share 大分類 2 and 中分類 1.
                table.Rows.Add(null, "2", "1", "1", "教務", "教育課程", 3, "時間割", "時間割綴", "3", "12", null, "教務係");
                // A Name of only a space counts as missing, so the first F5 is refused.
                var bad = table.Rows.Add(null, "2", "1", "2", "教務", "教育課程", 4, " ", "行事綴", "3", "12", null, "教務係");
                Ui.Answer(() => Ui.Call(form, "Form分類_KeyDown", form, new KeyEventArgs(Keys.F5)), "エラーデータを修正してください");

                bad["Name"] = "行事";
                Ui.Answer(() => Ui.Call(form, "Form分類_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            // 大分類 is rebuilt from the 小分類 rows: code 9 is gone, 1 takes the trimmed new name, and
            // 2 appears once.
            Assert.Equal(new[] { "1|総務部", "2|教務" }, Rows("SELECT * FROM 大分類 ORDER BY ID"));
            // The two rows under 2 and 1 give a single 中分類 row.
            Assert.Equal(new[] { "1|1|庶務", "1|2|人事", "2|1|教育課程" }, Rows("SELECT * FROM 中分類 ORDER BY ID, ID2"));
            Assert.Equal(new[] { "文書", "任用", "時間割", "行事" }, Rows("SELECT Name FROM 小分類 ORDER BY ID, ID2, ID3"));
        }

        [Fact]
        public void ClassificationDeleteRemovesTheRowTheGridMarksEachTime()
        {
            Ui.NewDB();
            // Four rows under the same classes, told apart by ID3, Name and 簿冊名.
            foreach (string n in new[] { "A", "B", "C", "D" })
                Ui.Sql($"INSERT INTO 小分類 VALUES ('1', '1', '{n}', '総務', '庶務', 1, '文書{n}', '綴{n}', '5', '10', NULL, '総務係')");
            Ui.Run(() =>
            {
                var form = new Form分類();
                form.Show();
                var grid = Ui.Get<DataGridView>(form, "dataGridView1");
                Ui.WaitFor(() => Ui.Get<BindingSource>(form, "BindingSource").DataSource != null);
                var delete = Ui.Get<Button>(form, "Cmd_Delete");
                Ui.Answer(() => delete.PerformClick(), "削除します", DialogResult.Yes);   // 文書A, the first row
                Ui.Answer(() => delete.PerformClick(), "削除します", DialogResult.Yes);   // 文書B, now the first row
                // Moving the current cell decides which row the next delete takes.
                grid.CurrentCell = grid["Name", 1];                                      // 文書D, the last row
                Ui.Answer(() => delete.PerformClick(), "削除します", DialogResult.Yes);
                // The save writes the three deletions, leaving C alone.
                Ui.Answer(() => Ui.Call(form, "Form分類_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            Assert.Equal(new[] { "文書C|綴C" }, Rows("SELECT Name, 簿冊名 FROM 小分類"));
        }

        [Fact]
        public void SimpleMasterTakesRowsTypedIntoItsGridEmptyOrNotAndStillRefusesADuplicateCode()
        {
            Ui.NewDB();
            Ui.Run(() =>
            {
                var form = new FormMaster(DBName.受信人);
                form.Show();
                var grid = Ui.Get<DataGridView>(form, "dataGridViewEx1");
                Ui.WaitFor(() => grid.Visible);
                grid.CurrentCell = grid[1, 0];   // column 0 is the hidden rowid
                var enter = Ui.Get<Button>(form, "Cmd_Enter");
                Action click = () => { enter.Select(); enter.PerformClick(); };   // the focus leaves the grid first
                // Tab after each value moves to the next cell and on to the next row, so four
                // values fill two rows of code and name.
                foreach (string text in new[] { "1", "Alpha", "2", "Beta" }) Ui.Type(grid, text);
                Ui.Answer(click, "登録しました");
                grid.Select();
                // After each save the new row is entered afresh, with the focus back on the grid.
                grid.CurrentCell = grid[1, grid.NewRowIndex];
                foreach (string text in new[] { "3", "Kyoto" }) Ui.Type(grid, text);
                Ui.Answer(click, "登録しました");
                grid.Select();
                grid.CurrentCell = grid[1, grid.NewRowIndex];
                // Code 1 is already used by Alpha, so this save is refused.
                foreach (string text in new[] { "1", "Dup" }) Ui.Type(grid, text);
                Ui.Answer(click, "エラーデータを修正してください");
                // Drops the refused row from the table before closing; the database keeps the
                // three saved rows.
                Ui.Get<DataTable>(form, "dataTable").RejectChanges();
                form.Close();
            });
            Assert.Equal(new[] { "1|Alpha", "2|Beta", "3|Kyoto" }, Rows("SELECT * FROM 受信人 ORDER BY ID"));
        }

        [Fact]
        public void FixedPhrasesTypedIntoNewRowsAreSavedByF5UnderTheChosenCategoryAndAPhraseIsRequired()
        {
            Ui.NewDB();
            Ui.Run(() =>
            {
                var form = new Form定型文();
                form.Show();
                var grid = Ui.Get<DataGridView>(form, "dataGridView2");
                Ui.WaitFor(() => grid.Visible);
                // The ID2 column is headed 表示順.
                Assert.Equal("表示順", grid.Columns["ID2"].HeaderText);
                // Position 2 selects the third category, whose ID 3 is what the saved rows get.
                Ui.Get<BindingSource>(form, "bindingSource").Position = 2;    // 3 出会者
                grid.CurrentCell = grid["ID2", 0];
                // 1 and 校長 fill the first row, and 2 starts a second row whose phrase is still
                // empty.
                foreach (string text in new[] { "1", "校長", "2" }) Ui.Type(grid, text);
                // An empty phrase with F5 is refused.
                Ui.Answer(() => Ui.Type(grid, "", Keys.F5), "エラーデータを修正してください");

                Ui.Answer(() => Ui.Type(grid, "教頭", Keys.F5), "登録しました");   // without leaving the cell
                form.Close();
            });
            Assert.Equal(new[] { "3|1|校長", "3|2|教頭" }, Rows("SELECT * FROM 定型文 ORDER BY ID2"));
        }

        [Fact]
        public void TheTableCheckLeavesEachMasterTableThatHasTheProgramsColumnsAsItIs()
        {
            Ui.NewDB();
            foreach (DBName master in new[] { DBName.発信人, DBName.受信人, DBName.場所, DBName.開催地, DBName.配布先,
                DBName.大分類, DBName.中分類, DBName.小分類, DBName.保存年, DBName.定型文 })
            {
                string table = ClsDB.Get_DBName(master);
                // Two rows, the first deleted again: a table that is rebuilt numbers the one left 1.
                Ui.Sql($"INSERT INTO {table} DEFAULT VALUES", $"INSERT INTO {table} DEFAULT VALUES", $"DELETE FROM {table} WHERE rowid = 1");
                // Wait blocks until the check ends and passes on any exception it raised.
                ClsDB.TableCheckAsync(master).Wait();
                // rowid 2 remaining shows the table was left as it was.
                Assert.Equal(new[] { table + " 2" }, Rows($"SELECT '{table} ' || rowid FROM {table}"));
            }
        }

        [Fact]
        public void TheTableCheckKeepsAnOldTableWhoseRowsDoNotFitTheNewLayout()
        {
            Ui.NewDB();
            // An old layout (one column more) whose code A does not fit the new INTEGER ID.
            Ui.Sql("DROP TABLE 発信人", "CREATE TABLE 発信人 (ID TEXT, Name TEXT, 備考 TEXT)",
                   "INSERT INTO 発信人 VALUES ('1', '教育委員会', NULL)", "INSERT INTO 発信人 VALUES ('A', '校長会', NULL)");
            // The check fails on the row A, and the table keeps its rows and its extra 備考 column.
            Assert.ThrowsAny<Exception>(() => ClsDB.TableCheckAsync(DBName.発信人).Wait());
            Assert.Equal(new[] { "1|教育委員会|", "A|校長会|" }, Rows("SELECT * FROM 発信人 ORDER BY rowid"));

            // Once every ID is numeric, the same check goes through.
            Ui.Sql("UPDATE 発信人 SET ID = '2' WHERE ID = 'A'");
            ClsDB.TableCheckAsync(DBName.発信人).Wait();
            // The rows keep their order and lose the 備考 column.
            Assert.Equal(new[] { "1|教育委員会", "2|校長会" }, Rows("SELECT * FROM 発信人 ORDER BY rowid"));
            // No table matching %_old is left behind.
            Assert.Empty(Rows("SELECT name FROM sqlite_master WHERE name LIKE '%_old'"));
        }

        [Fact]
        public void ARowWhoseKeyIsChangedIsUpdatedAndACodeTypedAtOnceOverwritesNoOtherRow()
        {
            Ui.NewDB();
            Ui.Sql("INSERT INTO 発信人 VALUES (1, 'A')", "INSERT INTO 発信人 VALUES (2, 'B')",
                   "INSERT INTO 小分類 VALUES ('1', '1', '1', '総務', '庶務', 1, '文書', '文書綴', '5', '10', NULL, '総務係')",
                   "INSERT INTO 小分類 VALUES ('1', '1', '2', '総務', '庶務', 2, '任用', '任用綴', '5', '10', NULL, '総務係')");
            DataTable table = ClsDB.SelectDBAsync(DBName.発信人, null, "ID").Result;
            table.Rows[0]["ID"] = 3;   // the key column of an existing row
            // Saving the changed key updates the existing row to 3 rather than adding one, and B
            // stays.
            Assert.True(ClsDB.DB_ProcAsync(DBName.発信人, table).Result);
            Assert.Equal(new[] { "2|B", "3|A" }, Rows("SELECT * FROM 発信人 ORDER BY ID"));

            Ui.Run(() =>
            {
                var master = new FormMaster(DBName.発信人);
                master.Show();
                var grid = Ui.Get<DataGridView>(master, "dataGridViewEx1");
                Ui.WaitFor(() => grid.Visible);
                // Typed at once, a code goes into the current cell of the first row shown (2 B, rowid 2).
                Ui.Type(grid, "1");
                grid.CurrentCell = grid["Name", 0];
                Ui.Type(grid, "B2");
                // FormSyokuinDaityou_KeyDown is FormMaster's F5 handler.
                Ui.Answer(() => Ui.Call(master, "FormSyokuinDaityou_KeyDown", master, new KeyEventArgs(Keys.F5)), "登録しました");
                master.Close();

                var form = new Form分類();
                form.Show();
                grid = Ui.Get<DataGridView>(form, "dataGridView1");
                Ui.WaitFor(() => Ui.Get<BindingSource>(form, "BindingSource").DataSource != null);
                // The code 2 again goes into the first row shown, the 文書 row with rowid 1.
                Ui.Type(grid, "2");
                grid.CurrentCell = grid["Name", 0];
                Ui.Type(grid, "文書2");
                Ui.Answer(() => Ui.Call(form, "Form分類_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            // The typed code 1 changed the row it was typed in, and the row with rowid 1, once
            // code 1, keeps 3|A.
            Assert.Equal(new[] { "3|A", "1|B2" }, Rows("SELECT * FROM 発信人 ORDER BY rowid"));
            // The first 小分類 row takes ID 2 and Name 文書2, and 任用 is unchanged.
            Assert.Equal(new[] { "2|文書2", "1|任用" }, Rows("SELECT ID, Name FROM 小分類 ORDER BY rowid"));
        }

        [Fact]
        public void ClsDBReadsAListOfQueriesEachIntoATableOfItsName()
        {
            Ui.NewDB();
            Ui.Sql("INSERT INTO 発信人 VALUES (1, 'A')");
            // Each query is paired with the name its result table gets; an empty result still
            // gives a table.
            var tables = ClsDB.ExecuteQuery(new List<(string, string)> { ("SELECT * FROM 発信人", "発信人"), ("SELECT * FROM 受信人", "受信人") });
            Assert.Equal(new[] { "発信人 1", "受信人 0" }, tables.Select(t => t.TableName + " " + t.Rows.Count).ToArray());
        }

        [Fact]
        public void SimpleMasterSavesItsRowsAndRefusesADuplicateNumber()
        {
            Ui.NewDB();
            Ui.Sql("INSERT INTO 発信人 VALUES (1, '教育委員会')");
            Ui.Run(() =>
            {
                var form = new FormMaster(DBName.発信人);
                form.Show();
                Ui.WaitFor(() => Ui.Get<DataGridView>(form, "dataGridViewEx1").Visible);
                // The caption and the ID header follow from the DBName the form was given.
                Assert.Equal("発信人登録編集", form.Text);
                Assert.Equal("コード", Ui.Get<DataGridView>(form, "dataGridViewEx1").Columns["ID"].HeaderText);
                var table = Ui.Get<DataTable>(form, "dataTable");
                // A row is added straight to the form's table with a code already in the database.
                var row = table.NewRow();
                row["ID"] = 1;
                row["Name"] = "校長会";
                table.Rows.Add(row);
                Ui.Answer(() => Ui.Call(form, "FormSyokuinDaityou_KeyDown", form, new KeyEventArgs(Keys.F5)), "エラーデータを修正してください");

                // Changing the code of the same row lets the save go through.
                row["ID"] = 2;
                Ui.Answer(() => Ui.Call(form, "FormSyokuinDaityou_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            Assert.Equal(new[] { "1|教育委員会", "2|校長会" }, Rows("SELECT * FROM 発信人 ORDER BY ID"));
        }
    }
}
