using System.Data;
using System.Linq;
using System.Windows.Forms;
using PrjStudent.Print;
using Xunit;

namespace PrjStudent.Tests
{
    /// <summary>
    /// Print screens, from their own print button to the preview's pages.
    /// </summary>
    public class PrintTests
    {
        static void Seed()
        {
            TestDB.Create();
            TestDB.Execute("INSERT INTO SeitoDaicyo (SeitoCode, Gakka, Gakunen, Class, SyssekiNo, Name, NameKana, ZaigakuCD, SeirekiBirthDay, SyosyoNo) VALUES"
                + " ('0001', '普通科', '3', '1', 1, '山田', 'やまだ', '在学', '2008/04/02', 101),"
                + " ('0002', '普通科', '3', '1', 2, '田中', 'たなか', '在学', '2008/05/03', 102),"
                + " ('0003', '商業科', '2', '2', 1, '佐藤', 'さとう', '在学', '2009/06/04', 0)");
            new ClsKihonDB().GetDBSeitKihonData();
            TestDB.Reports();
        }

        [Fact]
        public void CommuterPass_OneStudentFound_PrintsThroughTheCheckScreen()
        {
            Seed();
            using (var form = new FormZ010TugakuPrint())
            {
                form.Show();
                form.Controls.Find("txt00Code", true)[0].Text = "0002";
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f => TestDB.Click(f, "btnKensaku"));

                Assert.Empty(messages);
                Assert.Equal(new[] { "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }

        [Fact]
        public void CommuterPass_SeveralFound_RefusesNoChoice_AndPrintsTheChosenStudent()
        {
            Seed();
            using (var form = new FormZ010TugakuPrint())
            {
                form.Show();
                form.Controls.Find("txt05Gakka", true)[0].Text = "普通科";
                var (messages, previews) = TestDB.Drive(() => TestDB.Click(form, "btnKensaku"), f =>
                {
                    if (f is FormZ001StSelect select)
                    {
                        select.PrintChecked();
                        select.pTable.Rows[1][FormCheckList.CheckColumn] = true;
                        select.PrintChecked();
                    }
                    else
                    {
                        TestDB.Click(f, "btnKensaku");
                    }
                });

                Assert.Single(messages);
                Assert.Equal(new[] { "田中" }, TestDB.Values(previews.Single(), "Name"));
            }
        }
    }
}
