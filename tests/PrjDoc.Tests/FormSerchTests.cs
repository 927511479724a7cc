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
        static readonly int Nendo = DateTime.Today.ToSeirekiNendo();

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

        static FormSerch Open()
        {
            var form = new FormSerch();
            form.Show();
            Ui.WaitFor(() => Ui.Get<ComboBox>(form, "CmbNendo").Enabled);
            return form;
        }

        static int[] Shown(FormSerch form) =>
            Ui.Get<DataGridView>(form, "dataGridView1").Rows.Cast<DataGridViewRow>()
              .Select(r => Convert.ToInt32(((DataRowView)r.DataBoundItem)["文書番号"])).OrderBy(n => n).ToArray();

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

                Search(form, "職員　会議");
                Assert.Equal(new[] { 2 }, Shown(form));

                Ui.Get<RadioButton>(form, "RdOr").Checked = true;
                Ui.Pump(500);
                Assert.Equal(new[] { 1, 2 }, Shown(form));

                Search(form, "pta");
                Assert.Equal(new[] { 3 }, Shown(form));

                Search(form, "該当なし");
                Assert.Empty(Shown(form));

                Search(form, "");
                Ui.Get<TextBox>(form, "TxtMin").Text = "2";
                Ui.Get<TextBox>(form, "TxtMax").Text = "2";
                Ui.Pump(500);
                Assert.Equal(new[] { 2 }, Shown(form));

                Ui.Get<TextBox>(form, "TxtMin").Text = "";
                Ui.Get<TextBox>(form, "TxtMax").Text = "";
                Ui.Get<RadioButton>(form, "Rd回答期限").Checked = true;
                Ui.Pump(500);
                Assert.Equal(new[] { 3 }, Shown(form));
                form.Close();
            });
        }
    }
}
