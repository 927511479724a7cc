// Stand-in for the report library (jp.co.systembase.report.renderer.pdf): PDF output.
using System.Collections.Generic;
using System.IO;
using iTextSharp.text.pdf;

namespace jp.co.systembase.report.renderer.pdf
{
    public class PdfRendererSetting
    {
        public static bool SkipInitialFontCreate;
        public BaseFont DefaultFont;
        public Dictionary<string, BaseFont> FontMap = new Dictionary<string, BaseFont>();
        public Dictionary<string, elementrenderer.IElementRenderer> ElementRendererMap = new Dictionary<string, elementrenderer.IElementRenderer>();
    }

    public class PdfRenderer : PdfWriterBase
    {
        public PdfRendererSetting Setting { get; } = new PdfRendererSetting();
        public PdfRenderer(Stream stream) : base(stream) { }
    }
}

namespace jp.co.systembase.report.renderer.pdf.elementrenderer
{
    public interface IElementRenderer
    {
        void Render(PdfRenderer renderer, ReportDesign reportDesign, component.Region region, component.ElementDesign design, object data);
    }
}

namespace iTextSharp.text.pdf
{
    /// <summary>Stand-in for the PDF library's font: a name and an encoding.</summary>
    public class BaseFont
    {
        public string Name { get; }
        public string Encoding { get; }
        BaseFont(string name, string encoding) { Name = name; Encoding = encoding; }
        /// <summary>
        /// This stub only records the name and encoding and ignores the embedded flag; iTextSharp's
        /// CreateFont instead loads the font and throws when the name or encoding is not
        /// recognized.
        /// </summary>
        public static BaseFont CreateFont(string name, string encoding, bool embedded) => new BaseFont(name, encoding);
    }
}
