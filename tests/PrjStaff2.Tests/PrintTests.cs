using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using jp.co.systembase.report;
using PrjStaff2.Huyou;
using PrjStaff2.Jidouteate;
using PrjStaff2.KinmuJyoukyou;
using PrjStaff2.NenjiKurikoshi;
using PrjStaff2.Print;
using PrjStaff2.Tuukin;
using BasicDay = PrjStaff2.Print.BasicDay;
using Xunit;

namespace PrjStaff2.Tests
{
    /// <summary>
    /// Print jobs, from the screen's print button to the pages of the preview.
    /// </summary>
    public class PrintTests
    {
        static void Seed()
        {
            TestDB.Seed();
            TestDB.Reports();
            TestDB.Execute("INSERT INTO kihon (schoolname, headmastername) VALUES ('県立高校', '校長 太郎')", Ini.StaticDB.KihonDBPathName);
            new PrjStudent.ClsKihonDB().GetDBKihonData();
        }

        static string Caption(ReportPages pages) => pages.Report.Design.Caption;

        [Fact]
        public void Dependants_PrintTheChosenLayout_WithAgesOnTheBaseDay()
        {
            Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID, Huyouteate, HuyouteateGaku) VALUES ('900002', 1, '田中 一郎', '2015-06-01', 1, 1, 6500), ('900002', 2, '田中 花', '2017-02-01', 2, 0, NULL)");
            var (messages, previews) = TestDB.OnForm(new FormHuyou(), f => TestDB.Click(f, "Cmd_Print"), print =>
            {
                TestDB.Control<ComboBox>(print, "Cmb_Report").SelectedIndex = 1;
                TestDB.Control<RadioButton>(print, "rb_Shitei").Checked = true;
                TestDB.Control<DateTimePicker>(print, "dtp_Kijyunbi").Value = new DateTime(2024, 4, 1);
                TestDB.Click(print, "Cmd_Print");
                TestDB.Control<ComboBox>(print, "Cmb_Report").SelectedIndex = 2;
                TestDB.Click(print, "Cmd_Print");
            });

            Assert.DoesNotContain(messages, m => m.Contains("EXCEPTION") || m.Contains("みつかりません"));
            Assert.Equal("扶養者年齢一覧", Caption(previews[0]));
            Assert.Equal(new[] { "田中 一郎", "田中 花" }, TestDB.Values(previews[0], "Name"));
            Assert.Equal(new[] { "8", "7" }, TestDB.Values(previews[0], "Nenrei"));
            Assert.Equal("扶養手当額一覧", Caption(previews[1]));
            Assert.Equal(new[] { "6500" }, TestDB.Values(previews[1], "HuyouteateGaku"));
        }

        [Fact]
        public void Allowance_PrintsTheCalculationSheet_AndRefusesNoStaffForTheChosenOne()
        {
            Seed();
            TestDB.Execute("INSERT INTO Jidouteategaku VALUES (15000, 10000, 15500, 10500, 5000)");
            int year = DateTime.Today.Year;
            TestDB.Execute($"INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID) VALUES ('900002', 1, '田中 一郎', '{year - 10}-06-01', 1)");
            var (messages, previews) = TestDB.OnForm(new FormJidouteate(), f =>
            {
                for (int i = 0; i < 600 && TestDB.Field<bool>(f, "Booting_Flag"); i++) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
                TestDB.Click(f, "Cmd_Print");
            }, print =>
            {
                var p = (FormJidouteatePrint)print;
                p.SyokuinID = null;
                TestDB.Control<RadioButton>(print, "rb_Select").Checked = true;
                TestDB.Click(print, "Cmd_Print");
                TestDB.Control<RadioButton>(print, "rb_All").Checked = true;
                TestDB.Control<ComboBox>(print, "Cmb_Report").SelectedIndex = 2;
                TestDB.Click(print, "Cmd_Print");
            });

            Assert.Contains(messages, m => m.Contains("職員を選択してください"));
            Assert.Equal("児童手当計算表", Caption(previews.Single()));
            Assert.Equal(new[] { "田中 一郎" }, TestDB.Values(previews[0], "HifuyousyaName"));
            Assert.Equal(new[] { "120000" }, TestDB.Values(previews[0], "SikyuYear"));
            Assert.Equal("県立高校", previews[0].Report.GlobalScope["G_Name"]);
        }

        [Fact]
        public void Commuting_EachButtonPrintsTheLayoutItsLabelNames()
        {
            Seed();
            TestDB.Execute("INSERT INTO TuukinDaityou (SyokuinID, Kukan1, Kyori1, Tuukin1, Kingaku1) VALUES ('900002', '駅前～学校', 2.5, 'バス', 4200)");
            var (messages, previews) = TestDB.OnForm(new FormTuukin(), f => TestDB.Click(f, "Cmd_Print"), print =>
            {
                foreach (string button in new[] { "Cmd_Print_Kakunin_Kojin", "Cmd_Print_Kakunin", "Cmd_Print_List" })
                {
                    TestDB.Click(print, button);
                }
            });

            Assert.Empty(messages);
            Assert.Equal(new[] { "通勤の事実確認簿2", "通勤の事実確認簿", "通勤事実一覧表" }, previews.Select(Caption));
            Assert.Equal(new[] { "4200" }, TestDB.Values(previews[1], "MoneyTotal"));
        }

        [Fact]
        public void Commuting_ChosenStaffPrint_WithNoneChosen_SaysSo()
        {
            Seed();
            TestDB.Execute("INSERT INTO TuukinDaityou (SyokuinID, Kukan1, Kyori1, Tuukin1, Kingaku1) VALUES ('900002', '駅前～学校', 2.5, 'バス', 4200)");
            var (messages, previews) = TestDB.OnForm(new FormTuukin(), f => TestDB.Click(f, "Cmd_Print"), print =>
            {
                TestDB.Control<RadioButton>(print, "rb_Select").Checked = true;
                TestDB.Control<DataGridView>(print, "dataGridViewEx1").ClearSelection();
                try { TestDB.Click(print, "Cmd_Print_List"); } finally { print.Close(); }
            });

            Assert.Contains("印刷データが選ありません", messages.Single());
            Assert.Empty(previews);
        }

        [Fact]
        public void StaffLists_AndAttendanceBooks_RefuseNoChoice_AndPrintTheChosenStaff()
        {
            Seed();
            var (messages, previews) = TestDB.OnForm(new FormPrintMenu(), f =>
            {
                var grid = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                grid.ClearSelection();
                TestDB.Click(f, "Cmd_PrintList");
                grid.Rows[1].Selected = true;
                grid.Rows[2].Selected = true;
                TestDB.Control<ComboBox>(f, "Cmb_List").SelectedIndex = 4;
                TestDB.Click(f, "Cmd_PrintList");
                TestDB.Control<ComboBox>(f, "Cmb_Syukkin").SelectedIndex = 3;
                TestDB.Control<RadioButton>(f, "rb_Nendomatu").Checked = true;
                TestDB.Click(f, "Cmd_PrintSyukkin");
            });

            Assert.Contains("印刷する職員を選択してください", messages[0]);
            Assert.Equal("職員住所録", Caption(previews[0]));
            Assert.Equal(new[] { "田中 花子", "佐藤 次郎" }, TestDB.Values(previews[0], "SyokuinName"));
            Assert.Equal("出勤簿（職員以外）", Caption(previews[1]));
            Assert.Equal(2, previews[1].Report.GlobalScope["SyokuCDKbn"]);
            Assert.Equal(3, ((DateTime)previews[1].Report.GlobalScope["KijyunYMD"]).Month);
        }

        [Fact]
        public void StaffList_TwoStaffChosenWithCtrlClick_BothPrint()
        {
            Seed();
            // Mono's grid reads Ctrl from the keyboard state that its X11 driver keeps, not from the click message.
            object keyboard = Type.GetType("System.Windows.Forms.XplatUIX11, System.Windows.Forms").GetField("Keyboard", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).GetValue(null);
            byte[] keys = TestDB.Field<byte[]>(keyboard, "key_state_table");
            var (messages, previews) = TestDB.OnForm(new FormPrintMenu(), f =>
            {
                var grid = TestDB.Control<DataGridView>(f, "dataGridViewEx1");
                TestDB.ClickCell(grid, grid.Columns["SyokuinName"].Index, 0);
                keys[(int)Keys.ControlKey] = 0x80;
                try { TestDB.ClickCell(grid, grid.Columns["SyokuMei"].Index, 2); }
                finally { keys[(int)Keys.ControlKey] = 0; }
                TestDB.Click(f, "Cmd_PrintList");
            });

            Assert.Empty(messages);
            Assert.Equal(new[] { "山田 一郎", "佐藤 次郎" }, TestDB.Values(previews.Single(), "SyokuinName"));
        }

        [Fact]
        public void AttendanceReport_AndLeaveCarryOver_PrintTheMonthAndTheYear()
        {
            Seed();
            TestDB.Execute("INSERT INTO KinmuSeirisya VALUES ('事務 花子')");
            var (messages, previews) = TestDB.OnForm(new frmKinmuJyouKyouSeikyuu(), f => TestDB.Click(f, "Cmd_Print"));
            Assert.Equal("教職員勤務状況報告書", Caption(previews.Single()));
            Assert.Equal("事務 花子", previews[0].Report.GlobalScope["G_Seiri"]);
            Assert.Equal(new[] { "山田 一郎", "田中 花子" }, TestDB.Values(previews[0], "SyokuinName"));

            (messages, previews) = TestDB.OnForm(new FormKurikoshi(), f =>
            {
                TestDB.Control<DataGridView>(f, "dataGridViewEx1").ClearSelection();
                TestDB.Control<ComboBox>(f, "Cmb_Report").SelectedIndex = 2;
                TestDB.Click(f, "Cmd_Print");
                TestDB.Control<ComboBox>(f, "Cmb_Report").SelectedIndex = 0;
                TestDB.Click(f, "Cmd_Print");
            });
            Assert.Contains("印刷する職員を選択してください", messages[0]);
            Assert.Equal("年次休暇繰越一覧", Caption(previews.Single()));
            Assert.Equal(3, previews[0].Sum(p => p.Rows.Count));
        }

        [Fact]
        public void BaseDay_IsTodayTheEndOfTheSchoolYearOrTheChosenDate()
        {
            DateTime chosen = new DateTime(2024, 7, 7);
            Assert.Equal(new DateTime(2024, 5, 1), FormPrintMenu.Get_Kijyunbi(BasicDay.本日, new DateTime(2024, 5, 1), chosen));
            Assert.Equal(new DateTime(2025, 3, 31), FormPrintMenu.Get_Kijyunbi(BasicDay.年度末, new DateTime(2024, 5, 1), chosen));
            Assert.Equal(new DateTime(2024, 3, 31), FormPrintMenu.Get_Kijyunbi(BasicDay.年度末, new DateTime(2024, 2, 1), chosen));
            Assert.Equal(chosen, FormPrintMenu.Get_Kijyunbi(BasicDay.指定日付, new DateTime(2024, 5, 1), chosen));
            Assert.Equal(new[] { 10, 11, 12, 1 }, FormJidouteatePrint.Get_Months(2));
        }
    }
}
