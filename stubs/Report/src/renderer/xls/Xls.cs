// Stand-in for the report library (jp.co.systembase.report.renderer.xls / .xlsx): Excel output
// through NPOI.
using System.Collections.Generic;
using NPOI.SS.UserModel;

namespace jp.co.systembase.report.renderer.xls
{
    public class XlsRendererSetting
    {
        public Dictionary<string, elementrenderer.IElementRenderer> ElementRendererMap = new Dictionary<string, elementrenderer.IElementRenderer>();
    }

    public class XlsRenderer : SheetRendererBase
    {
        public XlsRendererSetting Setting { get; } = new XlsRendererSetting();
        public XlsRenderer(IWorkbook workbook) : base(workbook) { }
    }
}

namespace jp.co.systembase.report.renderer.xls.elementrenderer
{
    public interface IElementRenderer
    {
        void Render(XlsRenderer renderer, ReportDesign reportDesign, component.Region region, component.ElementDesign design, object data);
    }
}

namespace jp.co.systembase.report.renderer.xlsx
{
    public class XlsxRendererSetting
    {
        public Dictionary<string, elementrenderer.IElementRenderer> ElementRendererMap = new Dictionary<string, elementrenderer.IElementRenderer>();
    }

    public class XlsxRenderer : SheetRendererBase
    {
        public XlsxRendererSetting Setting { get; } = new XlsxRendererSetting();
        public XlsxRenderer(IWorkbook workbook) : base(workbook) { }
    }
}

namespace jp.co.systembase.report.renderer.xlsx.elementrenderer
{
    public interface IElementRenderer
    {
        void Render(XlsxRenderer renderer, ReportDesign reportDesign, component.Region region, component.ElementDesign design, object data);
    }
}
