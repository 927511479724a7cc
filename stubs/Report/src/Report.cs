// Stand-in for the report library (jp.co.systembase.report): holds a design, its global scope
// and the filled records, and splits the records into pages. It does not lay a design out as
// the library's own engine would; the pages are rendered plainly by renderer.gdi.Printer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using jp.co.systembase.report.component;
using jp.co.systembase.report.data;

namespace jp.co.systembase.report
{
    public class Report
    {
        public const int DEFAULT_ROWS_PER_PAGE = 30;

        public ReportDesign Design { get; private set; }
        public Dictionary<string, object> GlobalScope { get; } = new Dictionary<string, object>(StringComparer.Ordinal);
        public ReportDataSource DataSource { get; private set; }
        public GroupDataProvider GroupDataProvider { get; private set; }

        public Report(object design) : this(design, null) { }

        public Report(object design, ReportSetting setting)
        {
            if (design is ReportDesign rd) Design = rd;
            else Design = new ReportDesign((Hashtable)design, setting ?? new ReportSetting());
        }

        public ReportSetting Setting => Design.Setting;

        public void Fill(ReportDataSource dataSource) => Fill(dataSource, null);

        public void Fill(ReportDataSource dataSource, GroupDataProvider groupDataProvider)
        {
            DataSource = dataSource;
            GroupDataProvider = groupDataProvider;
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
            var table = DataSource?.Table;
            var fields = GetFieldNames();
            if (table != null)
            {
                foreach (var f in fields.ToArray())
                {
                    if (table.Columns.Contains(f)) continue;
                    fields.Remove(f);
                    var ex = new UnknownFieldException(DataSource, f);
                    if (Setting.Logger != null) Setting.Logger.UnknownFieldError(ex);
                }
                if (fields.Count == 0)
                    foreach (DataColumn c in table.Columns) fields.Add(c.ColumnName);
            }
            pages.FieldNames = fields;
            int perPage = Design.RowsPerPage() ?? DEFAULT_ROWS_PER_PAGE;
            var rows = new List<DataRow>();
            if (table != null) foreach (DataRow r in table.Rows) rows.Add(r);
            for (int i = 0; i == 0 || i < rows.Count; i += perPage)
                pages.Add(new ReportPage(pages, pages.Count, i, rows.GetRange(i, Math.Min(perPage, Math.Max(0, rows.Count - i)))));
            return pages;
        }
    }

    public class ReportSetting
    {
        public IReportLogger Logger { get; set; }
    }

    public interface IReportLogger
    {
        void EvaluateError(string exp, EvalException ex);
        void ElementRenderingError(ContentDesign contentDesign, ElementDesign design, Exception ex);
        void UnknownFieldError(UnknownFieldException ex);
    }

    public class EvalException : Exception
    {
        public EvalException(string message) : base(message) { }
        public EvalException(string message, Exception inner) : base(message, inner) { }
    }

    public class ReportPages : List<ReportPage>
    {
        public Report Report { get; }
        /// <summary>The data fields that each page shows, in order.</summary>
        public List<string> FieldNames { get; set; } = new List<string>();
        public ReportPages(Report report) { Report = report; }
    }

    public class ReportPage
    {
        public ReportPages Pages { get; }
        public int Index { get; }
        /// <summary>Position of the page's first record among all records.</summary>
        public int FirstRow { get; }
        public List<DataRow> Rows { get; }
        public ReportPage(ReportPages pages, int index, int firstRow, List<DataRow> rows)
        {
            Pages = pages; Index = index; FirstRow = firstRow; Rows = rows;
        }
    }
}
