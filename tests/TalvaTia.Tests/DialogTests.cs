/*
 * Opens the library's dialogs on test data, fills their controls and runs their handlers, then
 * checks the lists, files and settings they leave behind. The constructor makes a fresh temp
 * folder the current directory, so files that the dialogs write under relative names, such as
 * BackUp.SET and Touroku.TXT, land there; Dispose restores the old directory before deleting the
 * folder. The CSV editor tests trace rows through add, edit, insert and delete, and check the
 * layout file kept between openings. The rest cover the licence dialog, the company list, print
 * settings and the backup form.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using TalvaTia.BackUp;
using TalvaTia.CSV;
using TalvaTia.DB;
using TalvaTia.Licence;
using TalvaTia.Print;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>The library's dialogs, driven through their own controls and handlers.</summary>
    public partial class DialogTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "talvatia-ui-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Kept so Dispose can restore it and so the licence test can find the stubs folder
        /// relative to where the tests started.
        /// </summary>
        readonly string oldDir = Environment.CurrentDirectory;

        public DialogTests()
        {
            Directory.CreateDirectory(dir);
            Environment.CurrentDirectory = dir;
        }

        public void Dispose()
        {
            // The old directory is restored first, so later tests do not run inside a deleted
            // folder.
            Environment.CurrentDirectory = oldDir;
            Directory.Delete(dir, true);
        }

        [Fact]
        public void CsvEditorAddsInsertsEditsAndDeletesRows()
        {
            FormDisplayInput f = new FormDisplayInput();
            f.dList = new ArrayList { "code,name", "1,Sato", "2,Ito" };
            f.strFrmSizeColumnWidth = Path.Combine(dir, "staff");
            using (Ui.Shown(f))
            {
                ListView lv = Ui.Get<ListView>(f, "Lvd");
                Assert.Equal(2, lv.Items.Count);
                Ui.Get<TextBox>(f, "tb02").Text = "3";
                Ui.Get<TextBox>(f, "tb03").Text = "Kato";
                // Add appends Kato, giving Sato, Ito, Kato.
                Ui.Click(f, "CmdADD_Click");
                lv.Items[0].Selected = true;
                Application.DoEvents();
                Ui.Get<TextBox>(f, "tb03").Text = "Sano";
                // With row 0 highlighted, Edit changes Sato to Sano from the text box.
                Ui.Click(f, "CmdEDIT_Click");
                lv.Items[1].Selected = true;
                Application.DoEvents();
                // Ito, now highlighted, is removed; OK then writes the rows back with a trailing
                // comma on each.
                Ui.Click(f, "CmdDEL_Click");
                Ui.Click(f, "CmdOK_Click");
                Assert.Equal(new object[] { "code,name,", "1,Sano,", "3,Kato," }, f.dList.ToArray());
                // Kato has moved up to row 1 and shows number 2 instead of 3.
                Assert.Equal("2", lv.Items[1].SubItems[0].Text);   // rows are numbered again
            }
        }

        [Fact]
        public void CsvEditorSavedListOpensWithTheSameColumns()
        {
            ArrayList saved = new ArrayList { "code,name", "1,Sato" };
            // The list that OK writes back is opened again, and its trailing commas must not add
            // an empty column.
            for (int open = 0; open < 2; open++)
            {
                FormDisplayInput f = new FormDisplayInput();
                f.dList = saved;
                using (Ui.Shown(f))
                {
                    Assert.Equal(3, Ui.Get<ListView>(f, "Lvd").Columns.Count);   // No, code, name
                    Ui.Click(f, "CmdOK_Click");
                }
                // The second save gives the same lines as the first.
                saved = f.dList;
            }
            Assert.Equal(new object[] { "code,name,", "1,Sato," }, saved.ToArray());
        }

        [Fact]
        public void CsvEditorKeepsItsLayoutForTheNextOpening()
        {
            string name = Path.Combine(dir, "staff");
            FormDisplayInput f = new FormDisplayInput();
            f.dList = new ArrayList { "code,name", "1,Sato" };
            f.strFrmSizeColumnWidth = name;
            using (Ui.Shown(f))
            {
                Ui.Get<ListView>(f, "Lvd").Columns[2].Width = 150;
                // The layout is written to name plus .FrmWidth and read by the next form opened
                // with the same name.
                Ui.Click(f, "MenuSetForm_Click");
            }
            Assert.True(File.Exists(name + ".FrmWidth"));
            FormDisplayInput g = new FormDisplayInput();
            g.dList = new ArrayList { "code,name", "1,Sato" };
            g.strFrmSizeColumnWidth = name;
            using (Ui.Shown(g))
            {
                Assert.Equal(150, Ui.Get<ListView>(g, "Lvd").Columns[2].Width);
            }
        }

        [Fact]
        public void LicenceDialogRefusesEveryCodeAndKeepsTheLimit()
        {
            ClsRegistry reg = new ClsRegistry();
            FormLicenseUs f = new FormLicenseUs(reg);
            using (Ui.Shown(f))
            {
                // The dialog shows the install id of the registry it was given.
                Assert.Equal(reg.m_InstID, Ui.Get<Label>(f, "LblID").Text);
                string before = Ui.Get<Label>(f, "label4").Text;
                Ui.Get<TextBox>(f, "tbCode1").Text = "1234";
                Ui.Get<TextBox>(f, "tbCode2").Text = "5678";
                Ui.Get<TextBox>(f, "tbCode3").Text = "9012";
                Ui.Get<TextBox>(f, "tbCode4").Text = "3456";
                Ui.Click(f, "CmdSET_Click");
                // A code that is not accepted leaves label4 as it was.
                Assert.Equal(before, Ui.Get<Label>(f, "label4").Text);
            }
            // With an empty code, MagicToDay gives −1, and the limit day stays that of a fresh
            // registry.
            Assert.Equal(-1, reg.MagicToDay("", reg.m_InstID));
            Assert.Equal(new ClsRegistry().LimitDay, reg.LimitDay);

            // The product dialogs refuse in the same way.
            TalvaTia.Licence.Keyence.KikiKanri.ClsKeyenceKikikanri kreg = new TalvaTia.Licence.Keyence.KikiKanri.ClsKeyenceKikikanri();
            TalvaTia.Licence.Keyence.KikiKanri.FormKeyenceKikiKanriUs k = new TalvaTia.Licence.Keyence.KikiKanri.FormKeyenceKikiKanriUs(kreg);
            using (Ui.Shown(k))
            {
                Ui.Get<TextBox>(k, "tbCode1").Text = "9999";
                Ui.Click(k, "CmdSET_Click");
            }
            Assert.Equal(new TalvaTia.Licence.Keyence.KikiKanri.ClsKeyenceKikikanri().LimitDay, kreg.LimitDay);
        }

        [Fact]
        public void LicenceRequestIsWrittenWithTheInstallId()
        {
            // The stubs bin folder, five levels up from the starting directory, is put first on
            // PATH, so any program the dialog starts by name is looked up there first.
            string stubs = Path.GetFullPath(Path.Combine(oldDir, "../../../../../stubs/bin"));
            Environment.SetEnvironmentVariable("PATH", stubs + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH"));
            ClsRegistry reg = new ClsRegistry();
            FormLicenseUs f = new FormLicenseUs(reg);
            using (Ui.Shown(f))
            {
                Ui.Click(f, "CmdTouroko_Click");
            }
            // The request file is written to the current directory, which is the temp folder, and
            // holds a line with the install id.
            Assert.Contains(" ID No : " + reg.m_InstID, File.ReadAllLines(Path.Combine(dir, "Touroku.TXT")));
        }

        [Fact]
        public void CompanyListIsSavedOnlyWhenTheUserAgrees()
        {
            string file = Path.Combine(dir, "company.txt");
            File.WriteAllText(file, "");
            FormCompany f = new FormCompany();
            f.strFlnm = file;
            using (Ui.Shown(f))
            {
                Ui.Get<TextBox>(f, "tbCode").Text = "C01";
                Ui.Get<TextBox>(f, "tbName").Text = "Sample";
                Ui.Click(f, "CmdADD_Click");
                // Answering No to the question that OK asks leaves the file empty apart from a
                // byte-order mark or line ends.
                Ui.Answer(DialogResult.No);
                Ui.Click(f, "CmdOK_Click");
                Assert.Equal("", File.ReadAllText(file).Trim('\uFEFF', '\r', '\n'));
                Ui.Answer(DialogResult.Yes);
                // Answering Yes saves the one added company, which Load then reads back.
                Ui.Click(f, "CmdOK_Click");
            }
            ClsCompanyList back = new ClsCompanyList();
            back.Load(file, ',');
            Assert.Single(back);
        }

        [Fact]
        public void PrintSettingsAreSavedAndShownAgain()
        {
            FormPrintSet f = new FormPrintSet();
            using (Ui.Shown(f))
            {
                Ui.Get<CheckBox>(f, "Chk01").Checked = true;
                Ui.Get<CheckBox>(f, "Chk35").Checked = true;
                Ui.Click(f, "CmdOK_Click");
            }
            FormPrintSet g = new FormPrintSet();
            using (Ui.Shown(g))
            {
                // A new form shows the checks the first one stored on OK, and an unchecked box
                // stays clear.
                Assert.True(Ui.Get<CheckBox>(g, "Chk01").Checked);
                Assert.True(Ui.Get<CheckBox>(g, "Chk35").Checked);
                Assert.False(Ui.Get<CheckBox>(g, "Chk02").Checked);
            }
        }

        [Fact]
        public void BackupIsSetUpOnFirstUse()
        {
            Exception failed = null;
            // Exceptions from UI-thread handlers go to Application.ThreadException, so this
            // handler records one raised while the form loads.
            System.Threading.ThreadExceptionEventHandler onError = (s, e) => failed = e.Exception;
            Application.ThreadException += onError;
            FormBackUp f = new FormBackUp();
            Ui.Answer(DialogResult.OK);   // "File Not Found" for the missing BackUp.SET
            using (Ui.Shown(f))
            {
                // The handler is removed once the form is up, so later events are not recorded.
                Application.ThreadException -= onError;
                Assert.Null(failed);
                Ui.Get<TextBox>(f, "tbDataFolder").Text = Path.Combine(dir, "data");
                Ui.Get<TextBox>(f, "tbBkUpFolder").Text = Path.Combine(dir, "bk");
                Ui.Click(f, "CmdOK_Click");
            }
            // BackUp.SET holds the data folder and then the backup folder, one per line; a leading
            // byte-order mark is trimmed before comparing.
            Assert.Equal(new[] { Path.Combine(dir, "data"), Path.Combine(dir, "bk") }, File.ReadAllLines(Path.Combine(dir, "BackUp.SET")).Select(l => l.Trim('\uFEFF')));
        }

        [Fact]
        public void BackupCopiesTheDataTree()
        {
            string data = Path.Combine(dir, "data");
            Directory.CreateDirectory(Path.Combine(data, "2024"));
            File.WriteAllText(Path.Combine(data, "2024", "a.txt"), "a");
            // BackUp.SET is written before the form opens, so the form starts with both folders
            // already set.
            File.WriteAllLines(Path.Combine(dir, "BackUp.SET"), new[] { data, Path.Combine(dir, "bk") });
            FormBackUp f = new FormBackUp();
            using (Ui.Shown(f))
            {
                Ui.Click(f, "CmdOK_Click");
            }
            // The subfolder 2024 and its file are copied under the backup folder.
            Assert.Equal("a", File.ReadAllText(Path.Combine(dir, "bk", "2024", "a.txt")));
        }
    }
}
