// Stand-in for the report library (jp.co.systembase.report): holds a design, its global scope
// and the filled records; splits the records into pages and lays the design's groups and
// contents out into regions (a plain scan: contents stacked along their group's direction, each
// group filled once). It does not lay a design out as the library's own engine would; the pages
// are rendered plainly by renderer.gdi.Printer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using jp.co.systembase.report.component;
using jp.co.systembase.report.data;
using jp.co.systembase.report.scanner;

namespace jp.co.systembase.report
{
    public class Report
    {
        public const int DEFAULT_ROWS_PER_PAGE = 30;

        public enum EScaleUnit { POINT, MM, INCH, PIXCEL, LINE, CHR }
        public enum EDirection { VERTICAL, HORIZONTAL }
        public enum EEvalContext { ANY, CONTENT, PAGE }
        /// <summary>The part of a crosstab a group is ("crosstab"); DETAIL is the crosstab as a whole ("root").</summary>
        public enum ECrosstabPartType { NONE, ROOT, CAPTION, VDETAIL, HDETAIL, SUMMARY, DETAIL = ROOT }

        /// <summary>Behaviour switches of former versions, set from the designer's settings.</summary>
        public static class Compatibility
        {
            public static bool _4_6_PdfFontBold, _4_13_2_AverageZero, _4_32_BlankSubGroup,
                _4_34_GdiTextNotMeasureTrailingSpaces, _4_34_PdfWrapNoRule, _4_37_EveryPageAllData,
                _4_37_ImagePixelScale, _4_37_Typeset, _4_37_WrappedTextNoTrim, _5_5_VAlign;
        }

        public ReportDesign Design { get; private set; }
        public IReportCustomizer Customizer { get; }
        public Dictionary<string, object> GlobalScope { get; set; } = new Dictionary<string, object>(StringComparer.Ordinal);
        public IReportDataSource DataSource { get; private set; }
        public IGroupDataProvider GroupDataProvider { get; private set; }
        public bool InDesigner { get; set; }
        public Groups Groups { get; private set; }

        public Report(object design) : this(design, (ReportSetting)null) { }

        public Report(object design, ReportSetting setting)
        {
            if (design is ReportDesign rd) Design = rd;
            else Design = new ReportDesign((Hashtable)design, setting ?? new ReportSetting());
        }

        public Report(ReportDesign design, IReportCustomizer customizer) : this(design)
        {
            Customizer = customizer;
        }

        public ReportSetting Setting => Design.Setting;

        public void Fill(IReportDataSource dataSource) => Fill(dataSource, null);

        public void Fill(IReportDataSource dataSource, IGroupDataProvider groupDataProvider)
        {
            DataSource = dataSource;
            GroupDataProvider = groupDataProvider;
            Groups = new Groups(this, Design.GroupDesign, null);
        }

        /// <summary>The data fields that the design's expressions name (".Name", "sum.Name").</summary>
        public List<string> GetFieldNames()
        {
            var names = new List<string>();
            foreach (var e in Design.AllElementDescs())
            {
                if (!(e["exp"] is string exp)) continue;
                foreach (Match m in FieldPattern.Matches(exp))
                {
                    var n = m.Groups[1].Success ? m.Groups[1].Value.Replace("\\'", "'").Replace("\\\\", "\\") : m.Groups[2].Value;
                    if (!names.Contains(n)) names.Add(n);
                }
            }
            return names;
        }

        static readonly Regex FieldPattern = new Regex(@"(?<![\w#])[a-z]*\.(?:'((?:\\.|[^'])*)'|([\p{L}_][\p{L}\p{N}_]*))");

        public ReportPages GetPages()
        {
            var pages = new ReportPages(this);
            var ds = DataSource ?? DummyDataSource.GetInstance();
            var keys = ds.Keys();
            var fields = GetFieldNames();
            foreach (var f in fields.ToArray())
            {
                if (keys.Contains(f) || ds is DummyDataSource) continue;
                fields.Remove(f);
                Setting.Logger?.UnknownFieldError(new UnknownFieldException(ds, f));
            }
            if (fields.Count == 0) fields.AddRange(keys);
            pages.FieldNames = fields;
            int perPage = Design.RowsPerPage() ?? DEFAULT_ROWS_PER_PAGE;
            int size = ds.Size();
            for (int i = 0; i == 0 || i < size; i += perPage)
            {
                var rows = new List<int>();
                for (int j = i; j < Math.Min(size, i + perPage); j++) rows.Add(j);
                pages.Add(new ReportPage(pages, pages.Count, i, rows));
            }
            return pages;
        }
    }

    /// <summary>Lets a program choose what the scan shows; the designer shows one content of a group
    /// whose contents are alternatives.</summary>
    public interface IReportCustomizer
    {
        bool IsContentVisible(GroupDesign groupDesign, ContentDesign contentDesign);
    }

    public class ReportSetting
    {
        public IReportLogger Logger { get; set; }
        public Dictionary<string, method.IMethod> MethodMap { get; set; } = new Dictionary<string, method.IMethod>
        {
            { "sum", new method.SumMethod() }, { "count", new method.CountMethod() },
            { "global", new method.GlobalMethod() }, { "page", new method.PageMethod() },
        };
        public Dictionary<string, @operator.IOperator> OperatorMap { get; set; } = new Dictionary<string, @operator.IOperator>();
        public Dictionary<string, textformatter.ITextFormatter> TextFormatterMap { get; set; } = new Dictionary<string, textformatter.ITextFormatter>
        {
            { "default", new textformatter.DefaultTextFormatter() },
        };
        public Dictionary<string, elementpreprocessor.IElementPreprocessor> ElementPreprocessorMap { get; set; } = new Dictionary<string, elementpreprocessor.IElementPreprocessor>();
    }

    public interface IReportLogger
    {
        void EvaluateError(string exp, EvalException ex);
        void ElementRenderingError(ContentDesign contentDesign, ElementDesign design, Exception ex);
        void UnknownFieldError(UnknownFieldException ex);
    }

    public class ReportPages : List<ReportPage>
    {
        public Report Report { get; }
        /// <summary>The data fields that each page shows, in order.</summary>
        public List<string> FieldNames { get; set; } = new List<string>();
        public ReportPages(Report report) { Report = report; }

        public void Render(renderer.IRenderer renderer)
        {
            renderer.BeginReport(Report.Design);
            foreach (var p in this) renderer.RenderPage(p);
            renderer.EndReport();
        }

        public object GetValue(int row, string field)
        {
            try { return (Report.DataSource ?? DummyDataSource.GetInstance()).Get(row, field); }
            catch (UnknownFieldException) { return null; }
        }
    }

    public class ReportPage
    {
        public ReportPages Pages { get; }
        public Report Report { get; }
        public GroupRange Range { get; }
        public Dictionary<string, object> PageScope { get; set; } = new Dictionary<string, object>();
        public int Index { get; }
        /// <summary>Position of the page's first record among all records.</summary>
        public int FirstRow { get; }
        /// <summary>The records of the page, as positions in the data source.</summary>
        public List<int> Rows { get; } = new List<int>();

        public ReportPage(ReportPages pages, int index, int firstRow, List<int> rows)
        {
            Pages = pages; Report = pages.Report; Index = index; FirstRow = firstRow; Rows = rows;
        }

        public ReportPage(Report report, GroupRange range, IScanner scanner)
        {
            Report = report; Range = range;
        }
    }
}
