// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): draws the pages plainly
// with System.Drawing (caption, global scope, each record's fields as text, images from the image
// loaders) and prints them through a PrintDocument.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;
using jp.co.systembase.report.component;
using jp.co.systembase.report.renderer.gdi.imageloader;

namespace jp.co.systembase.report.renderer.gdi
{
    public class Printer
    {
        /// <summary>Where and how faintly the designer shows an image behind the page.</summary>
        public class PreviewBackgroundSettingClass
        {
            public float Alpha = 0.5f;
            public float Scale = 1f;
            public decimal X, Y;
        }

        public ReportPages Pages { get; }
        public GdiRendererSetting Setting { get; }
        public Dictionary<string, IGdiImageLoader> ImageLoaderMap { get; } = new Dictionary<string, IGdiImageLoader>();
        public PrintDocument PrintDocument { get; } = new PrintDocument();
        public PrintDialog PrintDialog { get; } = new PrintDialog();
        public int CurrentPageCount { get; set; }
        public Image PreviewBackgroundImage { get; set; }
        public PreviewBackgroundSettingClass PreviewBackgroundSetting { get; set; } = new PreviewBackgroundSettingClass();

        int printingPage;

        public Printer(ReportPages pages) : this(pages, new GdiRendererSetting()) { }

        public Printer(ReportPages pages, GdiRendererSetting setting)
        {
            Pages = pages;
            Setting = setting;
            PrintDialog.Document = PrintDocument;
            PrintDialog.AllowSomePages = true;
            PrintDocument.BeginPrint += (s, e) => printingPage = 0;
            PrintDocument.PrintPage += (s, e) =>
            {
                RenderPage(e.Graphics, Pages[printingPage], e.MarginBounds);
                printingPage++;
                e.HasMorePages = printingPage < Pages.Count;
            };
        }

        /// <summary>The page as an A4 image at 96 dpi.</summary>
        public Image GetImage(int index)
        {
            var bmp = new Bitmap(794, 1123);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                if (PreviewBackgroundImage != null)
                    DrawBackgroundImage(g, PreviewBackgroundImage, PreviewBackgroundSetting, Pages.Report.Design.PaperDesign);
                RenderPage(g, Pages[index], new Rectangle(40, 40, 714, 1043));
            }
            return bmp;
        }

        /// <summary>Draws the image at the setting's place (in the paper's unit), scaled and faded.</summary>
        public static void DrawBackgroundImage(Graphics g, Image image, PreviewBackgroundSettingClass setting, PaperDesign paperDesign)
        {
            if (image == null) return;
            var cm = new ColorMatrix { Matrix33 = Math.Max(0f, Math.Min(1f, setting.Alpha)) };
            using (var ia = new ImageAttributes())
            {
                ia.SetColorMatrix(cm);
                var x = (float)ReportUtil.ToPoint(paperDesign.ScaleUnit, setting.X);
                var y = (float)ReportUtil.ToPoint(paperDesign.ScaleUnit, setting.Y);
                var w = image.Width * setting.Scale;
                var h = image.Height * setting.Scale;
                g.DrawImage(image, new[] { new PointF(x, y), new PointF(x + w, y), new PointF(x, y + h) },
                    new RectangleF(0, 0, image.Width, image.Height), GraphicsUnit.Pixel, ia);
            }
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

        /// <summary>The lines of text that a page shows, for the other renderers.</summary>
        public static List<string[]> PageTable(ReportPage page)
        {
            var t = new List<string[]>();
            var fields = page.Pages.FieldNames;
            t.Add(fields.ToArray());
            foreach (var r in page.Rows) t.Add(fields.Select(f => Format(page.Pages.GetValue(r, f))).ToArray());
            return t;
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
                foreach (var row in page.Rows)
                {
                    float rowH = images.Count > 0 ? Math.Max(lineH, imgW) : lineH;
                    for (int c = 0; c < fields.Count; c++)
                        g.DrawString(Format(Pages.GetValue(row, fields[c])), font, Brushes.Black,
                            new RectangleF(bounds.Left + c * colW, y, colW, rowH));
                    for (int i = 0; i < images.Count; i++)
                    {
                        object key = images[i].Value != null ? Pages.GetValue(row, images[i].Value) : row;
                        var img = ImageLoaderMap[images[i].Key].GetImage(key);
                        if (img != null) g.DrawImage(img, bounds.Left + fields.Count * colW + i * imgW, y, imgW, imgW);
                    }
                    y += rowH;
                }
                var footer = (page.Index + 1) + " / " + Pages.Count;
                g.DrawString(footer, font, Brushes.Black, bounds.Right - g.MeasureString(footer, font).Width, bounds.Bottom - lineH);
            }
        }

        public static string Format(object v)
        {
            if (v == null || v is DBNull) return "";
            if (v is DateTime d) return d.ToString("yyyy/MM/dd");
            return v.ToString();
        }
    }
}
