// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): draws the pages plainly
// with System.Drawing (caption, global scope, each record's fields as text, images from the image
// loaders) and prints them through a PrintDocument.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using jp.co.systembase.report.renderer.gdi.imageloader;

namespace jp.co.systembase.report.renderer.gdi
{
    public class Printer
    {
        public ReportPages Pages { get; }
        public Dictionary<string, IGdiImageLoader> ImageLoaderMap { get; } = new Dictionary<string, IGdiImageLoader>();
        public PrintDocument PrintDocument { get; } = new PrintDocument();

        int printingPage;

        public Printer(ReportPages pages)
        {
            Pages = pages;
            PrintDocument.BeginPrint += (s, e) => printingPage = 0;
            PrintDocument.PrintPage += (s, e) =>
            {
                RenderPage(e.Graphics, Pages[printingPage], e.MarginBounds);
                printingPage++;
                e.HasMorePages = printingPage < Pages.Count;
            };
        }

        /// <summary>Image elements of the design: (loader key, field that holds the image's key).</summary>
        List<KeyValuePair<string, string>> ImageFields()
        {
            var list = new List<KeyValuePair<string, string>>();
            foreach (var e in Pages.Report.Design.AllElementDescs())
            {
                if ((e["type"] as string) != "image" || !(e["exp"] is string exp)) continue;
                var loader = e["loader"] as string ?? e["key"] as string ?? "image";
                list.Add(new KeyValuePair<string, string>(loader, exp.TrimStart('.')));
            }
            if (list.Count == 0)
                foreach (var k in ImageLoaderMap.Keys) list.Add(new KeyValuePair<string, string>(k, null));
            return list;
        }

        public void RenderPage(Graphics g, ReportPage page, Rectangle bounds)
        {
            var report = Pages.Report;
            using (var font = new Font(FontFamily.GenericSansSerif, 9f))
            using (var bold = new Font(FontFamily.GenericSansSerif, 12f, FontStyle.Bold))
            {
                float y = bounds.Top;
                var caption = report.Design.Caption;
                if (!string.IsNullOrEmpty(caption))
                {
                    g.DrawString(caption, bold, Brushes.Black, bounds.Left, y);
                    y += bold.GetHeight(g) + 4;
                }
                foreach (var kv in report.GlobalScope)
                {
                    g.DrawString(kv.Key + ": " + Format(kv.Value), font, Brushes.Black, bounds.Left, y);
                    y += font.GetHeight(g);
                }
                y += 6;
                var fields = Pages.FieldNames;
                var images = ImageFields().Where(i => ImageLoaderMap.ContainsKey(i.Key)).ToList();
                float lineH = font.GetHeight(g) + 2;
                float imgW = images.Count > 0 ? 40 : 0;
                float colW = fields.Count > 0 ? (bounds.Width - imgW * images.Count) / fields.Count : bounds.Width;
                for (int c = 0; c < fields.Count; c++)
                    g.DrawString(fields[c], font, Brushes.DimGray, new RectangleF(bounds.Left + c * colW, y, colW, lineH));
                y += lineH;
                g.DrawLine(Pens.Gray, bounds.Left, y, bounds.Right, y);
                for (int r = 0; r < page.Rows.Count; r++)
                {
                    var row = page.Rows[r];
                    float rowH = images.Count > 0 ? Math.Max(lineH, imgW) : lineH;
                    for (int c = 0; c < fields.Count; c++)
                        g.DrawString(Format(row.Table.Columns.Contains(fields[c]) ? row[fields[c]] : null), font, Brushes.Black,
                            new RectangleF(bounds.Left + c * colW, y, colW, rowH));
                    for (int i = 0; i < images.Count; i++)
                    {
                        object key = images[i].Value != null && row.Table.Columns.Contains(images[i].Value)
                            ? row[images[i].Value] : (object)(page.FirstRow + r);
                        var img = ImageLoaderMap[images[i].Key].GetImage(key);
                        if (img != null) g.DrawImage(img, bounds.Left + fields.Count * colW + i * imgW, y, imgW, imgW);
                    }
                    y += rowH;
                }
                var footer = (page.Index + 1) + " / " + Pages.Count;
                g.DrawString(footer, font, Brushes.Black, bounds.Right - g.MeasureString(footer, font).Width, bounds.Bottom - lineH);
            }
        }

        static string Format(object v)
        {
            if (v == null || v is DBNull) return "";
            if (v is DateTime d) return d.ToString("yyyy/MM/dd");
            return v.ToString();
        }
    }
}
