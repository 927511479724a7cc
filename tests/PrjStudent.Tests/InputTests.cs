/*
 * Exercises the student program's input and master screens: withdrawal and leave records,
 * transfers, graduates through their table class and through the grid screen, and the class
 * master. Some tests set a table class's Pp properties and call DataUpdate or DB_Proc directly;
 * others open the real forms and type or click through them, answering their questions with timers
 * or TestDB.CloseDialogs. Each test starts from TestDB.Create and checks the rows with plain SQL,
 * including how SeiriNo and Seq are assigned from what is already stored.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using PrjStudent.DB;
using PrjStudent.InputSotugyo;
using PrjStudent.Lib;
using PrjStudent.MasterToroku;
using Xunit;

namespace PrjStudent.Tests
{
    /// <summary>
    /// The input screens' saves: movements, graduates, the graduate grid and the class master.
    /// </summary>
    public class InputTests
    {
        [Fact]
        public void Withdrawal_IsNumberedWithinItsYear_AndGetsItsWesternYear()
        {
            TestDB.Create();
            // Saves one withdrawal with a blank SeiriNo and returns the number DataUpdate assigned
            // to it.
            string Save(string nendo, string name)
            {
                var tbl = new ClsTblTaiKyuGaku { PpConStr = TestDB.ConnectionString(), Pp01Nendo = nendo, Pp24NendoWareki = "令和", Pp02SeiriNo = "", Pp03Kubun = "退学", Pp07Name = name,
                    Pp04UketukeWar = "令和", Pp04Uketukebi = "08/05/01", Pp14KyuugakuFrWar = "", Pp15KyuugakuToWa = "", Pp16KyokaWar = "", Pp17IdoWar = "" };
                tbl.DataUpdate();
                return tbl.Pp02SeiriNo;
            }
            // Two saves in year 08 get 1 and 2, and a save in year 07 starts again at 1, so
            // numbering runs within each year.
            Assert.Equal("1", Save("08", "山田"));
            Assert.Equal("2", Save("08", "田中"));
            Assert.Equal("1", Save("07", "佐藤"));

            // The year "08" is stored as the number 8, which this query matches.
            DataTable rows = TestDB.Query("SELECT * FROM TaigakuKyugaku WHERE NendoKubun = 8 ORDER BY SeiriNo");
            Assert.Equal(new[] { "山田", "田中" }, rows.Rows.Cast<DataRow>().Select(r => r["Name"].ToString()));
            // 令和 year 8 is stored as the western year 2026.
            Assert.Equal("2026", rows.Rows[0]["NendoSeireki"]);
        }

        [Fact]
        public void WithdrawalTable_SavesAnEditedCell_AndLeavesTheInputScreenUsable()
        {
            TestDB.Create();
            // One leave record for year 8 gives the table screen a single row to edit.
            new ClsTblTaiKyuGaku { PpConStr = TestDB.ConnectionString(), Pp01Nendo = "8", Pp24NendoWareki = "令和", Pp02SeiriNo = "", Pp03Kubun = "休学", Pp05SeitoCode = "0003", Pp06GakusekiNo = "1003",
                Pp04UketukeWar = "", Pp14KyuugakuFrWar = "", Pp15KyuugakuToWa = "", Pp16KyokaWar = "", Pp17IdoWar = "" }.DataUpdate();
            using (var form = new InputSeitoIdo.FormSeitoIdo1 { PpGengo = "令和", PpNendo = "8" })
            using (var answerYes = new System.Windows.Forms.Timer { Interval = 50 })
            {
                // The table screen asks "データを更新しますか？" on leaving: answered Yes.
                answerYes.Tick += (s, e) => System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>()
                    .SelectMany(f => f.Controls.OfType<System.Windows.Forms.Button>()).FirstOrDefault(b => b.Text == "Yes")?.PerformClick();
                // Every 50 ms the timer presses any button titled Yes on any open form, answering
                // the table screen's question whenever it appears.
                answerYes.Start();
                form.Show();
                // BtnPf04 opens the table screen; the callback changes the 学籍番号 cell of its first
                // row and saves with CmdEXE.
                TestDB.Drive(() => TestDB.Click(form, "BtnPf04"), f =>
                {
                    ((DataRowView)((System.Windows.Forms.DataGridView)f.Controls.Find("Dgv1", true)[0]).Rows[0].DataBoundItem).Row["学籍番号"] = "1099";
                    TestDB.Click(f, "CmdEXE");
                });

                Assert.Equal("1099", TestDB.Query("SELECT GakusekiNO FROM TaigakuKyugaku").Rows[0][0]);
                // The input screen must be enabled again once the table screen has closed.
                Assert.True(form.Enabled);
            }
        }

        [Fact]
        public void WithdrawalTable_ClosesOnYesAndOnNo_WhileTheWindowManagerKeepsTheInputScreenActive()
        {
            TestDB.Create();
            // Opens an X display and looks up the root window and the _NET_ACTIVE_WINDOW atom, so
            // the test can set which window is reported as active.
            IntPtr display = TestDB.XOpenDisplay(null), root = TestDB.XDefaultRootWindow(display), active = TestDB.XInternAtom(display, "_NET_ACTIVE_WINDOW", false);
            using (var form = new InputSeitoIdo.FormSeitoIdo1 { PpGengo = "令和", PpNendo = "8" })
            using (var answer = new System.Windows.Forms.Timer { Interval = 50 })
            using (var giveUp = new System.Windows.Forms.Timer { Interval = 3000 })
            {
                // The button text the answer timer clicks; it changes on each pass of the loop
                // below.
                string reply = null;
                // Each reply whose pass reached the three-second give-up tick is added here, so an
                // empty list means the table screen closed every time.
                var stuck = new List<string>();
                answer.Tick += (s, e) => System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>()
                    .SelectMany(f => f.Controls.OfType<System.Windows.Forms.Button>()).FirstOrDefault(b => b.Text == reply)?.PerformClick();
                // A screen that does not close is given up on: the active window goes back to none.
                giveUp.Tick += (s, e) => { stuck.Add(reply); TestDB.XDeleteProperty(display, root, active); TestDB.XFlush(display); };
                answer.Start();
                try
                {
                    // The input screen is opened from the menu as a dialog, and opens the table screen.
                    TestDB.Drive(() => form.ShowDialog(), f =>
                    {
                        // The callback receives both the input screen and the table screen it
                        // opens, told apart by reference; on the table screen CmdEXE raises the
                        // question the timer answers.
                        if (f != form)
                            TestDB.Click(f, "CmdEXE");
                        else
                            foreach (string r in new[] { "Yes", "No" })
                            {
                                // A window manager that gives no focus to a newly opened screen leaves the input screen active.
                                TestDB.XChangeProperty(display, root, active, (IntPtr)33, 32, 0, new[] { form.Handle }, 1);
                                TestDB.XFlush(display);
                                reply = r;
                                // The give-up timer runs only while BtnPf04 is handled; if the
                                // table screen is still open after 3000 ms, the tick records the
                                // reply and clears the active window.
                                giveUp.Start();
                                TestDB.Click(form, "BtnPf04");
                                giveUp.Stop();
                            }
                    });
                }
                finally
                {
                    // The property is cleared even when the test fails, so later tests do not see
                    // the input screen reported as active.
                    TestDB.XDeleteProperty(display, root, active);
                    TestDB.XFlush(display);
                }

                Assert.Empty(stuck);
            }
        }

        [Fact]
        public void Transfer_IsNumberedWithinItsYear()
        {
            TestDB.Create();
            // Saves one transfer for year 08 under the given era text and returns its assigned
            // SeiriNo.
            string Save(string name, string era)
            {
                var tbl = new ClsTblTennyusyutu { PpConStr = TestDB.ConnectionString(), Pp01Nendo = "08", Pp23NendoWareki = era, Pp02SeiriNo = "", Pp03Kubun = "転入", Pp07Name = name,
                    Pp04UketukeWareki = "令和", Pp04Uketukebi = "08/05/01", Pp15KyokaWareki = "", Pp16IdoWareki = "" };
                TestDB.CloseDialogs(() => tbl.DataUpdate());
                return tbl.Pp02SeiriNo;
            }
            Assert.Equal("1", Save("山田", "令和"));
            // The trailing space must not start a new numbering: the second save gets 2, and both
            // rows are stored under 令和 without the space, so the query finds them both.
            Assert.Equal("2", Save("田中", "令和 "));
            Assert.Equal(2, TestDB.Query("SELECT * FROM TennyuTensyutu WHERE NendoWareki = '令和'").Rows.Count);
            Assert.Equal(new[] { "1 山田", "2 田中" }, TestDB.Query("SELECT SeiriNo, Name FROM TennyuTensyutu ORDER BY SeiriNo").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void Withdrawal_WithASpaceAfterTheEra_IsNumberedOnAfterTheStoredRows()
        {
            TestDB.Create();
            // The second withdrawal's era carries a trailing space; it must still number after the
            // first row, giving 1 and 2.
            var withdrawals = new[] { "令和", "令和 " }.Select((era, i) => new ClsTblTaiKyuGaku { PpConStr = TestDB.ConnectionString(), Pp01Nendo = "08", Pp24NendoWareki = era, Pp02SeiriNo = "",
                Pp03Kubun = "退学", Pp07Name = "退学" + i, Pp04UketukeWar = "令和", Pp04Uketukebi = "08/05/01", Pp14KyuugakuFrWar = "", Pp15KyuugakuToWa = "", Pp16KyokaWar = "", Pp17IdoWar = "" }).ToList();
            TestDB.CloseDialogs(() => withdrawals.ForEach(t => t.DataUpdate()));

            Assert.Equal(new[] { "1 退学0", "2 退学1" }, TestDB.Query("SELECT SeiriNo, Name FROM TaigakuKyugaku ORDER BY SeiriNo").Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void Graduate_IsSavedUnderTheNextSeq()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name) VALUES (5, '0001', '山田')");
            var tbl = new ClsTblSotugyo { PpConStr = TestDB.ConnectionString(), Pp01SeitoCode = "0002", Pp10Name = "田中", Pp21Seq = "0",
                Pp03SotugyoWareki = "令和", Pp03SotugyoYMD = "08/03/01", Pp13BirthdayWareki = "平成", Pp13Birthday = "20/04/02" };

            // The largest stored Seq is 5, so the new graduate gets 6, which DataUpdate also
            // returns as text.
            Assert.Equal("6", tbl.DataUpdate());
            DataRow row = TestDB.Query("SELECT * FROM Sotugyo WHERE Seq = 6").Rows[0];
            Assert.Equal("田中", row["Name"]);
            // 令和 08/03/01 is stored as 2026/03/01, and for this March date the school year is
            // stored as 2025.
            Assert.Equal("2026/03/01", row["SotugyoYMDSeireki"]);
            Assert.Equal("2025", row["SotugyoNendoSeireki"]);
        }

        [Fact]
        public void GraduateGrid_InsertsUpdatesAndDeletesRows()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name, SyosyoNo) VALUES (1, '0001', '山田', 10), (2, '0002', '田中', 11)");
            DataTable table = ClsDB.SelectDB(DBName.卒業台帳, "SeitoCode ASC");
            table.Rows[0]["Name"] = "山田花子";
            table.Rows[1].Delete();
            DataRow added = table.NewRow();
            added["SeitoCode"] = "0003";
            added["Name"] = "佐藤";
            added["SyosyoNo"] = 12;
            added["Seq"] = 3;
            table.Rows.Add(added);

            // DB_Proc applies each row by its state: the edited name of 0001, the deleted 0002 and
            // the added 0003.
            Assert.True(ClsSotugyou2DB.DB_Proc(DBName.卒業台帳, table));

            DataTable rows = TestDB.Query("SELECT SeitoCode, Name, SyosyoNo FROM Sotugyo ORDER BY SeitoCode");
            Assert.Equal(new[] { "0001 山田花子 10", "0003 佐藤 12" }, rows.Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]} {r[2]}"));
        }

        [Fact]
        public void GraduateGrid_StoresAChangedStudentCode_AndOneTypedWhereThereWasNone()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name) VALUES (1, '0001', '山田'), (2, NULL, '田中')");
            DataTable table = ClsDB.SelectDB(DBName.卒業台帳, "Seq ASC");
            // AcceptChanges marks the loaded rows unchanged, so GetChanges passes only the two
            // edited rows.
            table.AcceptChanges();
            table.Rows[0]["SeitoCode"] = "0011";
            // The second row was stored with a NULL code; reading back 0012 beside its name shows
            // the update still reached that row.
            table.Rows[1]["SeitoCode"] = "0012";

            Assert.True(ClsSotugyou2DB.DB_Proc(DBName.卒業台帳, table.GetChanges()));

            DataTable rows = TestDB.Query("SELECT SeitoCode, Name FROM Sotugyo ORDER BY Seq");
            Assert.Equal(new[] { "0011 山田", "0012 田中" }, rows.Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void GraduateBook_StoresAGraduateTypedOnTheRowThatNewAdds_AndDropsABlankOneWhenTheFocusLeavesTheGrid()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO Sotugyo (Seq, SeitoCode, Name, SyosyoNo, SotugyoYMDSeireki) VALUES (1, '0001', '山田', 10, '2026/03/01')");
            using (var form = new FormSotugyou2(DBName.卒業台帳))
            {
                form.Show();
                System.Windows.Forms.Control Find(string name) => form.Controls.Find(name, true)[0];
                var grid = (System.Windows.Forms.DataGridView)Find("dataGridViewEx1");
                // Cmd_New is focused before it is pressed, as a mouse click would do.
                Find("Cmd_New").Select();
                TestDB.Click(form, "Cmd_New");
                // The new row is placed after the one stored graduate, at index 1.
                Assert.Equal(1, grid.CurrentCellAddress.Y);
                foreach (var (name, text) in new[] { ("Cmb_Genkou", "令和"), ("tb_Year", "8"), ("tb_Month", "3"), ("tb_Day", "1"), ("tbName", "田中") })
                {
                    Find(name).Select();
                    Find(name).Text = text;
                    // Assigning Text leaves Modified false, so it is set as typing would set it.
                    if (Find(name) is System.Windows.Forms.TextBox box)
                        box.Modified = true;
                }
                Find("Cmd_Enter").Select();
                TestDB.CloseDialogs(() => TestDB.Click(form, "Cmd_Enter"));
                // A second Cmd_New starts another blank row; moving the focus from the grid to
                // Cmd_Enter must drop it, leaving two rows.
                TestDB.Click(form, "Cmd_New");
                grid.Select();
                Find("Cmd_Enter").Select();
                Assert.Equal(2, grid.Rows.Count);
            }

            DataTable rows = TestDB.Query("SELECT Name, SotugyoYMDSeireki FROM Sotugyo ORDER BY Seq");
            // Both rows carry the same western date, so 令和 8/3/1 was converted when saved.
            Assert.Equal(new[] { "山田 2026/03/01", "田中 2026/03/01" }, rows.Rows.Cast<DataRow>().Select(r => $"{r[0]} {r[1]}"));
        }

        [Fact]
        public void ClassMaster_SavesAddedChangedAndDeletedClasses()
        {
            TestDB.Create();
            var db = new ClsClassMasterDB("");
            db.ClassMasterChk();
            DataTable table = db.SelectDB();
            // Rows.Add fills ID then Class by position.
            table.Rows.Add("1", "一組");
            table.Rows.Add("2", "二組");
            // Only the two added rows are passed; AcceptChanges afterwards makes the next
            // GetChanges hold just the rename and the delete.
            Assert.True(db.DB_Update(table.GetChanges()));
            table.AcceptChanges();
            table.Rows[0]["Class"] = "いち組";
            table.Rows[1].Delete();
            Assert.True(db.DB_Update(table.GetChanges()));

            DataTable rows = db.SelectDB();
            Assert.Single(rows.Rows);
            Assert.Equal("いち組", rows.Rows[0]["Class"]);
        }

        [Fact]
        public void ClassMasterScreen_StoresTheNameOfAClassTakenFromTheRegister()
        {
            TestDB.Create();
            // The register holds class '3', which has no ClassMaster row; the screen shows it as
            // its first row for naming.
            TestDB.Execute("INSERT INTO SeitoDaicyo (SeitoCode, Class) VALUES ('0001', '3')");
            using (var form = new FormClassMaster())
            {
                form.Show();
                var grid = (System.Windows.Forms.DataGridView)form.Controls.Find("dataGridViewEx1", true)[0];
                ((DataRowView)grid.Rows[0].DataBoundItem).Row["Class"] = "三組";
                TestDB.CloseDialogs(() => TestDB.Click(form, "Cmd_Enter"));
            }

            Assert.Equal("三組", TestDB.Query("SELECT Class FROM ClassMaster WHERE ID = '3'").Rows[0][0]);
        }

        /// <summary>Opens the cell for editing, types the text and ends it with the key, as the grid's editing control does.</summary>
        private static void TypeIntoCell(System.Windows.Forms.DataGridView grid, int column, int row, string text, System.Windows.Forms.Keys key)
        {
            grid.CurrentCell = grid[column, row];
            grid.BeginEdit(true);
            grid.EditingControl.Text = text;
            // ProcessDialogKey is protected, so it is invoked by reflection; Enter or Tab then
            // commits the edit and moves the current cell as the real key would.
            typeof(System.Windows.Forms.DataGridView).GetMethod("ProcessDialogKey", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(grid, new object[] { key });
        }

        [Fact]
        public void ClassMasterScreen_StoresRowsTypedWithEnterAndTab_AndAnEditedName()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO ClassMaster VALUES ('1', 'A'), ('2', 'B')");
            using (var form = new FormClassMaster())
            {
                form.Show();
                var grid = (System.Windows.Forms.DataGridView)form.Controls.Find("dataGridViewEx1", true)[0];
                // Rows 0 and 1 hold A and B; row 2 is filled ending with Enter and row 3 with Tab,
                // then row 1's name is changed to Bx.
                TypeIntoCell(grid, 0, 2, "3", System.Windows.Forms.Keys.Enter);
                TypeIntoCell(grid, 1, 2, "C", System.Windows.Forms.Keys.Enter);
                TypeIntoCell(grid, 0, 3, "4", System.Windows.Forms.Keys.Tab);
                TypeIntoCell(grid, 1, 3, "D", System.Windows.Forms.Keys.Tab);
                TypeIntoCell(grid, 1, 1, "Bx", System.Windows.Forms.Keys.Enter);
                TestDB.CloseDialogs(() => TestDB.Click(form, "Cmd_Enter"));
            }

            // quote() shows the stored type, so quoted values prove that ID and Class are kept as
            // text.
            DataTable rows = TestDB.Query("SELECT quote(ID) || '=' || quote(Class) FROM ClassMaster ORDER BY ID");
            Assert.Equal(new[] { "'1'='A'", "'2'='Bx'", "'3'='C'", "'4'='D'" }, rows.Rows.Cast<DataRow>().Select(r => r[0]));
        }

        [Fact]
        public void ClassMasterScreen_HoldsARowWithNoName_AndStoresNoEmptyRow_WhenTheFocusGoesFromTheGridToTheButton()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO ClassMaster VALUES ('1', 'A'), ('2', 'B')");
            using (var form = new FormClassMaster())
            {
                form.Show();
                var grid = (System.Windows.Forms.DataGridView)form.Controls.Find("dataGridViewEx1", true)[0];
                var button = form.Controls.Find("Cmd_Enter", true)[0];
                foreach (var (column, row, text) in new[] { (0, 2, "3"), (1, 2, "C"), (0, 3, "4"), (1, 3, "D") })
                {
                    grid.Select();
                    TypeIntoCell(grid, column, row, text, System.Windows.Forms.Keys.Enter);
                    // A mouse click on 登録 first takes the focus from the grid: the row with no name keeps it (RowValidating);
                    // after C the cursor is on the untouched new row, dropped then, and the blank row below still adds the next one.
                    button.Select();
                    // The button gains focus only after a row's name is typed, so it is focused on
                    // the name passes and not on the ID passes.
                    Assert.Equal(column == 1, button.Focused);
                }
                TestDB.CloseDialogs(() => TestDB.Click(form, "Cmd_Enter"));
                // Four stored rows plus the grid's blank new row make five.
                Assert.Equal(5, grid.Rows.Count);
            }

            DataTable rows = TestDB.Query("SELECT quote(ID) || '=' || quote(Class) FROM ClassMaster ORDER BY ID");
            Assert.Equal(new[] { "'1'='A'", "'2'='B'", "'3'='C'", "'4'='D'" }, rows.Rows.Cast<DataRow>().Select(r => r[0]));
        }
    }
}
