using System;
using System.Data;
using System.IO;

namespace PrjDoc.Common
{
    /// <summary>
    /// The data table and the design file of each report.
    /// </summary>
    public static class ClsReport
    {
        /// <summary>
        /// An empty table with the columns that the report's design reads.
        /// </summary>
        public static DataTable GetReportDataTable(ReportName reportName)
        {
            var dataTable = new DataTable(reportName.ToString());
            switch (reportName)
            {
                case ReportName.配布先別文書一覧:
                    dataTable.Columns.Add("bango", typeof(long));
                    dataTable.Columns.Add("title", typeof(string));
                    dataTable.Columns.Add("haifuyymmdd", typeof(DateTime));
                    dataTable.Columns.Add("hsn", typeof(string));
                    dataTable.Columns.Add("jsn", typeof(string));
                    dataTable.Columns.Add("haifusaki", typeof(string));
                    dataTable.Columns.Add("edaban", typeof(long));
                    break;
            }
            return dataTable;
        }

        /// <summary>
        /// The design file: report\(report name).rrpt beside the program.
        /// </summary>
        public static string GetReportFilePath(ReportName reportName)
        {
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "report", reportName + ".rrpt");
        }
    }
}
