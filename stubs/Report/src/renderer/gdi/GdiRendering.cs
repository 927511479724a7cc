// Stand-in for the report library (jp.co.systembase.report.renderer.gdi): the GDI renderer's
// setting and the element renderers that draw a design's elements (text, field, rect, line,
// circle, image) plainly on a Graphics in points.
using System;
using System.Collections.Generic;
using System.Drawing;
using jp.co.systembase.report.component;
using jp.co.systembase.report.renderer.gdi.elementrenderer;
using jp.co.systembase.report.renderer.gdi.imageloader;
using Region = jp.co.systembase.report.component.Region;

namespace jp.co.systembase.report.renderer.gdi
{
    public class GdiRendererSetting
    {
        public string DefaultFont = "ＭＳ ゴシック";
        public Dictionary<string, string> FontMap = new Dictionary<string, string> { { "gothic", "ＭＳ ゴシック" }, { "mincho", "ＭＳ 明朝" } };
        public Dictionary<string, IElementRenderer> ElementRendererMap = new Dictionary<string, IElementRenderer>
        {
            { "text", new TextRenderer() }, { "field", new TextRenderer() }, { "rect", new RectRenderer() },
            { "line", new LineRenderer() }, { "circle", new CircleRenderer() }, { "image", new ImageRenderer() },
        };
        public IElementRenderer DummyElementRenderer = new RectRenderer();

        public IElementRenderer GetElementRenderer(string type) =>
            type != null && ElementRendererMap.TryGetValue(type, out var r) ? r : DummyElementRenderer;
    }

    public static class GdiRenderUtil
    {
        /// <summary>A colour by name ("red") or "#rrggbb"; Color.Empty for none or an unknown one.</summary>
        public static Color GetColor(string v)
        {
            if (string.IsNullOrEmpty(v)) return Color.Empty;
            try
            {
                var c = v.StartsWith("#") ? ColorTranslator.FromHtml(v) : Color.FromName(v);
                return c.IsKnownColor || v.StartsWith("#") ? c : Color.Empty;
            }
            catch (Exception) { return Color.Empty; }
        }
    }

    public class RenderingEnv
    {
        public Graphics Graphics { get; }
        public GdiRendererSetting Setting { get; }
        public Dictionary<string, IGdiImageLoader> ImageLoaderMap { get; }
        public bool InDesigner { get; set; }

        public RenderingEnv(Graphics graphics, GdiRendererSetting setting, Dictionary<string, IGdiImageLoader> imageLoaderMap)
        {
            Graphics = graphics; Setting = setting; ImageLoaderMap = imageLoaderMap;
        }
    }
}

namespace jp.co.systembase.report.renderer.gdi.elementrenderer
{
    public interface IElementRenderer
    {
        void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data);
    }

    static class Draw
    {
        public static RectangleF Rect(Region r) =>
            new RectangleF((float)Math.Min(r.Left, r.Right), (float)Math.Min(r.Top, r.Bottom),
                (float)Math.Abs(r.Right - r.Left), (float)Math.Abs(r.Bottom - r.Top));

        public static Color ColorOf(object v, Color def)
        {
            if (!(v is string s) || s == "") return def;
            try { return s.StartsWith("#") ? ColorTranslator.FromHtml(s) : Color.FromName(s); } catch { return def; }
        }

        public static Pen PenOf(ElementDesign d) =>
            new Pen(ColorOf(d.Get("color"), Color.Black), (float)DescWrapper.Dec(d.Get("line_width"), 1m));
    }

    /// <summary>"text" draws its text; "field" draws the value of its expression, or the
    /// expression itself in the designer.</summary>
    public class TextRenderer : IElementRenderer
    {
        public void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data)
        {
            var r = Draw.Rect(region.ToPointScale(reportDesign));
            string text = design.Get("type") as string == "field"
                ? (data != null ? Printer.Format(data) : env.InDesigner ? design.Get("exp") as string : "")
                : design.Get("text") as string;
            if (string.IsNullOrEmpty(text)) return;
            var font = design.Get("font") as System.Collections.Hashtable;
            float size = font != null ? (float)DescWrapper.Dec(font["size"], 10m) : 10f;
            var style = FontStyle.Regular;
            if (font != null && font["bold"] is bool b && b) style |= FontStyle.Bold;
            if (font != null && font["italic"] is bool i && i) style |= FontStyle.Italic;
            // The face here is always the generic sans-serif family. The element's font name,
            // DefaultFont and FontMap are never read, whereas the library's renderer chooses the
            // face through them.
            using (var f = new Font(FontFamily.GenericSansSerif, Math.Max(1f, size), style,
                env.Graphics.PageUnit == GraphicsUnit.Point ? GraphicsUnit.Pixel : GraphicsUnit.Point))
            using (var brush = new SolidBrush(Draw.ColorOf(design.Get("color"), Color.Black)))
            // NoClip: libgdiplus clips a layout rectangle in the wrong unit when the page unit is points.
            using (var sf = new StringFormat(StringFormatFlags.NoClip))
            {
                switch (design.Get("halign") as string)
                {
                    case "center": sf.Alignment = StringAlignment.Center; break;
                    case "right": sf.Alignment = StringAlignment.Far; break;
                }
                switch (design.Get("valign") as string)
                {
                    case "center": sf.LineAlignment = StringAlignment.Center; break;
                    case "bottom": sf.LineAlignment = StringAlignment.Far; break;
                }
                // libgdiplus places text drawn in point page units at 72/96 of its place: draw it, and
                // its font, in pixels scaled to points after the caller's transform (its margin translation is in points).
                var state = env.Graphics.Save();
                if (env.Graphics.PageUnit == GraphicsUnit.Point)
                {
                    float k = env.Graphics.DpiX / 72f;
                    env.Graphics.PageUnit = GraphicsUnit.Pixel;
                    env.Graphics.ScaleTransform(k, k, System.Drawing.Drawing2D.MatrixOrder.Append);
                }
                env.Graphics.DrawString(text, f, brush, r, sf);
                env.Graphics.Restore(state);
            }
        }
    }

    public class RectRenderer : IElementRenderer
    {
        public void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data)
        {
            var r = Draw.Rect(region.ToPointScale(reportDesign));
            if (design.Get("fill_color") is string)
                using (var b = new SolidBrush(Draw.ColorOf(design.Get("fill_color"), Color.White))) env.Graphics.FillRectangle(b, r);
            using (var p = Draw.PenOf(design)) env.Graphics.DrawRectangle(p, r.X, r.Y, r.Width, r.Height);
        }
    }

    public class CircleRenderer : IElementRenderer
    {
        public void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data)
        {
            var r = Draw.Rect(region.ToPointScale(reportDesign));
            using (var p = Draw.PenOf(design)) env.Graphics.DrawEllipse(p, r);
        }
    }

    public class LineRenderer : IElementRenderer
    {
        public void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data)
        {
            var r = region.ToPointScale(reportDesign);
            using (var p = Draw.PenOf(design))
                env.Graphics.DrawLine(p, (float)r.Left, (float)r.Top, (float)r.Right, (float)r.Bottom);
        }
    }

    /// <summary>"image" draws the image held in the design, else an outline.</summary>
    public class ImageRenderer : IElementRenderer
    {
        public void Render(RenderingEnv env, ReportDesign reportDesign, Region region, ElementDesign design, object data)
        {
            var r = Draw.Rect(region.ToPointScale(reportDesign));
            Image img = null;
            try { img = reportDesign.GetImage(design); } catch (FormatException) { }
            if (img != null) env.Graphics.DrawImage(img, r);
            else env.Graphics.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height);
        }
    }
}
