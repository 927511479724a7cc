/*
 * Drives the application's WinForms entry screens end to end: each test seeds the database through
 * TestDB, opens a screen, works its controls, then checks the messages shown and the rows stored.
 * TestDB.OnForm runs a callback on the form and returns the collected message texts, which are
 * compared after trimming with their leading kind word kept. A second callback handles the dialog
 * or sub-screen a step opens, and trailing DialogResult values answer the questions asked. Private
 * fields such as dataTable, bindingSource and Booting_Flag are read by name, so renaming them
 * breaks these tests. AllControls walks a dialog's control tree for the CSV test.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.DataMaster;
using PrjStaff2.Huyou;
using PrjStaff2.SyokuinDaityou;
using Xunit;

namespace PrjStaff2.Tests
{
    /// <summary>
    /// The code masters, the staff ledger and the dependants, through their screens.
    /// </summary>
    public class EntryTests
    {
        /// <summary>
        /// Renames an existing code and adds a new one in the master the menu opens, then checks
        /// that the ledger picks up the new name.
        /// </summary>
        [Fact]
        public void CodeMaster_FromTheMenu_SavesRows_AndRenamesThemInTheLedger()
        {
            TestDB.Seed();
            // The first callback clicks the menu button, and the second works on the master screen
            // that button opens.
            var (messages, _) = TestDB.OnForm(new FormMasterMenu(), menu => TestDB.Click(menu, "Cmd_Kyouka"), f =>
            {
                // Edits go straight into the bound table, not through the grid, so the save sees
                // one modified row and one added row.
                var dt = TestDB.Field<DataTable>(f, "dataTable");
                dt.Select("ID = 1")[0]["Kyouka"] = "現代文";
                dt.Rows.Add(3, "英語");
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Equal(new[] { "情報 登録しました。" }, messages.Select(m => m.Trim()));
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM Kyouka"));
            // The seeded staff 900002 holds code 1, so its stored name follows the rename to 現代文.
            Assert.Equal("現代文", TestDB.Scalar("SELECT Kyouka FROM SyokuinDaityou WHERE SyokuinID = '900002'"));
        }

        /// <summary>
        /// Starts from an empty master, types one row into the grid and expects exactly that row
        /// stored.
        /// </summary>
        [Fact]
        public void CodeMaster_Empty_TakesItsFirstRowTypedIn_AndKeepsNoUntouchedRow()
        {
            // Create, unlike Seed, leaves the master table without rows, so the grid opens with
            // only its new row.
            TestDB.Create();
            var (messages, _) = TestDB.OnForm(new FormMaster(DB.DBName.教科), f =>
            {
                var grid = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                // Lets pending window messages run so that the grid's new row exists before cells
                // are set on it.
                Application.DoEvents();
                // Fills column 0 (the number) and column 1 (the name) of row 0 through the editing
                // control, as typing would.
                foreach (var (column, text) in new[] { (0, "1"), (1, "英語") })
                {
                    grid.CurrentCell = grid[column, 0];
                    grid.BeginEdit(false);
                    grid.EditingControl.Text = text;
                    grid.EndEdit();
                }
                // Moving to the row below and back commits the typed row. The assertions expect no
                // second, untouched row to be saved.
                grid.CurrentCell = grid[0, 1];
                grid.CurrentCell = grid[1, 0];
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Equal(new[] { "情報 登録しました。" }, messages.Select(m => m.Trim()));
            Assert.Equal("英語", TestDB.Scalar("SELECT Kyouka FROM Kyouka WHERE ID = 1"));
            // One row only: if the blank row reached by moving down had been stored, the count
            // would be 2.
            Assert.Equal(1L, TestDB.Scalar("SELECT COUNT(*) FROM Kyouka"));
        }

        /// <summary>
        /// A non-numeric amount blocks the save with a message, and the same screen then saves once
        /// the bad value is corrected.
        /// </summary>
        [Fact]
        public void AllowanceAmounts_FromTheMenu_AreSaved_AndANonNumberIsRefused()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormMasterMenu(), menu => TestDB.Click(menu, "Cmd_Jioduteate"), f =>
            {
                string[] values = { "abc", "10000", "15000", "10000", "5000" };
                // Fills tb_Gaku1 to tb_Gaku5 from values[i - 1], so tb_Gaku1 gets "abc" and the
                // rest get numbers.
                for (int i = 1; i <= 5; i++) TestDB.Control<TextBox>(f, "tb_Gaku" + i).Text = values[i - 1];
                TestDB.Click(f, "Cmd_Enter");
                // Only the refused first box is corrected before the second save.
                TestDB.Control<TextBox>(f, "tb_Gaku1").Text = "15000";
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Contains("数値を入力してください", messages[0]);
            Assert.Contains("登録しました", messages[1]);
            DataRow row = TestDB.Query("SELECT * FROM Jidouteategaku").Rows.Cast<DataRow>().Single();
            // The single stored row is the corrected 15000 followed by the four values typed at
            // first, read back as longs.
            Assert.Equal(new object[] { 15000L, 10000L, 15000L, 10000L, 5000L }, row.ItemArray);
        }

        /// <summary>
        /// Creates a new staff member and checks that the code names, the birthday and the address
        /// from the post code lookup are stored on the ledger row.
        /// </summary>
        [Fact]
        public void StaffLedger_NewStaff_IsSavedWithTheNamesOfItsMasters_AndTheAddressFromThePostCode()
        {
            TestDB.Seed();
            // Two post codes in different prefectures, so the lookup's filtering on the first
            // prefecture can be counted.
            TestDB.Execute("INSERT INTO Post_Address (PostNo, Todouhuken, Sityouson, Tyoumei) VALUES ('1000001', '東京都', '千代田区', '千代田'), ('5300001', '大阪府', '大阪市北区', '梅田')");
            int cities = 0, addresses = 0;
            var (messages, _) = TestDB.OnForm(new FormSyokuinDaityou(), f =>
            {
                TestDB.Click(f, "Cmd_New");
                TestDB.Control<TextBox>(f, "tb_SyokuinID").Text = "900004";
                TestDB.Control<TextBox>(f, "tb_SyokuinName").Text = "鈴木 三郎";
                TestDB.Control<TextBox>(f, "tb_Birthday").Text = "1995/04/01";
                TestDB.Control<ComboBox>(f, "cmb_SyokuID").SelectedValue = 2L;
                TestDB.Control<ComboBox>(f, "cmb_KyoukaID").SelectedValue = 2L;
                // Opens the post code lookup, which the second callback answers.
                TestDB.Click(f, "Cmd_Post");
                TestDB.Click(f, "Cmd_Enter");
            }, f =>
            {
                // The lookup opens on the first prefecture: only its cities and addresses are listed.
                cities = TestDB.Control<DataGridView>(f, "dataGridViewEx2").Rows.Count;
                addresses = TestDB.Control<DataGridView>(f, "dataGridViewEx3").Rows.Count;
                // Accepting the lookup returns its current row, 1000001, to the staff screen.
                f.DialogResult = DialogResult.OK;
            });

            Assert.Equal(1, cities);
            Assert.Equal(1, addresses);
            Assert.Contains("登録しました", messages.Single());
            DataRow row = TestDB.Query("SELECT * FROM SyokuinDaityou WHERE SyokuinID = '900004'").Rows[0];
            Assert.Equal("鈴木 三郎", row["SyokuinName"]);
            // Code 2 in each combo box is expected to resolve to the stored names 教諭 and 数学, the
            // second matching code 2 in the seeded subject master.
            Assert.Equal("教諭", row["SyokuMei"]);
            Assert.Equal("数学", row["Kyouka"]);
            Assert.Equal(new DateTime(1995, 4, 1), row["Birthday"]);
            Assert.Equal("1000001", row["PostNo"]);
            // The address is the three lookup parts joined with no separator: 東京都 + 千代田区 + 千代田.
            Assert.Equal("東京都千代田区千代田", row["Address"]);
            // KinmuCheck is never set in the callback, so this is the value a new staff row starts
            // with.
            Assert.Equal(true, row["KinmuCheck"]);
        }

        /// <summary>
        /// Saving with no staff number and then with one already taken are both refused, and
        /// nothing is added.
        /// </summary>
        [Fact]
        public void StaffLedger_RefusesAMissingOrRepeatedStaffNumber()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormSyokuinDaityou(), f =>
            {
                TestDB.Click(f, "Cmd_New");
                TestDB.Control<TextBox>(f, "tb_SyokuinName").Text = "鈴木 三郎";
                // Refused because tb_SyokuinID is still empty.
                TestDB.Click(f, "Cmd_Enter");
                TestDB.Control<TextBox>(f, "tb_SyokuinID").Text = "900001";
                // 900001 is one of the seeded staff, so the duplicate check refuses it.
                TestDB.Click(f, "Cmd_Enter");
                // Cancels the pending new row in both the binding source and the table, so it is
                // not offered for saving when the form closes.
                TestDB.Field<BindingSource>(f, "bindingSource").CancelEdit();
                TestDB.Field<DataTable>(f, "dataTable").RejectChanges();
            });

            Assert.Contains("職員番号を入力してください", messages[0]);
            Assert.Contains("900001 が重複しています", messages[1]);
            // The seeded count of 3 is unchanged after both refusals.
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM SyokuinDaityou"));
        }

        /// <summary>
        /// One dependant is edited, one deleted and one added in the same save, and each is
        /// expected to be written according to its row state.
        /// </summary>
        [Fact]
        public void Dependants_AddedEditedAndDeleted_AreSavedByTheirRowState()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1)");
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                var bindingSource = TestDB.Field<BindingSource>(f, "bindingSource");
                // Moves the staff binding to 900002 so that the dependants grid shows that
                // member's rows.
                bindingSource.Position = bindingSource.Find("SyokuinID", "900002");
                DataTable huyou = TestDB.Field<DataSet>(f, "dataSet").Tables["Huyou"];
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                grid.CurrentCell = grid["Name", 0];
                TestDB.Type(grid.EditingControl, "田中 太郎");   // saved below without leaving the cell
                // Deletes the second seeded dependant in the table, marking it Deleted instead of
                // removing it at once.
                huyou.Select("HuyouID = 2")[0].Delete();
                DataRow row = huyou.NewRow();
                row["Name"] = "田中 二郎";
                // Era, year, month and day columns: 令和 2 is 2020, so this birthday becomes
                // 2020-05-03.
                row["BirthdayGengou"] = "令和";
                row["BirthdayYear"] = "2";
                row["BirthdayMonth"] = "5";
                row["BirthdayDay"] = "3";
                row["ZokugaraID"] = 1;
                huyou.Rows.Add(row);
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Contains("登録しました", messages[0]);
            // Each stored row is formatted as "ID Name yyyy-MM-dd" so it can be compared as a
            // string.
            var rows = TestDB.Query("SELECT HuyouID, Name, Birthday FROM HuyouDaityou ORDER BY HuyouID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]} {r[2]:yyyy-MM-dd}");
            // The new dependant takes ID 2, the number freed by the deleted row, and row 1 keeps
            // its birthday with the edited name.
            Assert.Equal(new[] { "1 田中 太郎 2015-06-01", "2 田中 二郎 2020-05-03" }, rows);
        }

        [Fact]
        public void StaffLedger_DatesTypedKeyByKey_AreSaved_AndAnEmptyDateStaysEmpty()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormSyokuinDaityou(), f =>
            {
                TestDB.Click(f, "Cmd_New");
                // Typed one key at a time, unlike the Text assignments elsewhere, so the boxes'
                // key handling runs.
                TestDB.Type(TestDB.Control<TextBox>(f, "tb_SyokuinID"), "900004");
                TestDB.Type(TestDB.Control<TextBox>(f, "tb_Birthday"), "1995/04/15");
                TestDB.Type(TestDB.Control<TextBox>(f, "tb_Genkouday"), "2020/04/01");
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Contains("登録しました", messages.Single()); // and closing right after asks nothing
            DataRow row = TestDB.Query("SELECT * FROM SyokuinDaityou WHERE SyokuinID = '900004'").Rows[0];
            Assert.Equal(new DateTime(1995, 4, 15), row["Birthday"]);
            Assert.Equal(new DateTime(2020, 4, 1), row["Genkouday"]);
            // Saiyouday is never typed, so it is expected as DBNull, not as a default date.
            Assert.Equal(DBNull.Value, row["Saiyouday"]);
        }

        /// <summary>
        /// chosen picks the dependant row to delete (0 to 2), and byHeader chooses between its row
        /// header and its Name cell.
        /// </summary>
        [Theory]
        [InlineData(0, true)]
        [InlineData(1, false)]
        [InlineData(1, true)]
        [InlineData(2, false)]
        public void Dependants_DeleteTakesTheRowClickedByItsNameOrHeader_AndChangesNoOther(int chosen, bool byHeader)
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1), ('900002', 3, '田中 三郎', '2020-03-03', 1, 1)");
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                // Clicks the second staff row, the one whose dependants are seeded here.
                TestDB.ClickCell(TestDB.Control<DataGridView>(f, "dataGridViewEx1"), 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                TestDB.Type(grid.EditingControl, "田中 太郎");   // the first one's name, open for editing since the staff click
                // Column -1 is the row header. Otherwise the Name cell of the chosen row is
                // clicked, after the first row's name was being edited.
                TestDB.ClickCell(grid, byHeader ? -1 : grid.Columns["Name"].Index, chosen);
                TestDB.MouseClick(f, "Cmd_Delete");
                TestDB.MouseClick(f, "Cmd_Enter");
            }, null, DialogResult.Yes);

            // The deletion asks once (answered Yes), reports, and the save then reports once.
            Assert.Equal(new[] { "質問 扶養家族を削除しますか。", "情報 扶養家族を削除しました。", "情報 登録しました。" }, messages.Select(m => m.Trim()));
            // Drops the chosen row by index. For example, chosen = 1 expects rows 1 and 3, with
            // row 1 carrying the typed name.
            var kept = new[] { "1 田中 太郎 2015-06-01", "2 田中 花 2017-02-01", "3 田中 三郎 2020-03-03" }.Where((r, i) => i != chosen);
            Assert.Equal(kept, TestDB.Query("SELECT HuyouID, Name, Birthday FROM HuyouDaityou ORDER BY HuyouID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]} {r[2]:yyyy-MM-dd}"));
        }

        /// <summary>
        /// Dependants typed into the new row and the blank row below it get the next IDs, and a row
        /// left with an error is discarded when the form closes.
        /// </summary>
        [Fact]
        public void Dependants_TypedIntoTheNewRow_AreStoredWithTheNextID_AndARowLeftWithAnErrorIsDroppedOnClosing()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1)");
            bool closed = false;
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                // Records that the form really closed after the discard question.
                f.FormClosed += (s, e) => closed = true;
                TestDB.ClickCell(TestDB.Control<DataGridView>(f, "dataGridViewEx1"), 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                void TypeDependant(int row, string name)
                {
                    // Types the name, moves by Tab to the era, picks the next entry with Down,
                    // then types year 2, month 5 and day 3 into the following cells.
                    TestDB.ClickCell(grid, grid.Columns["Name"].Index, row);
                    TestDB.Type(grid.EditingControl, name);
                    TestDB.Press(grid.EditingControl, Keys.Tab);
                    TestDB.Press(grid.EditingControl, Keys.Down);   // 令和
                    foreach (string text in new[] { "2", "5", "3" })
                    {
                        TestDB.Press(grid.EditingControl, Keys.Tab);
                        TestDB.Type(grid.EditingControl, text);
                    }
                    TestDB.ClickCell(grid, grid.Columns["Name"].Index, 0);   // another row
                }
                TypeDependant(1, "田中 太郎");   // the new row
                TypeDependant(2, "田中 次郎");   // the blank row under it
                // Saves the two typed rows. They take IDs 2 and 3 after the seeded ID 1.
                TestDB.MouseClick(f, "Cmd_Enter");
                // Row 3 is the blank row after the two saved ones. It gets only a name, so it has
                // no birthday and is left with an error.
                TestDB.ClickCell(grid, grid.Columns["Name"].Index, 3);
                TestDB.Type(grid.EditingControl, "taro");   // no birthday
                // Closing answers the error question Yes, which discards the unsaved row. The
                // earlier OK answers the save message.
                TestDB.MouseClick(f, "Cmd_Close");
            }, null, DialogResult.OK, DialogResult.Yes);

            Assert.Equal(new[] { "情報 登録しました。", "確認 データの変更がありますが、データエラーのため登録できません。\n\nデータを破棄して終了しますか？" }, messages.Select(m => m.Trim()));
            Assert.True(closed);
            // Only the saved rows remain: the nameless-birthday row typed as "taro" is not stored.
            Assert.Equal(new[] { "1 田中 一郎 2015-06-01", "2 田中 太郎 2020-05-03", "3 田中 次郎 2020-05-03" }, TestDB.Query("SELECT HuyouID, Name, Birthday FROM HuyouDaityou ORDER BY HuyouID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]} {r[2]:yyyy-MM-dd}"));
        }

        /// <summary>
        /// A name still being edited when another staff row is clicked is kept on the dependant it
        /// was typed into, not on the next staff's rows.
        /// </summary>
        [Fact]
        public void Dependants_NameBeingTyped_StaysOnItsStaff_WhenAnotherStaffIsClicked()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1), ('900003', 3, '佐藤 三郎', '2016-03-03', 1, 1)");
            var shown = new System.Collections.Generic.List<string>();
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                void ClickStaff(int row)
                {
                    TestDB.ClickCell(staff, 0, row);
                    // Records the names of the dependants shown after each click, excluding the
                    // grid's new row.
                    shown.Add(string.Join(",", grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["Name"].Value)));
                }
                ClickStaff(1);
                grid.CurrentCell = grid["Name", 0];
                TestDB.Type(grid.EditingControl, "田中 太郎");   // no Tab: the next staff is clicked while it is typed
                ClickStaff(0);   // none
                ClickStaff(2);
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Contains("登録しました", messages[0]);
            // 900002's two dependants, none for the first staff row, then 900003's one. These are
            // the values seen before the edited name is committed.
            Assert.Equal(new[] { "田中 一郎,田中 花", "", "佐藤 三郎" }, shown);
            var rows = TestDB.Query("SELECT HuyouID, Name, SyokuinID FROM HuyouDaityou ORDER BY HuyouID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]} {r[2]}");
            // The typed name is stored on dependant 1 of 900002, and 900003's row is untouched.
            Assert.Equal(new[] { "1 田中 太郎 900002", "2 田中 花 900002", "3 佐藤 三郎 900003" }, rows);
        }

        [Fact]
        public void Dependants_RelationshipColumn_ShowsTheNames()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1)");
            var shown = new System.Collections.Generic.List<object>();
            TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(staff, 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                // FormattedValue is the text shown in the cell, so the relationship codes 1 and 2
                // are expected as names.
                shown.AddRange(grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["ZokugaraID"].FormattedValue));
            });

            Assert.Equal(new object[] { "長男", "長女" }, shown);
        }

        [Fact]
        public void Dependants_RelationshipChosenFromTheList_IsSaved_AndShown()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1)");
            object shown = null;
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(staff, 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                // Focus and an explicit BeginEdit open the relationship cell's list editor before
                // the key press.
                grid.Focus();
                TestDB.ClickCell(grid, grid.Columns["ZokugaraID"].Index, 0);
                grid.BeginEdit(false);
                TestDB.Press(grid.EditingControl, Keys.Down);   // from 長男, the row's own, to the next
                // Moving focus to the button, as a real click would, ends the grid edit before the
                // save.
                TestDB.Control<Button>(f, "Cmd_Enter").Focus();
                TestDB.Click(f, "Cmd_Enter");
                shown = grid.Rows[0].Cells["ZokugaraID"].FormattedValue;
            });

            Assert.Equal(new[] { "情報 登録しました。" }, messages.Select(m => m.Trim()));
            // Down moved from code 1 to code 2, and the stored ZokugaraID follows.
            Assert.Equal(2L, TestDB.Scalar("SELECT ZokugaraID FROM HuyouDaityou"));
            Assert.Equal("長女", shown);
        }

        [Fact]
        public void Dependants_CursorOnlyPlacedOnACell_SaveFindsNothing_AndClosingAsksNothing()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1)");
            // Runs the same form twice. With clicked true, 保存 and then 閉じる are clicked; with
            // false, only the focus moves and the form is closed without a click.
            System.Collections.Generic.List<string> Open(bool clicked) => TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(staff, 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                foreach (string button in new[] { "Cmd_Enter", "Cmd_Close" })
                {
                    grid.Focus();
                    // Placing the cursor on a dependant's Name cell changes no value.
                    TestDB.ClickCell(grid, grid.Columns["Name"].Index, 1);
                    TestDB.Control<Button>(f, button).Focus();   // as a click on it takes the focus from the grid
                    if (clicked) TestDB.Click(f, button);
                }
            }).messages.Select(m => m.Trim()).ToList();

            // The save finds nothing changed and says so, and the following close asks no
            // question.
            Assert.Equal(new[] { "情報 更新されたデータがありません。" }, Open(true));
            Assert.Empty(Open(false));   // closed by the window's own close
        }

        [Fact]
        public void DependantsAndAllowance_ClosedRightAfterASave_AskNothing()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO Jidouteategaku VALUES (15000, 10000, 15500, 10500, 5000)");
            // Birthdays are set relative to the current year, so the dependants' ages stay the
            // same on any run date.
            TestDB.Execute($"INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '{DateTime.Today.Year - 10}-06-01', 1, 1), ('900002', 2, '田中 花', '{DateTime.Today.Year - 8}-02-01', 2, 1)");
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(staff, 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                // Row header of the second dependant, selecting 田中 花 for deletion.
                TestDB.ClickCell(grid, -1, 1);
                TestDB.Click(f, "Cmd_Delete");
                TestDB.Click(f, "Cmd_Enter");
                // Closing straight after the save is expected to ask nothing, as the message list
                // shows.
                TestDB.Click(f, "Cmd_Close");
            });
            var (allowance, _) = TestDB.OnForm(new Jidouteate.FormJidouteate(), f =>
            {
                // Waits up to 600 × 50 ms, about 30 seconds, while Booting_Flag is set, letting
                // the form finish its start-up before it is closed.
                for (int i = 0; i < 600 && TestDB.Field<bool>(f, "Booting_Flag"); i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
                TestDB.Click(f, "Cmd_Close");
            });

            Assert.Equal(new[] { "質問 扶養家族を削除しますか。", "情報 扶養家族を削除しました。", "情報 登録しました。" }, messages.Select(m => m.Trim()));
            // group_concat returns the names of all remaining rows, here only the first
            // dependant's.
            Assert.Equal("田中 一郎", TestDB.Scalar("SELECT group_concat(Name) FROM HuyouDaityou"));
            Assert.Empty(allowance); // the year's amounts are saved on opening
        }

        [Fact]
        public void CodeMaster_TwoRowsTypedAndSavedAtOnce_AreStored_UnderJapaneseHeaders()
        {
            TestDB.Seed();
            string[] headers = null;
            var (messages, _) = TestDB.OnForm(new FormMasterMenu(), menu => TestDB.Click(menu, "Cmd_Kyouka"), f =>
            {
                var grid = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                headers = grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText).ToArray();
                // Row 2 follows the two seeded rows, so typing starts in the grid's new row.
                grid.CurrentCell = grid[0, 2];
                foreach (string text in new[] { "3", "英語", "4", "理科" })
                {
                    // Tab moves from number to name and on to the next row, so the four texts fill
                    // two rows. No Tab follows the last text, so that row is still being edited
                    // when 保存 is clicked.
                    TestDB.Type(grid.EditingControl, text);
                    if (text != "理科") TestDB.Press(grid.EditingControl, Keys.Tab);
                }
                TestDB.Click(f, "Cmd_Enter");
            });

            // The header texts are compared exactly, including the full-width space.
            Assert.Equal(new[] { "No", "教　科" }, headers);
            Assert.Equal(new[] { "情報 登録しました。" }, messages.Select(m => m.Trim()));
            // Both typed rows are stored after the two seeded ones.
            Assert.Equal(new[] { "1 国語", "2 数学", "3 英語", "4 理科" }, TestDB.Query("SELECT * FROM Kyouka ORDER BY ID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void Dependants_SavedWithTheCursorInAnEmptyGradeCell_StayInTheGrid()
        {
            TestDB.Seed();
            // One grade entry and a dependant with SchoolID 1, so the grade cell is clicked while
            // it is still empty.
            TestDB.Execute("INSERT INTO Zaigaku (ID, Zaigaku) VALUES (1, '小学校'); INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, SchoolID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1, 1)");
            var shown = new System.Collections.Generic.List<string>();
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                var staff = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(staff, 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                grid.Focus();
                // Puts the cursor in the dependant's empty Gakunen cell.
                TestDB.ClickCell(grid, grid.Columns["Gakunen"].Index, 0);
                // Clicks the checkbox at a fixed point inside it.
                TestDB.MouseClick(TestDB.Control<CheckBox>(f, "chk_Tokurei"), new System.Drawing.Point(37, 11));
                TestDB.Control<Button>(f, "Cmd_Enter").Focus();
                TestDB.Click(f, "Cmd_Enter");
                // Lets the grid redraw after the save before its rows are read.
                Application.DoEvents();
                shown.AddRange(grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells["Name"].Value.ToString()));
            });

            Assert.Equal(new[] { "情報 登録しました。" }, messages.Select(m => m.Trim()));
            // The dependant is still listed after the save.
            Assert.Equal(new[] { "田中 一郎" }, shown);
        }

        [Fact]
        public void CodeMaster_RowBeingTyped_AsksOnClosing_AndIsSavedOrDropped()
        {
            TestDB.Seed();
            string Stored() => string.Join(",", TestDB.Query("SELECT * FROM Kyouka ORDER BY ID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
            // 閉じる answered いいえ, the window's close answered OK, 閉じる answered はい
            foreach (var (button, answer, question, stored) in new[] { (true, DialogResult.No, "登録して終了しますか？", "1 国語,2 数学"), (false, DialogResult.OK, "終了しますか？", "1 国語,2 数学"), (true, DialogResult.Yes, "登録して終了しますか？", "1 国語,2 数学,3 eigo") })
            {
                var (messages, _) = TestDB.OnForm(new FormMasterMenu(), menu => TestDB.Click(menu, "Cmd_Kyouka"), f =>
                {
                    var grid = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                    // Row 2 is the new row after the seeded codes 1 and 2.
                    TestDB.ClickCell(grid, 0, 2);
                    TestDB.Type(grid.EditingControl, "3");
                    TestDB.Press(grid.EditingControl, Keys.Tab);
                    TestDB.Type(grid.EditingControl, "eigo");
                    // Moving focus to the button, as a real click would, ends the grid edit before
                    // closing.
                    TestDB.Control<Button>(f, "Cmd_Close").Focus();   // as a click on it takes the focus from the grid
                    if (button) TestDB.Click(f, "Cmd_Close");
                    else f.Close();
                }, answer);

                Assert.StartsWith("確認 データの変更がありますが、登録されていません。\n\n" + question, messages.FirstOrDefault()?.Trim());
                // Only はい saves, and the save adds its own message to the question.
                Assert.Equal(answer == DialogResult.Yes ? 2 : 1, messages.Count);   // asked once; はい adds 登録しました
                Assert.Equal(stored, Stored());
            }
        }
    

        /// <summary>
        /// With a dependant deleted and not saved, and a staff filter that matches no one, the CSV
        /// import still adds its one row and the export runs without an exception message.
        /// </summary>
        [Fact]
        public void Dependants_OneDeletedUnsaved_AndNoStaffShown_CsvImportAddsTheNewOne_AndExportRuns()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1)");
            string csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
            // One header line and one data row for staff 900003, written in code page 932
            // (Shift_JIS).
            File.WriteAllLines(csv, new[] { "職員コード,被扶養者名,誕生日,続柄CD,扶養手当額", "900003,佐藤 花,2018/04/05,2,0" }, System.Text.Encoding.GetEncoding(932));
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                // Deletes the only seeded dependant in the table without saving.
                TestDB.Field<DataSet>(f, "dataSet").Tables["Huyou"].Select("HuyouID = 1")[0].Delete();
                TestDB.Control<TextBox>(f, "tbSYokuinSerch").Text = "999";   // no staff matches
                TestDB.Click(f, "Cmd_CSV");
                TestDB.Click(f, "Cmd_Csv_Out");
            }, form =>
            {
                // Looks for an editable combo box whose text contains a dot, taken as the file
                // name field of a file dialog.
                var name = AllControls(form).OfType<ComboBox>().FirstOrDefault(c => c.DropDownStyle == ComboBoxStyle.DropDown && c.Text.Contains("."));
                if (form is PrjStaff2.Csv.csv_read dialog)
                {
                    // Runs the import dialog's private handlers by reflection, in this order, with
                    // the dialog as sender.
                    foreach (string handler in new[] { "button1_Click", "btAddAll_Click", "bt_reg_Click" })
                        typeof(PrjStudent.Csv.csv_read).GetMethod(handler, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(dialog, new object[] { dialog, EventArgs.Empty });
                }
                else if (name != null && AllControls(form).OfType<Button>().Any(b => b.Text == "Open"))
                {
                    // Puts the temporary CSV path into the name field and presses Open.
                    name.Text = csv;
                    AllControls(form).OfType<Button>().First(b => b.Text == "Open").PerformClick();
                }
                else
                {
                    // Any other dialog is answered by pressing 取込 if present.
                    AllControls(form).OfType<Button>().FirstOrDefault(b => b.Text == "取込")?.PerformClick();
                }
            });
            // Removes the temporary CSV before the assertions, so it is deleted even when one
            // fails.
            File.Delete(csv);

            Assert.DoesNotContain(messages, m => m.StartsWith("EXCEPTION"));
            // The import reports one added row.
            Assert.Contains(messages, m => m.Contains("追加：1 件"));
        }

        /// <summary>
        /// A year typed while the year cells of two rows are selected is applied to each row, with
        /// each keeping its own era, month and day.
        /// </summary>
        [Fact]
        public void Dependants_YearTypedIntoSeveralSelectedRows_GivesEachItsOwnBirthday()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1), ('900002', 2, '田中 花', '2017-02-01', 2, 1)");
            var (messages, _) = TestDB.OnForm(new FormHuyou(), f =>
            {
                TestDB.ClickCell(TestDB.Control<DataGridView>(f, "dataGridViewEx1"), 0, 1);
                var grid = TestDB.Control<DataGridView>(f, "customHeaderDataGridView1");
                TestDB.ClickCell(grid, grid.Columns["BirthdayYear"].Index, 0);
                // Adds the second row's year cell to the selection while the first is being
                // edited.
                grid["BirthdayYear", 1].Selected = true;
                ((TextBox)grid.EditingControl).SelectAll();
                // 28 replaces the selected year. With each row keeping its era, the 2015 and 2017
                // birthdays both move to 2016.
                TestDB.Type(grid.EditingControl, "28");
                TestDB.MouseClick(f, "Cmd_Enter");
            });

            Assert.Contains("登録しました", messages[0]);
            // Each row keeps its own month and day: 06-01 and 02-01.
            Assert.Equal(new[] { "1 2016-06-01", "2 2016-02-01" }, TestDB.Query("SELECT HuyouID, Birthday FROM HuyouDaityou ORDER BY HuyouID").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]:yyyy-MM-dd}"));
        }

        /// <summary>
        /// Depth-first list of a control's descendants: each child is followed by all of its own
        /// children. The root control is not included.
        /// </summary>
        static IEnumerable<Control> AllControls(Control control) =>
            control.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(AllControls(c)));
    }
}
