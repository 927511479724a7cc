/*
 * Builds the global scope for its template from two dates, parsed from HakkoYMD and SotugyoYMD,
 * plus G_name, Katei and G_daihyo. The template path is resolved relative to the startup folder.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsMikomiS01Report : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業見込証明書.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // Both date strings must be in yyyy/MM/dd form. ParseExact throws FormatException on a
            // mismatch and ArgumentNullException on null, and either exception is raised before
            // any of the name fields are added.
            Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            Report.GlobalScope.Add("Sotugyoday", System.DateTime.ParseExact( printData.SotugyoYMD, "yyyy/MM/dd", null));
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("Katei", printData.Katei);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);            
        }
    }
}
