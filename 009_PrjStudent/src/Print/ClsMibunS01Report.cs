/*
 * Resolves its template path relative to the startup folder and copies eight values from a
 * ClsPrintData into the report's global scope, where the template reads them by key name.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsMibunS01Report : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "身分証明書.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        /// <summary>
        /// Report must already be set, because every line dereferences it.
        /// </summary>
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_jyuusyo", printData.G_jyuusyo);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            Report.GlobalScope.Add("G_tel", printData.G_Tel);
            Report.GlobalScope.Add("Katei", printData.Katei);
            // G_BarCD is a long, so this entry goes into the scope as a number rather than text.
            Report.GlobalScope.Add("BarCD", printData.G_BarCD);
            Report.GlobalScope.Add("Kubun", printData.G_Kubun);
            // This entry is added last, so a HakkoYMD that is not in yyyy/MM/dd form throws only
            // after the other seven entries are already in the scope.
            Report.GlobalScope.Add("Hakkobi", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
        }
    }
}
