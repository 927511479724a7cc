/*
 * Tests the document register's migration form and its print-by-recipient form through the shared
 * Ui helper. Ui.NewDB makes the working database, Ui.Sql seeds it, and forms are handled inside
 * Ui.Run. Ui.Answer is given a keyboard action and the text of the box that the test expects it to
 * raise. Rows flattens a query into pipe-joined strings, so whole tables compare as string arrays.
 * The migration tests build an old database with ClsDB.ExecuteNonQuery, point FormConverter at it
 * and press F5. The print test presses F4 on FormHaihusaki and inspects the preview's report.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using jp.co.systembase.report.renderer.gdi;
using PrjDoc.Common;
using PrjDoc.DB;
using PrjDoc.Forms;
using PrjDoc.Forms.Print;
using Xunit;

namespace PrjDoc.Tests
{
    public class ConverterAndPrintTests
    {
        /// <summary>
        /// DBNull turns into an empty string, so a NULL shows as nothing between two pipes; dates
        /// are cut to yyyy-MM-dd.
        /// </summary>
        static string[] Rows(string sql) =>
            Ui.Query(sql).AsEnumerable().Select(r => string.Join("|", r.ItemArray.Select(v => v is DateTime d ? d.ToString("yyyy-MM-dd") : v.ToString()))).ToArray();

        [Fact]
        public void MigrationCopiesTheOldTablesIntoTheNewOnes()
        {
            // A unique temp file; CreateFile leaves it as an empty SQLite database.
            string old = Path.Combine(Path.GetTempPath(), "old-" + Guid.NewGuid().ToString("N") + ".db");
            System.Data.SQLite.SQLiteConnection.CreateFile(old);
            ClsDB.ExecuteNonQuery(new[]
            {
                "CREATE TABLE DbunshoD (nendo INTEGER, rsbango TEXT, rsyymmdd TEXT, sjyymmdd TEXT, bango INTEGER, edaban INTEGER, hsn TEXT, title TEXT, daicd TEXT, chucd TEXT, shocd TEXT, basho1 TEXT, haifusaki TEXT, ukagai TEXT)",
                "INSERT INTO DbunshoD VALUES (2020, 'R2-5', '2020/05/01', '0000/00/00', 5, 1, '県教委', '研修の案内', '1', '2', '1', '会議室', '職員', '出席')",
                "INSERT INTO DbunshoD VALUES (2020, NULL, NULL, '2020/04/02', 3, NULL, NULL, '年間計画', '1', '1', '1', NULL, NULL, NULL)",
                "CREATE TABLE MbnruiA (daicd TEXT, dainame TEXT, chucd TEXT, chuname TEXT, shocd TEXT, shoname TEXT, boban INTEGER, bosatuna TEXT, hozon TEXT, hokanko TEXT, biko TEXT, kakari TEXT)",
                "INSERT INTO MbnruiA VALUES ('1', '総務', '1', '庶務', '1', '文書', 1, '文書綴', '5', '10', NULL, '総務係')",
                "INSERT INTO MbnruiA VALUES ('1', '総務', '2', '人事', '1', '任用', 2, '任用綴', '30', '11', NULL, '総務係')",
                "CREATE TABLE Haifusaki (cd INTEGER, name TEXT)", "INSERT INTO Haifusaki VALUES (1, '職員'), (2, '')",
                "CREATE TABLE Hozonnen (cd INTEGER, name TEXT)", "INSERT INTO Hozonnen VALUES (5, '5年')",
                "CREATE TABLE Mhsn100 (cd INTEGER, name TEXT)", "INSERT INTO Mhsn100 VALUES (1, '県教委')",
                "CREATE TABLE Mjsn100 (cd INTEGER, name TEXT)", "INSERT INTO Mjsn100 VALUES (1, '校長')",
                "CREATE TABLE Myyb100 (cd INTEGER, name TEXT)", "INSERT INTO Myyb100 VALUES (1, '会議室')",
                "CREATE TABLE Myyt100 (cd INTEGER, name TEXT)", "INSERT INTO Myyt100 VALUES (1, '県庁')",
            }, old);
            // The form must offer this new database in tbNewFile when it opens.
            string file = Ui.NewDB();
            // A row already in 配布先 before migration; afterwards only the old table's named row is
            // left.
            Ui.Sql("INSERT INTO 配布先 VALUES (9, '前のデータ')");
            Ui.Run(() =>
            {
                var form = new FormConverter();
                form.Show();
                Assert.Equal(file, Ui.Get<TextBox>(form, "tbNewFile").Text);
                Ui.Get<TextBox>(form, "tbBaseFile").Text = old;
                // F5 goes through the form's KeyDown handler, and the run ends with 完了しました.
                Ui.Answer(() => Ui.Call(form, "FormConverter_KeyDown", form, new KeyEventArgs(Keys.F5)), "完了しました");
                form.Close();
            });
            // An impossible date (0000/00/00) is left empty.
            Assert.Equal(new[] { "2020|3||||2020-04-02|年間計画|1|1|1||||", "2020|5|1|R2-5|2020-05-01||研修の案内|1|2|1|会議室|県教委|職員|出席" },
                Rows("SELECT 年度, 文書番号, 枝番, 発行番号, 発行日付, 受付日付, 題名, 大分類, 中分類, 小分類, 場所, 発信人, 配布先, 伺い内容 FROM 文書 ORDER BY 文書番号"));
            // The two MbnruiA rows share one major code, so 大分類 gets a single row, while 中分類 gets
            // one row per distinct major and middle code pair.
            Assert.Equal(new[] { "1|総務" }, Rows("SELECT * FROM 大分類"));
            Assert.Equal(new[] { "1|1|庶務", "1|2|人事" }, Rows("SELECT * FROM 中分類 ORDER BY ID2"));
            Assert.Equal(new[] { "1|1|1|総務|庶務|1|文書|文書綴|5|10||総務係", "1|2|1|総務|人事|2|任用|任用綴|30|11||総務係" }, Rows("SELECT * FROM 小分類 ORDER BY ID2"));
            // Both the earlier row 9 and the old row with an empty name are gone.
            Assert.Equal(new[] { "1|職員" }, Rows("SELECT * FROM 配布先"));
            Assert.Equal(new[] { "5|5年" }, Rows("SELECT * FROM 保存年"));
            Assert.Equal(new[] { "1|県教委" }, Rows("SELECT * FROM 発信人"));
            Assert.Equal(new[] { "1|校長" }, Rows("SELECT * FROM 受信人"));
            Assert.Equal(new[] { "1|会議室" }, Rows("SELECT * FROM 場所"));
            Assert.Equal(new[] { "1|県庁" }, Rows("SELECT * FROM 開催地"));
        }

        [Fact]
        public void MigrationThatCannotInsertTheDocumentsSaysSo_AndKeepsTheDocumentsThatWereThere()
        {
            string old = Path.Combine(Path.GetTempPath(), "old-" + Guid.NewGuid().ToString("N") + ".db");
            System.Data.SQLite.SQLiteConnection.CreateFile(old);
            ClsDB.ExecuteNonQuery(new[]
            {
                "CREATE TABLE DbunshoD (nendo INTEGER, bango INTEGER, title TEXT)",
                "INSERT INTO DbunshoD VALUES (2020, 5, '研修の案内'), (2020, NULL, '番号のない文書')",
            }.Concat(new[] { "MbnruiA", "Haifusaki", "Hozonnen", "Mhsn100", "Mjsn100", "Myyb100", "Myyt100" }.Select(t => $"CREATE TABLE {t} (cd INTEGER, name TEXT)")).ToList(), old);
            Ui.NewDB();
            // A document that exists before the migration.
            Ui.Sql("INSERT INTO 文書 (年度, 文書番号, 題名) VALUES (2024, 1, '前の文書')");
            Ui.Run(() =>
            {
                var form = new FormConverter();
                form.Show();
                Ui.Get<TextBox>(form, "tbBaseFile").Text = old;
                // The run ends with a box saying the 文書 copy failed.
                Ui.Answer(() => Ui.Call(form, "FormConverter_KeyDown", form, new KeyEventArgs(Keys.F5)), "文書 のコピーに失敗しました");
                form.Close();
            });
            // Only the earlier document remains, and none of the old ones were added.
            Assert.Equal(new[] { "2024|1|前の文書" }, Rows("SELECT 年度, 文書番号, 題名 FROM 文書"));
        }

        [Fact]
        public void PrintByRecipientShowsTheChosenRecipientsDocumentsInThePreview()
        {
            Ui.NewDB();
            // Documents are dated in this year so the form's default year shows them.
            int nendo = DateTime.Today.ToSeirekiNendo();
            // Two documents are given a recipient and a date; the third has neither.
            Ui.Sql("INSERT INTO 配布先 VALUES (1, '職員'), (2, '教頭')",
                $"INSERT INTO 文書 (年度, 文書番号, 題名, 配布先, 配布日付) VALUES ({nendo}, 1, '運動会の案内', '職員', '{nendo}-05-01 00:00:00')",
                $"INSERT INTO 文書 (年度, 文書番号, 題名, 配布先, 配布日付) VALUES ({nendo}, 2, '職員会議', '教頭', '{nendo}-05-02 00:00:00')",
                $"INSERT INTO 文書 (年度, 文書番号, 題名) VALUES ({nendo}, 3, '配布なし')");
            FmPrintPreview preview = null;
            Ui.Run(() =>
            {
                var form = new FormHaihusaki();
                form.Show();
                var recipients = Ui.Get<ComboBox>(form, "Cmb配布先");
                // The recipient list stays disabled until the form has loaded its data.
                Ui.WaitFor(() => recipients.Enabled);
                // Only the two documents with a recipient are listed, and the title column is
                // wider than 100 pixels.
                Assert.Equal(2, Ui.Get<DataGridView>(form, "dataGridView1").Rows.Count);
                Assert.True(Ui.Get<DataGridView>(form, "dataGridView1").Columns["題名"].Width > 100);
                recipients.SelectedIndex = 1;   // 職員
                Ui.Pump();
                // Choosing a recipient filters the grid to that recipient's single document.
                Assert.Equal(1, Ui.Get<DataGridView>(form, "dataGridView1").Rows.Count);

                Ui.Get<DataGridView>(form, "dataGridView1").ClearSelection();   // 選択 with no row
                // With no row selected and the default range, F4 only reports that there is no
                // data to print.
                Ui.Answer(() => Ui.Call(form, "FormHaihusaki_KeyDown", form, new KeyEventArgs(Keys.F4)), "印刷データがありません");

                // With RbAll checked, F4 opens the print preview for every row in the grid.
                Ui.Get<RadioButton>(form, "RbAll").Checked = true;
                Ui.Answer(() => Ui.Call(form, "FormHaihusaki_KeyDown", form, new KeyEventArgs(Keys.F4)), "印刷プレビュー");
                // The preview is taken from the forms Ui.Answer recorded.
                preview = Ui.Answered.OfType<FmPrintPreview>().Last();
                form.Close();
            });
            // One page, captioned 配布先別文書一覧, whose data holds only the chosen recipient's document.
            Assert.Single(preview.Printer.Pages);
            Assert.Equal("配布先別文書一覧", preview.Printer.Pages.Report.Design.Caption);
            var printed = ((jp.co.systembase.report.data.ReportDataSource)preview.Printer.Pages.Report.DataSource).Table;
            Assert.Equal(new[] { "運動会の案内|職員" }, printed.AsEnumerable().Select(r => r["title"] + "|" + r["haifusaki"]).ToArray());
        }
    }
}
