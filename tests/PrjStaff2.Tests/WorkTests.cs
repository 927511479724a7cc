/*
 * Drives the staff program's commuting, attendance, carry-over, transfer and retirement, backup
 * and restore screens, then reads the tables back with SQL to check what each save wrote. Each
 * test first calls TestDB.Seed or TestDB.Create to set up its database. TestDB.OnForm opens a
 * screen, runs the given actions on it and hands back the messages it showed, which are matched
 * against the screens' completion texts. Private fields and controls are reached by name through
 * TestDB.Field and TestDB.Control, so renaming one on a form breaks these tests.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.Forms;
using PrjStaff2.Ini;
using PrjStaff2.KinmuJyoukyou;
using PrjStaff2.NenjiKurikoshi;
using PrjStaff2.TenkinTaisyoku;
using PrjStaff2.Tuukin;
using Xunit;

namespace PrjStaff2.Tests
{
    /// <summary>
    /// Commuting, attendance, leave carry-over, transfer and backup, through their screens.
    /// </summary>
    public class WorkTests
    {
        [Fact]
        public void Commuting_EnteredForOneStaff_IsSaved_AndUntouchedStaffGetNoRow()
        {
            TestDB.Seed();
            // Filling in 900002 and then moving to 900003 checks that the entry fields are cleared
            // on a record change and not carried over, so the save must write a row only for the
            // staff whose fields were filled.
            var (messages, _) = TestDB.OnForm(new FormTuukin(), f =>
            {
                var staff = TestDB.Field<BindingSource>(f, "bindingSource_Syokuin");
                staff.Position = staff.Find("SyokuinID", "900002");
                TestDB.Control<TextBox>(f, "tb_Kukan1").Text = "駅前～学校";
                TestDB.Control<TextBox>(f, "tb_Kyori1").Text = "2.5";
                TestDB.Control<ComboBox>(f, "cmb_Tuukin1").Text = "バス";
                TestDB.Control<TextBox>(f, "tb_Kingaku1").Text = "4200";
                staff.Position = staff.Find("SyokuinID", "900003");
                Assert.Equal("", TestDB.Control<TextBox>(f, "tb_Kingaku1").Text);
                TestDB.Click(f, "Cmd_Enter");
            });

            // Any message containing the completion text is reduced to that text, so an extra
            // message still fails the one-element comparison.
            Assert.Equal(new[] { "登録しました" }, messages.Select(m => m.Contains("登録しました") ? "登録しました" : m));
            var rows = TestDB.Query("SELECT SyokuinID, Kukan1, Kyori1, Tuukin1, Kingaku1 FROM TuukinDaityou").Rows.Cast<DataRow>().Select(r => string.Join(" ", r.ItemArray));
            // A second row for 900003 would lengthen the sequence and fail this check.
            Assert.Equal(new[] { "900002 駅前～学校 2.5 バス 4200" }, rows);
        }

        [Fact]
        public void Commuting_ALetterTypedIntoDistanceOrAmount_IsIgnored_WithoutClosingTheScreen()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormTuukin(), f =>
            {
                var staff = TestDB.Field<BindingSource>(f, "bindingSource_Syokuin");
                staff.Position = staff.Find("SyokuinID", "900002");
                // TestDB.Type enters the text as keystrokes rather than assigning Text, so the
                // boxes' key filtering applies: "2a" keeps "2" and "4200x" keeps "4200".
                TestDB.Type(TestDB.Control<TextBox>(f, "tb_Kyori1"), "2a");
                TestDB.Type(TestDB.Control<TextBox>(f, "tb_Kingaku1"), "4200x");
                TestDB.Click(f, "Cmd_Enter");
            });

            // Single also proves that no error message came before the completion one.
            Assert.Contains("登録しました", messages.Single());
            Assert.Equal("900002 2 4200", string.Join(" ", TestDB.Query("SELECT SyokuinID, Kyori1, Kingaku1 FROM TuukinDaityou").Rows[0].ItemArray));
        }

        [Fact]
        public void Attendance_WhoIsCounted_AndTheMonthsFigures_AreSaved()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormKinmuInput(), f =>
            {
                DataTable dt = TestDB.Field<DataTable>(f, "dataTable");
                // Ticking 900003 raises the checked count to three, and the second screen then
                // lists exactly those staff in ID order.
                dt.Select("SyokuinID = '900003'")[0]["KinmuCheck"] = true;
                TestDB.Click(f, "Cmd_Enter");
            });
            Assert.Contains("登録しました", messages.Single());
            // SQLite returns COUNT(*) as a 64-bit integer, hence the long literals here and below.
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM SyokuinDaityou WHERE KinmuCheck = 1"));

            (messages, _) = TestDB.OnForm(new frmKinmuJyouKyouSeikyuu(), f =>
            {
                DataTable dt = TestDB.Field<DataTable>(f, "dataTable");
                Assert.Equal(new[] { "900001", "900002", "900003" }, dt.Rows.Cast<DataRow>().Select(r => r["SyokuinID"].ToString()));
                DataRow row = dt.Select("SyokuinID = '900002'")[0];
                row["SyukkinnitiSuu"] = 20;
                row["SyukkinSuu"] = 18;
                row["NenkyuuSuu"] = 1.5;
                TestDB.Click(f, "Cmd_Enter");
            });
            Assert.Contains("登録しました", messages.Single());
            DataRow saved = TestDB.Query($"SELECT * FROM KinmuJyoukyou WHERE SyokuinID = '900002'").Rows[0];
            // Year and Month are compared with today's date, the period the screen saves under.
            Assert.Equal((long)DateTime.Today.Year, saved["Year"]);
            Assert.Equal((long)DateTime.Today.Month, saved["Month"]);
            Assert.Equal(18L, saved["SyukkinSuu"]);
            Assert.Equal(1.5, saved["NenkyuuSuu"]);
            // Three rows show that every listed staff member is saved, not just the edited one.
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM KinmuJyoukyou"));
        }

        [Fact]
        public void LeaveCarryOver_ForTheYear_IsSaved()
        {
            TestDB.Seed();
            var (messages, _) = TestDB.OnForm(new FormKurikoshi(), f =>
            {
                DataTable dt = TestDB.Field<DataTable>(f, "dataTable");
                dt.Select("SyokuinID = '900001'")[0]["Nenkyuu"] = 20;
                dt.Select("SyokuinID = '900001'")[0]["Used"] = 5;
                TestDB.Click(f, "Cmd_Enter");
            });

            Assert.Contains("登録しました", messages.Single());
            // The stored columns come back as SyokuinID, year, Nenkyuu, Used, giving "900001
            // <year> 20 5".
            Assert.Equal($"900001 {DateTime.Today.Year} 20 5", string.Join(" ", TestDB.Query("SELECT * FROM Kurikoshi WHERE SyokuinID = '900001'").Rows[0].ItemArray));
        }

        [Fact]
        public void TransferOrRetirement_AsksTwice_AndDeletesTheStaffFromEveryLedger()
        {
            TestDB.Seed();
            // Rows for 900003 in the dependants, commuting and carry-over tables give the delete
            // something to remove from each ledger.
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name) VALUES ('900003', 1, '佐藤 一郎');"
                + "INSERT INTO TuukinDaityou (SyokuinID, Kukan1) VALUES ('900003', '港～学校');"
                + "INSERT INTO Kurikoshi VALUES ('900003', 2024, 20, 1);");
            var choose = new Action<FormTenkinTaisyoku>(f =>
            {
                var bs = TestDB.Field<BindingSource>(f, "bindingSource");
                bs.Position = bs.Find("SyokuinID", "900003");
                TestDB.Click(f, "Cmd_Delete");
            });

            // Yes and No go to the screen's two confirmations in turn; No at the second leaves
            // everything in place, as the unchanged dependant count shows.
            var (messages, _) = TestDB.OnForm(new FormTenkinTaisyoku(), choose, null, DialogResult.Yes, DialogResult.No);
            Assert.Equal(2, messages.Count);
            Assert.Equal(1L, TestDB.Scalar("SELECT COUNT(*) FROM HuyouDaityou"));

            (messages, _) = TestDB.OnForm(new FormTenkinTaisyoku(), choose, null, DialogResult.Yes, DialogResult.Yes);
            // With Yes twice, the deletion notice is the third message, after the two questions.
            Assert.Contains("削除しました", messages[2]);
            foreach (string table in new[] { "SyokuinDaityou", "HuyouDaityou", "TuukinDaityou", "Kurikoshi" })
                Assert.Equal(0L, TestDB.Scalar($"SELECT COUNT(*) FROM {table} WHERE SyokuinID = '900003'"));
            // Three seeded staff minus 900003 leave two.
            Assert.Equal(2L, TestDB.Scalar("SELECT COUNT(*) FROM SyokuinDaityou"));
        }

        [Fact]
        public void Backup_IsMadeOnExit_WhenSetToAutomatic_AndListedForRestore()
        {
            string dir = TestDB.Create();
            string folder = Path.Combine(dir, "bak");
            Directory.CreateDirectory(folder);
            // The settings turn automatic backup on and point it at the new folder, so closing the
            // main screen must write the backup there.
            File.WriteAllText(ClsIni.GetXmlPath("BakupRestore"), $"<settings><option><自動バックアップ>true</自動バックアップ><バックアップフォルダ名>{folder}</バックアップフォルダ名></option></settings>");

            // The empty action just opens and closes the main screen, so the only message is the
            // backup's.
            var (messages, _) = TestDB.OnForm(new FormMain(), f => { });

            Assert.Contains("バックアップは終了しました", messages.Single());
            string backup = Path.Combine(folder, $"staff_{DateTime.Today:yyyy-MM-dd}.bak");
            Assert.True(File.Exists(backup));
            // The file is named with today's date in yyyy-MM-dd form, and DB_Check confirms it
            // passes the program's own database check.
            Assert.True(DB.ClsDB.DB_Check(backup));

            int listed = -1;
            TestDB.OnForm(new FormBackupRestore(), f =>
            {
                // The test pumps events and waits up to 40 × 50 ms, two seconds, for the list to
                // gain its first item.
                for (int i = 0; i < 40 && TestDB.Control<ListView>(f, "listView1").Items.Count == 0; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
                listed = TestDB.Control<ListView>(f, "listView1").Items.Count;
            });
            Assert.Equal(1, listed);
        }
    

        [Fact]
        public void Restore_KeepsTheDB_WhenTheBackupIsTheDBItself_AndTakesTheListedFolderNotAnEditedOne()
        {
            TestDB.Seed();
            string db = StaticDB.DBPathName;
            string dir = Path.GetDirectoryName(db);
            var (messages, _) = TestDB.OnForm(new BackupRestore.FormRestore(), f =>
            {
                // The "." segment names the live database by a different path string; restoring it
                // must leave the three seeded staff in place.
                TestDB.Control<TextBox>(f, "tb_FileName").Text = Path.Combine(dir, ".", Path.GetFileName(db));
                TestDB.Click(f, "Cmd_Enter");
            });
            Assert.Contains("リストアは終了しました", messages.Last());
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM SyokuinDaityou"));

            string listed = Path.Combine(dir, "listed"), other = Path.Combine(dir, "other");
            Directory.CreateDirectory(listed);
            Directory.CreateDirectory(other);
            // Both copies start equal; "other" is then cut to 900001 only and the live DB loses
            // 900003, so the sources differ in count: listed 3, other 1, live 2.
            File.Copy(db, Path.Combine(listed, "staff_1.bak"));
            File.Copy(db, Path.Combine(other, "staff_1.bak"));
            TestDB.Execute("DELETE FROM SyokuinDaityou WHERE SyokuinID <> '900001'", Path.Combine(other, "staff_1.bak"));
            TestDB.Execute("DELETE FROM SyokuinDaityou WHERE SyokuinID = '900003'");
            File.WriteAllText(ClsIni.GetXmlPath("BakupRestore"), $"<settings><option><自動バックアップ>false</自動バックアップ><バックアップフォルダ名>{listed}</バックアップフォルダ名></option></settings>");
            (messages, _) = TestDB.OnForm(new FormBackupRestore(), f =>
            {
                var list = TestDB.Control<ListView>(f, "listView1");
                for (int i = 0; i < 40 && list.Items.Count == 0; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
                list.Items[0].Selected = true;
                // The folder box is changed to "other" after the list is built; three rows
                // afterwards prove the restore took the listed folder's copy.
                TestDB.Control<TextBox>(f, "TxtFolderName").Text = other;
                TestDB.Click(f, "CmdRestore");
            });
            Assert.Contains("データベースを復元しました", messages.Last());
            Assert.Equal(3L, TestDB.Scalar("SELECT COUNT(*) FROM SyokuinDaityou"));
        }
    }
}
