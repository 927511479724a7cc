/*
 * Checks the student-letter path end to end: each test instance gets its own temp folder with a
 * minimal .docx template whose seven paragraphs hold placeholder words, a student list is saved to
 * CSV and loaded back, and ClsWord.GakkoBlank writes one printed copy per student beside the
 * template. The printed files are read back with NPOI to check the date text, font sizes and page
 * margins. A second test checks the lookup of document and frame-picture paths by format name.
 */
using System;
using System.IO;
using System.Linq;
using NPOI.XWPF.UserModel;
using RenvaRel.Word;
using Xunit;

namespace RenvaRel.Tests
{
    /// <summary>The school letter of ClsWord, made from a .docx template and printed through the Word stand-in.</summary>
    public class WordTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance per test, so the GUID gives each test its own folder, removed
        /// with its contents in Dispose.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "renvarel-word-" + Guid.NewGuid().ToString("N"));

        public WordTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        private string Template()
        {
            string path = Path.Combine(dir, "Tuchi.docx");
            XWPFDocument doc = new XWPFDocument();
            // Paragraph order matters: the assertions read index 0 for the title and index 4 for
            // the date.
            foreach (string text in new[] { "表題", "クラス名", "受取人名 様", "本文", "日付", "学校名等", "差出人名" })
                doc.CreateParagraph().CreateRun().SetText(text);
            using (FileStream fs = File.Create(path)) doc.Write(fs);
            return path;
        }

        private static XWPFDocument Read(string path)
        {
            using (FileStream fs = File.OpenRead(path)) return new XWPFDocument(fs);
        }

        [Fact]
        public void LettersForAListOfStudentsArePrintedWithTheDateInEraForm()
        {
            string template = Template();
            ClsStudentList list = new ClsStudentList();
            list.Add(new ClsStudent { strHyodai = "卒業記念品のお知らせ", strClass = "3年1組", strUketor = "山田太郎", strHonbun = "記念品をお届けします。", strDate = "2024/03/01", strSchool = "県立高校", strSasdas = "校長", strSatusu = "1" });
            list.Add(new ClsStudent { strHyodai = "卒業記念品のお知らせ", strClass = "3年2組", strUketor = "佐藤花子", strHonbun = "記念品を3月1日,2日にお届けします。", strDate = "平成16年1月2日", strSchool = "県立高校", strSasdas = "卒業記念品実行委員会委員長代理補佐役員会", strSatusu = "2" });
            string csv = Path.Combine(dir, "students.csv");
            list.Save(csv);
            ClsStudentList loaded = new ClsStudentList();
            loaded.Load(csv);
            // The header line that Save writes comes back as the first item.
            Assert.Equal(3, loaded.Count);
            Assert.Equal("表題", ((ClsStudent)loaded[0]).strHyodai);
            // A body holding a comma comes back whole, and the fields after it stay in place.
            Assert.Equal("記念品を3月1日,2日にお届けします。", ((ClsStudent)loaded[2]).strHonbun);
            Assert.Equal("平成16年1月2日", ((ClsStudent)loaded[2]).strDate);

            ClsWord word = new ClsWord();
            // Skip(1) drops the header item so only the two students are printed, as print1 and
            // print2 in list order.
            foreach (ClsStudent s in loaded.Cast<ClsStudent>().Skip(1))
                word.GakkoBlank(template, "", s.strHyodai, s.strClass, s.strUketor, s.strHonbun, s.strDate, s.strSchool, s.strSasdas, s.strSatusu);

            XWPFDocument first = Read(Path.Combine(dir, "Tuchi.print1.docx"));
            XWPFDocument second = Read(Path.Combine(dir, "Tuchi.print2.docx"));
            // The Western date 2024/03/01 comes out in era form, while a date already in era form
            // is kept as typed.
            Assert.Equal("令和6年3月1日", first.Paragraphs[4].Text);
            Assert.Equal("平成16年1月2日", second.Paragraphs[4].Text);
            // The title paragraph keeps its placeholder word in the printed copy.
            Assert.Equal("表題", first.Paragraphs[0].Text);
            // Each size is set on the whole story, so the last one, by the sender's length, holds.
            Assert.All(first.Paragraphs, p => Assert.Equal(20.0, p.Runs[0].FontSize));
            Assert.All(second.Paragraphs, p => Assert.Equal(14.0, p.Runs[0].FontSize));
            // Margins are compared as the raw ulong values stored in the section properties.
            Assert.Equal(710UL, first.Document.body.sectPr.pgMar.top);
            Assert.Equal(370UL, first.Document.body.sectPr.pgMar.left);
            // The template is only read.
            Assert.Equal("日付", Read(template).Paragraphs[4].Text);
        }

        [Fact]
        public void FormatListGivesTheDocumentAndFramePicture()
        {
            ClsSyojyoList list = new ClsSyojyoList();
            list.Set();
            Assert.Equal("\\WordTmp\\Doc\\Star-A4Yoko.doc", list.GetFlnm("星 A4横"));
            Assert.Equal("\\WordTmp\\Waku\\Gold-A4Tate.bmp", list.GetFbmp("金枠 A4縦"));
            // The format name must match a whole entry; "星" alone matches none and gives an empty
            // path.
            Assert.Equal("", list.GetFlnm("星"));
        }
    }
}
