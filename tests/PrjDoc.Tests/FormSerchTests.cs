/*
 * Drives the search form against a fresh database holding three documents of this year, one of the
 * year before and one fixed phrase. Each test opens the form and acts on it as a user would,
 * through search words, filters, grid edits, keys and menus, then saves with F5. Results are read
 * from the grid or, after saving, from the database.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using PrjDoc.Common;
using PrjDoc.Forms;
using Xunit;

namespace PrjDoc.Tests
{
    public class FormSerchTests
    {
        /// <summary>
        /// The year the form shows on opening: rows of Nendo appear, and the row of Nendo - 1 does
        /// not.
        /// </summary>
        static readonly int Nendo = DateTime.Today.ToSeirekiNendo();

        /// <summary>
        /// Only document 3 gets a 回答期限, and only document 1 has 配布先 職員; the filter steps below rely
        /// on both.
        /// </summary>
        static void Documents()
        {
            Ui.NewDB();
            string next = DateTime.Today.AddDays(10).ToString("yyyy-MM-dd HH:mm:ss");
            Ui.Sql(
                $"INSERT INTO 文書 (年度, 文書番号, 受付日付, 題名, 配布先) VALUES ({Nendo}, 1, '{Nendo}-04-10 00:00:00', '運動会の案内', '職員')",
                $"INSERT INTO 文書 (年度, 文書番号, 受付日付, 題名, 配布先) VALUES ({Nendo}, 2, '{Nendo}-04-11 00:00:00', '職員会議 資料', '教頭')",
                $"INSERT INTO 文書 (年度, 文書番号, 受付日付, 題名, 回答期限) VALUES ({Nendo}, 3, '{Nendo}-04-12 00:00:00', 'ＰＴＡ総会', '{next}')",
                $"INSERT INTO 定型文 VALUES (1, 1, '入学式について')",
                $"INSERT INTO 文書 (年度, 文書番号, 題名) VALUES ({Nendo - 1}, 1, '昨年度の会議')");
        }

        /// <summary>
        /// CmbNendo turning enabled is taken as the end of loading, since the grid read earlier
        /// could still be empty.
        /// </summary>
        static FormSerch Open()
        {
            var form = new FormSerch();
            form.Show();
            Ui.WaitFor(() => Ui.Get<ComboBox>(form, "CmbNendo").Enabled);
            return form;
        }

        /// <summary>
        /// Sorted so the assertions ignore the grid's own order, in which document 3 comes first.
        /// </summary>
        static int[] Shown(FormSerch form) =>
            Ui.Get<DataGridView>(form, "dataGridView1").Rows.Cast<DataGridViewRow>()
              .Select(r => Convert.ToInt32(((DataRowView)r.DataBoundItem)["文書番号"])).OrderBy(n => n).ToArray();

        /// <summary>
        /// Pumps messages for 500 ms so the form has reacted to the new text before the grid is
        /// read.
        /// </summary>
        static void Search(FormSerch form, string text)
        {
            Ui.Get<TextBox>(form, "TxtSerch").Text = text;
            Ui.Pump(500);
        }

        [Fact]
        public void SearchFindsTheYearsDocumentsByWordsNumbersAndFilters()
        {
            Documents();
            Ui.Run(() =>
            {
                var form = Open();
                Assert.Equal(new[] { 1, 2, 3 }, Shown(form));

                // Words split on the full-width space must all match by default: document 1 lacks
                // 会議, so only document 2 remains.
                Search(form, "職員　会議");
                Assert.Equal(new[] { 2 }, Shown(form));

                // With OR one word suffices, so document 1 matches through its 配布先.
                Ui.Get<RadioButton>(form, "RdOr").Checked = true;
                Ui.Pump(500);
                Assert.Equal(new[] { 1, 2 }, Shown(form));

                // Half-width lower-case pta still finds the full-width ＰＴＡ.
                Search(form, "pta");
                Assert.Equal(new[] { 3 }, Shown(form));

                Search(form, "該当なし");
                Assert.Empty(Shown(form));

                // 検索項目 【配布先】: 職員 in a title no longer counts.
                var assist = Ui.Get<PrjDoc.Ctr.SerchAssist>(form, "PanelAssist");
                // OnClick is protected, so it is called by reflection; clicking the label limits
                // the search to 配布先.
                Ui.Call(Ui.All(assist).OfType<Label>().First(l => l.Text == "配布先"), "OnClick", EventArgs.Empty);
                Search(form, "職員");
                Assert.Equal(new[] { 1 }, Shown(form));
                // Restores the search over all columns for the later steps.
                Ui.Call(Ui.All(assist).OfType<Label>().First(l => l.Text == "すべて"), "OnClick", EventArgs.Empty);

                Search(form, "");
                // With no words, the number range 2 to 2 alone filters the rows.
                Ui.Get<TextBox>(form, "TxtMin").Text = "2";
                Ui.Get<TextBox>(form, "TxtMax").Text = "2";
                Ui.Pump(500);
                Assert.Equal(new[] { 2 }, Shown(form));

                Ui.Get<TextBox>(form, "TxtMin").Text = "";
                Ui.Get<TextBox>(form, "TxtMax").Text = "";
                // Document 3 is the only one with a 回答期限.
                Ui.Get<RadioButton>(form, "Rd回答期限").Checked = true;
                Ui.Pump(500);
                Assert.Equal(new[] { 3 }, Shown(form));
                form.Close();
            });
        }

        /// <summary>
        /// Looks the row up by document number, since row indexes do not follow it.
        /// </summary>
        static DataGridViewCell Cell(FormSerch form, int no, string column)
        {
            var grid = Ui.Get<DataGridView>(form, "dataGridView1");
            var row = grid.Rows.Cast<DataGridViewRow>().First(r => Convert.ToInt32(((DataRowView)r.DataBoundItem)["文書番号"]) == no);
            return row.Cells[column];
        }

        [Fact]
        public void GridEditPasteDeleteAndPickedPhraseAreSavedWithF5()
        {
            Documents();
            Ui.Run(() =>
            {
                var form = Open();
                var grid = Ui.Get<DataGridView>(form, "dataGridView1");

                grid.CurrentCell = Cell(form, 2, "題名");
                grid.CurrentCell.Value = "職員会議 議事録";

                grid.CurrentCell = Cell(form, 1, "配布先");
                // Delete goes straight to the form's key handler and should leave 配布先 of document
                // 1 null once saved.
                Ui.Call(form, "dataGridView1_KeyDown", grid, new KeyEventArgs(Keys.Delete));

                // Of the two tab-separated values, only the first, landing in 出会者1, is checked.
                Clipboard.SetText("校長\t無視される列");
                grid.CurrentCell = Cell(form, 2, "出会者1");
                Ui.Call(form, "dataGridView1_KeyDown", grid, new KeyEventArgs(Keys.Control | Keys.V));

                grid.CurrentCell = Cell(form, 3, "題名");
                // F1 opens the phrase picker, and Enter takes its selection, the one seeded phrase
                // 入学式について.
                Ui.Call(form, "dataGridView1_KeyDown", grid, new KeyEventArgs(Keys.F1));
                var panel = Ui.Get<PrjDoc.Ctr.PhrasePicker>(form, "Panel");
                Ui.WaitFor(() => panel.Visible);
                Ui.Call(panel, "ProcessDialogKey", Keys.Enter);

                // Waits until 登録しました has been answered, so the save is over before the database is
                // read.
                Ui.Answer(() => Ui.Call(form, "FormSerch_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            // Because rows are ordered by year first, Skip(1) drops last year's row, leaving
            // documents 1, 2 and 3 at indices 0 to 2.
            var saved = Ui.Query("SELECT 文書番号, 題名, 配布先, 出会者1 FROM 文書 ORDER BY 年度, 文書番号").AsEnumerable().Skip(1).ToArray();
            Assert.Equal("校長", saved[1]["出会者1"]);
            Assert.Equal("教頭", saved[1]["配布先"]);
            Assert.Equal(DBNull.Value, saved[0]["配布先"]);
            Assert.Equal("職員会議 議事録", saved[1]["題名"]);
            Assert.Equal("入学式について", saved[2]["題名"]);
        }

        [Fact]
        public void ATitleTypedIntoTheGridIsSavedByF5WithoutLeavingTheCell()
        {
            Documents();
            Ui.Run(() =>
            {
                var form = Open();
                var grid = Ui.Get<DataGridView>(form, "dataGridView1");
                grid.CurrentCell = grid.Rows[0].Cells["題名"];    // 3 ＰＴＡ総会
                // F5 is pressed while the editor is still open.
                Ui.Answer(() => Ui.Type(grid, "ＰＴＡ総会の案内", Keys.F5), "登録しました");
                form.Close();
            });
            Assert.Equal("ＰＴＡ総会の案内", Ui.Query($"SELECT 題名 FROM 文書 WHERE 年度 = {Nendo} AND 文書番号 = 3").Rows[0][0]);
        }

        [Fact]
        public void CsvExportWritesTheYearInShiftJisWithNamesAndImportAddsOrUpdatesRows()
        {
            Documents();
            // With these codes the export writes names, 1:総務 and 5年, which are checked on document
            // 1's line.
            Ui.Sql("INSERT INTO 大分類 VALUES ('1', '総務')", "INSERT INTO 保存年 VALUES (5, '5年')",
                $"UPDATE 文書 SET 大分類 = '1', 保存期限 = '5' WHERE 文書番号 = 1");
            string name = Guid.NewGuid().ToString("N") + ".csv";
            string import = System.IO.Path.Combine(System.IO.Path.GetTempPath(), name);
            string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "export-" + name);
            Ui.Run(() =>
            {
                var form = Open();
                // The export runs before the import, so the file holds the three seeded documents
                // of the year.
                Ui.Answer(() => Ui.Call(form, "cSVファイル作成ToolStripMenuItem_Click", form, EventArgs.Empty), "保存しました", fileName: file);

                // 取込: the CSV dialog pairs the columns by name and its preview is confirmed.
                System.IO.File.WriteAllLines(import, new[] { "年度,文書番号,題名", $"{Nendo},2,職員会議 差替", $"{Nendo},4,新しい文書" }, System.Text.Encoding.GetEncoding(932));
                // Waits for 追加：1 件: document 4 is added, and document 2 is updated.
                Ui.Answer(() => Ui.Call(form, "cSVファイル取込ToolStripMenuItem_Click", form, EventArgs.Empty), "追加：1 件", fileName: import, handle: f =>
                {
                    // BeginInvoke runs the three handlers in order after this callback returns,
                    // while the dialog's modal loop pumps.
                    if (f is PrjDoc.Csv.csv_read dialog)
                    {
                        dialog.BeginInvoke(new Action(() =>
                        {
                            Ui.Call(dialog, "button1_Click", dialog, EventArgs.Empty);
                            Ui.Call(dialog, "btAddAll_Click", dialog, EventArgs.Empty);
                            Ui.Call(dialog, "bt_reg_Click", dialog, EventArgs.Empty);
                        }));
                        return true;
                    }
                    // Any other dialog is taken as the preview; returning false leaves it to the
                    // default answer.
                    var ok = Ui.All(f).OfType<Button>().FirstOrDefault(b => b.Text == "取込");   // the preview
                    ok?.PerformClick();
                    return ok != null;
                });
                Assert.Equal(new[] { 1, 2, 3, 4 }, Shown(form));
                Assert.Equal("職員会議 差替", Cell(form, 2, "題名").Value);
                Ui.Answer(() => Ui.Call(form, "FormSerch_KeyDown", form, new KeyEventArgs(Keys.F5)), "登録しました");
                form.Close();
            });
            var lines = System.IO.File.ReadAllLines(file, System.Text.Encoding.GetEncoding(932));
            System.IO.File.Delete(file);
            System.IO.File.Delete(import);
            Assert.StartsWith("年度,発行番号,発行日付,受付日付,文書番号", lines[0]);
            // The header and the three documents.
            Assert.Equal(4, lines.Length);
            Assert.Contains("運動会の案内,1:総務,,,5年", lines[3]);
            // Four documents of the year and last year's one.
            Assert.Equal(5, Ui.Query("SELECT * FROM 文書").Rows.Count);
            Assert.Equal("職員会議 差替", Ui.Query("SELECT 題名 FROM 文書 WHERE 文書番号 = 2").Rows[0][0]);
        }

        [Fact]
        public void ViewMenuShowsAllColumnsFreezesAtTitleAndUndoesEdits()
        {
            Documents();
            Ui.Run(() =>
            {
                var form = Open();
                var grid = Ui.Get<DataGridView>(form, "dataGridView1");
                // 発行番号 is hidden until all columns are shown.
                Assert.False(grid.Columns["発行番号"].Visible);
                Ui.Get<ToolStripMenuItem>(form, "すべての項目を表示するToolStripMenuItem").Checked = true;
                Assert.True(grid.Columns["発行番号"].Visible);

                Ui.Get<ToolStripMenuItem>(form, "題名で固定するToolStripMenuItem").Checked = true;
                Assert.True(grid.Columns["題名"].Frozen);

                var fontItem = Ui.Get<ToolStripMenuItem>(form, "表示VToolStripMenuItem").DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "フォント...");
                Ui.Answer(() => fontItem.PerformClick(), "Font");

                grid.CurrentCell = Cell(form, 1, "題名");
                grid.CurrentCell.Value = "書き換え";
                // Undo restores the one edit.
                Ui.Call(form, "元に戻すUToolStripMenuItem_Click", form, EventArgs.Empty);
                Assert.Equal("運動会の案内", Cell(form, 1, "題名").Value);

                Cell(form, 1, "題名").Value = "書き換え";
                Cell(form, 2, "題名").Value = "書き換え";
                // Answered Yes; GetChanges returning null means no edits are pending.
                Ui.Answer(() => Ui.Call(form, "すべての編集を元に戻すToolStripMenuItem_Click", form, EventArgs.Empty), "すべての変更を元に戻します", DialogResult.Yes);
                Assert.Null(Ui.Get<DataTable>(form, "_DataTable").GetChanges());
                Assert.Equal("職員会議 資料", Cell(form, 2, "題名").Value);
                form.Close();
            });
        }
    }
}
