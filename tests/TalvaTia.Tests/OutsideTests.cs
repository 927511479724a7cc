/*
 * Builds a template workbook with NPOI, fills and annotates a copy through ClsExcel, and reads the
 * result back with NPOI to check it. Mail is checked against a listener on the loopback address
 * that speaks enough SMTP to capture one message. Each instance works in its own temp folder,
 * which Dispose deletes.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using TalvaTia.Excel;
using TalvaTia.SYS;
using Xunit;

namespace TalvaTia.Tests
{
    /// <summary>Excel workbooks (through the Excel stand-in) and mail to a server on this machine.</summary>
    public class OutsideTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "talvatia-out-" + Guid.NewGuid().ToString("N"));

        public OutsideTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        [Fact]
        public void WorkbookFromTemplateTakesAPictureBelowItsRows()
        {
            string template = Path.Combine(dir, "template.xlsx");
            XSSFWorkbook book = new XSSFWorkbook();
            ISheet sheet = book.CreateSheet("list");
            // Three rows hold ID0 to ID2 in the first column of the template.
            for (int r = 0; r < 3; r++) sheet.CreateRow(r).CreateCell(0).SetCellValue("ID" + r);
            using (FileStream fs = File.Create(template)) book.Write(fs, false);
            string png = Path.Combine(dir, "p.png");
            using (System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(8, 8)) bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png);

            string data = Path.Combine(dir, "data.xlsx");
            ClsExcel xl = new ClsExcel();
            // Rows 1 to 3 are filled, so the first empty row, counted from 1, is 4.
            Assert.Equal(4, xl.MakeExcelData(template, data, 1, 1));   // first empty row
            Assert.Equal(4, xl.ChkColData(1, 1));
            Assert.Equal(new object[] { "ID0", "ID1", "ID2" }, xl.IdList.ToArray());
            // The picture goes into row 4, just below the copied rows.
            xl.PutPictureB(4, 1, png);

            using (FileStream fs = File.OpenRead(data))
            {
                XSSFWorkbook back = new XSSFWorkbook(fs);
                Assert.Single(back.GetAllPictures());
            }
            // The workbook is still open, so a second one is refused.
            Ui.Answer(DialogResult.OK);
            // The refusal returns -1 after the message box is answered.
            Assert.Equal(-1, xl.MakeExcelData(template, Path.Combine(dir, "other.xlsx"), 1, 1));
        }

        [Fact]
        public void MailGoesToTheNamedServer()
        {
            // CreateMessage is given only a host, so the listener takes the standard SMTP port 25,
            // which must be free on this machine.
            TcpListener server = new TcpListener(IPAddress.Loopback, 25);
            server.Start();
            StringBuilder received = new StringBuilder();
            // A minimal SMTP server: it greets with 220, answers 250 to every command, switches to
            // collecting on DATA, stops at a lone "." and ends on QUIT.
            Thread t = new Thread(() =>
            {
                using (TcpClient c = server.AcceptTcpClient())
                using (StreamReader r = new StreamReader(c.GetStream()))
                using (StreamWriter w = new StreamWriter(c.GetStream()) { AutoFlush = true, NewLine = "\r\n" })
                {
                    w.WriteLine("220 localhost");
                    string line;
                    bool data = false;
                    while ((line = r.ReadLine()) != null)
                    {
                        if (data)
                        {
                            if (line == ".") { data = false; w.WriteLine("250 queued"); } else received.AppendLine(line);
                        }
                        else if (line.StartsWith("DATA")) { data = true; w.WriteLine("354 go"); }
                        else if (line.StartsWith("QUIT")) { w.WriteLine("221 bye"); break; }
                        else w.WriteLine("250 ok");
                    }
                }
            }) { IsBackground = true };
            // A background thread cannot keep the test process alive if the client never connects.
            t.Start();
            try
            {
                ClsMail mail = new ClsMail();
                mail.SetFrom("from@mail.example");
                mail.SetTo("to@mail.example");
                mail.SetSubject("report");
                mail.SetMailBody(new System.Collections.ArrayList { "line 1", "line 2" });
                // Called on the type, so the sender, recipient, subject and body set through the
                // instance reach it through state they share.
                ClsMail.CreateMessage("127.0.0.1");
                // Waits up to ten seconds for the dialogue to reach QUIT before the results are
                // read.
                t.Join(10000);
            }
            finally
            {
                // Stopping in finally frees the port even when sending throws.
                server.Stop();
            }
            Assert.Contains("line 2", received.ToString());
            // Only DATA lines are collected, so the recipient must appear in the message headers
            // and not just in the RCPT command.
            Assert.Contains("to@mail.example", received.ToString());
        }
    }
}
