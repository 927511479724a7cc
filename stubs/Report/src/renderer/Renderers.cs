// Stand-in for the report library (jp.co.systembase.report.renderer): the renderers that write
// the pages to a file. They write the plain page content (caption, global scope, the records'
// fields): PDF as page images, XLS and XLSX as sheets of cells through NPOI.
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using jp.co.systembase.report.renderer.gdi;
using NPOI.SS.UserModel;

namespace jp.co.systembase.report.renderer
{
    public interface IRenderer
    {
        void BeginReport(ReportDesign reportDesign);
        void EndReport();
        void RenderPage(ReportPage page);
    }

    /// <summary>Writes the pages into cells: a caption line, the global scope, a header row and one
    /// row a record, each page below the one before.</summary>
    public abstract class SheetRendererBase : IRenderer
    {
        public IWorkbook Workbook { get; }
        public ISheet Sheet { get; private set; }
        int row;

        protected SheetRendererBase(IWorkbook workbook) { Workbook = workbook; }

        public void NewSheet(string name)
        {
            Sheet = Workbook.CreateSheet(name);
            row = 0;
        }

        public void BeginReport(ReportDesign reportDesign) { if (Sheet == null) NewSheet("report"); }
        public void EndReport() { }

        void WriteLine(IEnumerable<string> cells)
        {
            var r = Sheet.CreateRow(row++);
            int c = 0;
            foreach (var s in cells) r.CreateCell(c++).SetCellValue(s);
        }

        public void RenderPage(ReportPage page)
        {
            var report = page.Pages.Report;
            if (page.Index == 0 || !string.IsNullOrEmpty(report.Design.Caption))
            {
                if (!string.IsNullOrEmpty(report.Design.Caption)) WriteLine(new[] { report.Design.Caption });
                foreach (var kv in report.GlobalScope) WriteLine(new[] { kv.Key, Printer.Format(kv.Value) });
            }
            var table = Printer.PageTable(page);
            for (int i = page.Index == 0 ? 0 : 1; i < table.Count; i++) WriteLine(table[i]);
        }

        /// <summary>The whole report on the sheet as one table, without page breaks.</summary>
        public void RenderSheet(Report report)
        {
            if (Sheet == null) NewSheet("report");
            var pages = report.GetPages();
            foreach (var p in pages) RenderPage(p);
        }
    }

    /// <summary>Writes each page as a JPEG image on a page of a PDF file.</summary>
    public abstract class PdfWriterBase : IRenderer
    {
        readonly Stream stream;
        readonly List<byte[]> images = new List<byte[]>();
        ReportPages pages;

        protected PdfWriterBase(Stream stream) { this.stream = stream; }

        public void BeginReport(ReportDesign reportDesign) { }

        public void RenderPage(ReportPage page)
        {
            if (pages == null) pages = page.Pages;
            using (var img = new Printer(page.Pages).GetImage(page.Index))
            using (var ms = new MemoryStream())
            {
                img.Save(ms, ImageFormat.Jpeg);
                images.Add(ms.ToArray());
            }
        }

        public void EndReport()
        {
            var offsets = new List<long>();
            var w = new BinaryWriter(stream, Encoding.ASCII);
            long pos = 0;
            void Raw(byte[] b) { w.Write(b); pos += b.Length; }
            void Text(string s) => Raw(Encoding.ASCII.GetBytes(s));
            void Obj(string body) { offsets.Add(pos); Text(offsets.Count + " 0 obj\n" + body + "\nendobj\n"); }
            Text("%PDF-1.4\n");
            int n = images.Count;
            var kids = new StringBuilder();
            for (int i = 0; i < n; i++) kids.Append((3 + i * 3) + " 0 R ");
            Obj("<< /Type /Catalog /Pages 2 0 R >>");
            Obj("<< /Type /Pages /Kids [" + kids + "] /Count " + n + " >>");
            for (int i = 0; i < n; i++)
            {
                int page = 3 + i * 3;
                // Every page gets a fixed A4 portrait MediaBox of 595 by 842 points, with the
                // image declared as 794 by 1123 pixels. BeginReport ignores the design, so the
                // paper size in the design is never read, whereas the library's PDF renderer sizes
                // each page from the design.
                Obj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /XObject << /Im0 " + (page + 1) +
                    " 0 R >> >> /Contents " + (page + 2) + " 0 R >>");
                offsets.Add(pos);
                Text((page + 1) + " 0 obj\n<< /Type /XObject /Subtype /Image /Width 794 /Height 1123 /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " +
                    images[i].Length + " >>\nstream\n");
                Raw(images[i]);
                Text("\nendstream\nendobj\n");
                var content = "q 595 0 0 842 0 0 cm /Im0 Do Q";
                Obj("<< /Length " + content.Length + " >>\nstream\n" + content + "\nendstream");
            }
            long xref = pos;
            var x = new StringBuilder("xref\n0 " + (offsets.Count + 1) + "\n0000000000 65535 f \n");
            foreach (var o in offsets) x.Append(o.ToString("0000000000") + " 00000 n \n");
            x.Append("trailer\n<< /Size " + (offsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            Text(x.ToString());
            w.Flush();
        }
    }
}
