// Stand-in for the report library (jp.co.systembase.report.data): the data a report is filled with.
using System;
using System.Data;

namespace jp.co.systembase.report.data
{
    public class ReportDataSource
    {
        public DataTable Table { get; }
        public ReportDataSource(DataTable table) { Table = table; }
    }

    /// <summary>Supplies the data of sub-groups; the plain stand-in renders the main records only.</summary>
    public class GroupDataProvider
    {
    }

    public class UnknownFieldException : Exception
    {
        public ReportDataSource DataSource { get; }
        public string Key { get; }
        public UnknownFieldException(ReportDataSource dataSource, string key)
            : base("unknown field: " + key)
        {
            DataSource = dataSource;
            Key = key;
        }
    }
}
