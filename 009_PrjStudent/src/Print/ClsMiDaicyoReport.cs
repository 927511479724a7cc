/*
 * Resolves its template path against Application.StartupPath and adds Hakkobi, parsed from
 * HakkoYMD, and Kubun, the long G_Kubun, to the report's global scope.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsMiDaicyoReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "身分証明書発行台帳.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        /// <summary>
        /// Report must be assigned before this call, and HakkoYMD must match yyyy/MM/dd or
        /// ParseExact throws.
        /// </summary>
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Hakkobi", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            Report.GlobalScope.Add("Kubun", printData.G_Kubun);
        }
    }
}
