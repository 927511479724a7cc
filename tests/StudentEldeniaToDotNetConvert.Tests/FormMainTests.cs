/*
 * Drives the student converter's main form through its run button: the form's private paths are
 * set to the test folder by reflection, only the first export in the grid is ticked, and a
 * WinForms timer answers each modal dialog with OK while the click runs. Afterwards the grid, the
 * converted and recalculated students and the backup folder are checked.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace StudentEldeniaToDotNetConvert.Tests
{
    public class FormMainTests
    {
        /// <summary>
        /// Reads a private instance field of FormMain by name.
        /// </summary>
        private static object Field(Form form, string name) =>
            typeof(FormMain).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

        /// <summary>実行 with only 生徒台帳 ticked: the DB is backed up, the students go in and are
        /// recalculated (SexCD, GakkaCD), and the grid shows the count and the result.</summary>
        [Fact]
        public void RunConvertsTheTickedExportAndRecalculates()
        {
            Db.New();
            Db.Csv("SE001.csv", "47:0=1001;7=山田 太郎;9=男;10=2008/05/01", "47:0=1002;7=鈴木 花子;9=女;10=2008/11/20");
            var captions = new List<string>();
            using (var form = new FormMain())
            {
                // The program's folder (Sp.config, Backup) is the test's folder.
                typeof(FormMain).GetField("_AppPath", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, Db.Folder);
                // Sp.config is written into the folder set as _AppPath before Show, and names the
                // database Db.New built, plus a kihon.db in the same folder.
                File.WriteAllText(Path.Combine(Db.Folder, "Sp.config"), "<ClsIniSettings><xmlDBName>DbStudent.db</xmlDBName><xmlDBPath>"
                    + Db.Folder + "</xmlDBPath><xmlKihonDBName>kihon.db</xmlKihonDBName><xmlKihonDBPath>" + Db.Folder + "</xmlKihonDBPath></ClsIniSettings>");
                form.Show();
                typeof(FormMain).GetField("_pathFolder", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, Db.Folder);
                var dt = (DataTable)Field(form, "dt");
                ((CheckBox)Field(form, "chkboxSelect")).Checked = false;
                dt.Rows[0]["選択"] = true;
                var timer = new Timer { Interval = 100 };
                timer.Tick += (s, e) =>
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Visible && f.Modal).ToList())
                    {
                        captions.Add(f.Text);
                        f.DialogResult = DialogResult.OK;
                    }
                };
                timer.Start();
                ((Button)Field(form, "CmdExe")).PerformClick();
                timer.Dispose();
                Assert.Equal("2/2", dt.Rows[0]["処理件数/全体件数"]);
                Assert.Equal("成功", dt.Rows[0]["結果"]);
                Assert.Equal("", dt.Rows[1]["処理件数/全体件数"]);
            }
            Assert.Equal(new[] { "コンバート処理" }, captions);
            // SexCD is recalculated from the sex text: 男 gives 1 and 女 gives 2, read in SeitoCode
            // order.
            Assert.Equal("1,2", Db.Scalar("select group_concat(SexCD) from (select SexCD from SeitoDaicyo order by SeitoCode)"));
            // The recalculation is expected to give this student GakkaCD 99.
            Assert.Equal("99", Db.Scalar("select GakkaCD from SeitoDaicyo where SeitoCode = '1001'"));
            // The run leaves at least one file under Backup in the test folder.
            Assert.NotEmpty(Directory.GetFiles(Path.Combine(Db.Folder, "Backup")));
        }
    }
}
