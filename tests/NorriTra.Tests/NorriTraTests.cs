/*
 * Checks the NorriTra CSV and file helpers against real files in a per-test temp directory, which
 * Dispose deletes. Sjis writes the input files in Shift_JIS. FileRead returns raw lines, and
 * FileReadEx splits fields, handling quotes, doubled quotes and optional trimming. PutDataList
 * overwrites a file and AppendDataList appends to it, quoting fields that hold commas, quotes or a
 * leading space; the output reads back through FileReadEx. Further tests run the example program
 * on a missing file, and cover ClsFileWrite, ClsFileSearch and ClsFlieExtension.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using NorriTra.CSV;
using NorriTra.File;
using Xunit;

namespace NorriTra.Tests
{
    public class NorriTraTests : IDisposable
    {
        /// <summary>
        /// A new instance per test gives each test its own directory, and Dispose removes it with
        /// all its contents.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "norritra-" + Guid.NewGuid().ToString("N"));

        public NorriTraTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        private string Sjis(string name, string text)
        {
            string path = Path.Combine(dir, name);
            System.IO.File.WriteAllText(path, text, Encoding.GetEncoding("Shift_JIS"));
            return path;
        }

        [Fact]
        public void FileReadGivesEachShiftJisLine()
        {
            // The line breaks are dropped, and the final CRLF adds no empty item.
            ArrayList lines = ClsCsv.FileRead(Sjis("a.csv", "コード,氏名\r\n1,山田\r\n"));
            Assert.Equal(new object[] { "コード,氏名", "1,山田" }, lines.ToArray());
        }

        [Fact]
        public void FileReadExSplitsQuotedAndEmptyFields()
        {
            // A quoted comma stays inside its field, a doubled quote becomes one quote, and empty
            // fields come back as empty strings.
            ArrayList rows = ClsCsv.FileReadEx(Sjis("b.csv", "1,\"佐藤, 一郎\",\"say \"\"hi\"\"\"\r\n2,,\r\n"));
            Assert.Equal(new[] { "1", "佐藤, 一郎", "say \"hi\"" }, (string[])rows[0]);
            Assert.Equal(new[] { "2", "", "" }, (string[])rows[1]);
        }

        [Fact]
        public void FileReadExTrimsUnquotedFieldsOnlyWhenAsked()
        {
            string path = Sjis("c.csv", "  a  ,b \r\n");
            // Unquoted fields are trimmed by default; passing false keeps their spaces.
            Assert.Equal(new[] { "a", "b" }, (string[])ClsCsv.FileReadEx(path)[0]);
            Assert.Equal(new[] { "  a  ", "b " }, (string[])ClsCsv.FileReadEx(path, false)[0]);
        }

        [Fact]
        public void PutAndAppendDataListWriteQuotedCsv()
        {
            string path = Path.Combine(dir, "out.csv");
            ClsCsv.PutDataList(path, new ArrayList { new[] { "1", "a,b" } });
            // Fields holding a comma, a quote or a leading space are quoted, with inner quotes
            // doubled. The expected text shows that with false this append ends without a trailing
            // line break.
            ClsCsv.AppendDataList(path, new ArrayList { new[] { "2", "say \"hi\"" }, new[] { "3", " x" } }, false);
            Assert.Equal("1,\"a,b\"\n2,\"say \"\"hi\"\"\"\n3,\" x\"", System.IO.File.ReadAllText(path).Replace("\r", ""));

            // PutDataList replaces the whole file and ends it with a line break.
            ClsCsv.PutDataList(path, new ArrayList { new[] { "9" } });
            Assert.Equal("9\n", System.IO.File.ReadAllText(path).Replace("\r", ""));
        }

        [Fact]
        public void AppendAndPutDataListWriteShiftJisAsTheReadersRead()
        {
            string path = Sjis("j.csv", "コード,氏名\r\n");
            // The appended row reads back as row 1, after the header, with its comma intact.
            ClsCsv.AppendDataList(path, new ArrayList { new[] { "1", "加藤, 五郎" } });
            Assert.Equal(new[] { "1", "加藤, 五郎" }, (string[])ClsCsv.FileReadEx(path)[1]);

            ClsCsv.PutDataList(path, new ArrayList { new[] { "2", "山田" } });
            // The bytes are decoded as code page 932, so the text is only right if it was written
            // in Shift_JIS.
            Assert.Equal("2,山田\n", Encoding.GetEncoding(932).GetString(System.IO.File.ReadAllBytes(path)).Replace("\r", ""));
        }

        [Fact]
        public void ExampleEndsAfterTheFileNotFoundMessage()
        {
            string path = Path.Combine(dir, "typo.csv");
            string shown = null;
            using (var timer = new System.Windows.Forms.Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (System.Windows.Forms.Form form in System.Windows.Forms.Application.OpenForms)
                    {
                        shown = form.Text;
                        form.Close();
                        return;
                    }
                };
                timer.Start();
                // Loads the NorriTraExample assembly and calls its entry point on this thread with
                // a path that does not exist. The timer records the caption of the first open form
                // and closes it, which lets the entry point return.
                System.Reflection.Assembly.Load("NorriTraExample").EntryPoint.Invoke(null, new object[] { new[] { path, "2", "x" } });
            }
            Assert.Equal("エラー", shown);
            // The example does not create the missing file.
            Assert.False(System.IO.File.Exists(path));
        }

        [Fact]
        public void FileWriteAppendsAndOverwritesText()
        {
            string path = Path.Combine(dir, "log.txt");
            ClsFileWrite.PutStringData(path, "first");
            ClsFileWrite.AppendData(path, "second");
            ClsFileWrite.AppendDataList(path, new ArrayList { "x", "y" });
            // Each append starts on a new line, and the text ends without a line break after the
            // last item.
            Assert.Equal("first\nsecond\nx\ny", System.IO.File.ReadAllText(path).Replace("\r", ""));

            // PutStringDataList replaces the file's contents and, per the expected text, ends with
            // a line break.
            ClsFileWrite.PutStringDataList(path, new ArrayList { "p", "q" }, 1);
            Assert.Equal("p\nq\n", System.IO.File.ReadAllText(path).Replace("\r", ""));
        }

        [Fact]
        public void FileSearchFindsMatchesInSubfolders()
        {
            Directory.CreateDirectory(Path.Combine(dir, "sub"));
            System.IO.File.WriteAllText(Path.Combine(dir, "sub", "x.csv"), "");
            System.IO.File.WriteAllText(Path.Combine(dir, "y.txt"), "");
            // Subfolders are searched and the pattern matches only .csv, so y.txt is left out.
            string[] found = ClsFileSearch.FileSearch(dir, "*.csv");
            Assert.Single(found);
            Assert.EndsWith("x.csv", found[0]);
        }

        [Fact]
        public void GetExtensionKeepsTheDot()
        {
            // Only the part after the last dot counts, returned with its dot; a name with no dot
            // gives an empty string.
            Assert.Equal(".csv", ClsFlieExtension.GetExtension(Path.Combine(dir, "a.b.csv")));
            Assert.Equal("", ClsFlieExtension.GetExtension(Path.Combine(dir, "noext")));
        }
    }
}
