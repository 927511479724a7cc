using System.IO;
using System.Linq;
using System.Windows.Forms;
using PrjStaff2.DB;
using PrjStaff2.Ini;
using Xunit;

namespace PrjStaff2.Tests
{
    public class StartTests
    {
        [Fact]
        public void Start_MakesTheDBsFromTheSettings_UpgradesThem_AndShowsTheSchool()
        {
            string dir = TestDB.Create();
            Assert.Equal(Path.Combine(dir, "data", "staff.db"), StaticDB.DBPathName);
            Assert.True(ClsDB.DB_Check());
            Assert.Contains("SchoolTypeID", ClsDB.Get_DB_Fields(DBName.職員台帳));
            Assert.Contains("KateiAllFlag", ClsDB.Get_DB_Fields(DBName.職));
            Assert.Contains("HuyouteateGaku", ClsDB.Get_DB_Fields(DBName.扶養台帳));

            TestDB.Execute("INSERT INTO kihon (schoolname, headmastername) VALUES ('県立高校', '校長 太郎')", StaticDB.KihonDBPathName);
            string shown = null;
            var (messages, _) = TestDB.OnForm(new FormMain(), f => shown = TestDB.Control<Label>(f, "lbl_SchoolName").Text);

            Assert.Empty(messages);
            Assert.Equal("県立高校", shown);
            Assert.Equal("校長 太郎", PrjStudent.ClsGlobalVar._headmasterName);
        }

        [Fact]
        public void Start_WithoutSettings_SaysSo_AndStops()
        {
            bool ok = true;
            var (messages, _) = TestDB.Drive(() => ok = FormMain.DB_Ini(Path.Combine(Path.GetTempPath(), "none", "Sp.config")));

            Assert.False(ok);
            Assert.Contains(messages, m => m.Contains("設定ファイルが読み込めません"));
        }

        [Fact]
        public void DBCheck_RefusesADBWithoutTheSchoolTypeTable_UntilTheUpgradeAddsIt()
        {
            TestDB.Create();
            TestDB.Execute("DROP TABLE SchoolType");
            Assert.False(ClsDB.DB_Check());

            ClsDB.DBTablesCheck(StaticDB.DBPathName);
            ClsDB.DBFieldsCheck();

            Assert.True(ClsDB.DB_Check());
            Assert.Single(ClsDB.Get_DB_Fields(DBName.職員台帳), f => f == "SchoolType");

            // A file that is not a database is refused too.
            string text = Path.Combine(Path.GetDirectoryName(StaticDB.DBPathName), "note.db");
            File.WriteAllText(text, "not a database, just some text that is long enough to be read as a header");
            Assert.False(ClsDB.DB_Check(text));
        }

        [Fact]
        public void Menu_OpensEachScreen()
        {
            TestDB.Seed();
            var opened = new System.Collections.Generic.List<string>();
            var (messages, _) = TestDB.OnForm(new FormMain(), f =>
            {
                foreach (Button b in f.Controls.OfType<Button>().Where(b => b.Name != "Cmd_Close"))
                {
                    b.PerformClick();
                }
            }, f =>
            {
                opened.Add(f.Name);
                // The allowance screen loads in the background; it is closed once loaded.
                for (int i = 0; i < 100 && f is Jidouteate.FormJidouteate && TestDB.Field<bool>(f, "Booting_Flag"); i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
            });

            Assert.Equal(new[] { "FormSyokuinDaityou", "FormHuyou", "FormJidouteate", "FormTuukin", "FormKinmuInput", "frmKinmuJyouKyouSeikyuu",
                "FormKurikoshi", "FormTenkinTaisyoku", "FormPrintMenu", "FormMasterMenu", "FormBackupRestore", "FormRestore" }.OrderBy(n => n), opened.OrderBy(n => n));
            Assert.DoesNotContain(messages, m => m.StartsWith("EXCEPTION"));
        }

        [Fact]
        public void StaffLists_ShowTheJapaneseHeaders_WithTheFilledColumnReadable()
        {
            TestDB.Seed();
            TestDB.Execute("INSERT INTO HuyouDaityou (SyokuinID, HuyouID, Name, Birthday, ZokugaraID) VALUES ('900002', 1, '田中 一郎', '2020-06-01', 1)");
            var shown = new System.Collections.Generic.List<string>();
            TestDB.OnForm(new FormMain(), f =>
            {
                foreach (string button in new[] { "Cmd_Huyou", "Cmd_Jidouteate", "Cmd_KinmuInput", "Cmd_Tuukin" }) TestDB.Click(f, button);
            }, f =>
            {
                // The commuting print menu opens from the commuting ledger.
                if (f.Name == "FormTuukin")
                {
                    TestDB.Click(f, "Cmd_Print");
                    return;
                }
                for (int i = 0; i < 100 && f is Jidouteate.FormJidouteate && TestDB.Field<bool>(f, "Booting_Flag"); i++)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
                foreach (string name in f.Name == "FormKinmuInput" ? new[] { "dataGridViewEx1", "dataGridViewEx2" } : new[] { "dataGridViewEx1" })
                {
                    shown.Add(f.Name + ": " + string.Join(" ", TestDB.Control<DataGridView>(f, name).Columns.Cast<DataGridViewColumn>().Where(c => c.Visible)
                        .Select(c => c.HeaderText + (c.Width < 60 ? "(narrow)" : ""))));
                }
            });

            Assert.Equal(new[] {
                "FormHuyou: 職員番号 職名 職員名",
                "FormJidouteate: 職員番号 職名 職員名",
                "FormKinmuInput: 職員番号 職 職員名 現校年月日 選択",
                "FormKinmuInput: 職",
                "FormTuukinPrint: 職員番号 職名 職員名" }, shown);
        }
    }
}
