// Stand-in for the report library (jp.co.systembase.report.data): the data a report is filled with.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;

namespace jp.co.systembase.report.data
{
    public interface IReportDataSource
    {
        int Size();
        object Get(int i, string key);
        /// <summary>The field names, in order.</summary>
        IList<string> Keys();
    }

    public interface IGroupDataProvider
    {
        IReportDataSource GetDataSource(string groupId);
    }

    public class ReportDataSource : IReportDataSource
    {
        public DataTable Table { get; }
        public ReportDataSource(DataTable table) { Table = table; }
        public int Size() => Table.Rows.Count;
        public object Get(int i, string key)
        {
            if (!Table.Columns.Contains(key)) throw new UnknownFieldException(this, key);
            var v = Table.Rows[i][key];
            return v is DBNull ? null : v;
        }
        public IList<string> Keys()
        {
            var l = new List<string>();
            foreach (DataColumn c in Table.Columns) l.Add(c.ColumnName);
            return l;
        }
    }

    /// <summary>Preview data of the designer: data(groupId) = {"cols": [names], "data": [[values]]}.</summary>
    public class PreviewDataSource : IReportDataSource
    {
        readonly ArrayList cols = new ArrayList();
        readonly ArrayList rows = new ArrayList();
        public PreviewDataSource(string groupId, Hashtable data)
        {
            if (data?[groupId] is Hashtable d)
            {
                if (d["cols"] is ArrayList c) cols = c;
                if (d["data"] is ArrayList r) rows = r;
            }
        }
        public int Size() => rows.Count;
        public object Get(int i, string key)
        {
            int c = cols.IndexOf(key);
            if (c < 0) throw new UnknownFieldException(this, key);
            var row = rows[i] as ArrayList;
            return row != null && c < row.Count ? row[c] : null;
        }
        public IList<string> Keys()
        {
            var l = new List<string>();
            foreach (var c in cols) l.Add(Convert.ToString(c));
            return l;
        }
    }

    /// <summary>One record with no fields: every field reads as Nothing.</summary>
    public class DummyDataSource : IReportDataSource
    {
        static readonly DummyDataSource instance = new DummyDataSource();
        public static DummyDataSource GetInstance() => instance;
        public int Size() => 1;
        public object Get(int i, string key) => null;
        public IList<string> Keys() => new List<string>();
    }

    /// <summary>The data of sub-groups, by group id.</summary>
    public class GroupDataProvider : IGroupDataProvider
    {
        public Dictionary<string, IReportDataSource> GroupDataMap { get; } = new Dictionary<string, IReportDataSource>();
        public IReportDataSource GetDataSource(string groupId) =>
            groupId != null && GroupDataMap.TryGetValue(groupId, out var d) ? d : null;
    }

    public class UnknownFieldException : Exception
    {
        public IReportDataSource DataSource { get; }
        public string Key { get; }
        public UnknownFieldException(IReportDataSource dataSource, string key)
            : base("unknown field: " + key)
        {
            DataSource = dataSource;
            Key = key;
        }
    }
}
