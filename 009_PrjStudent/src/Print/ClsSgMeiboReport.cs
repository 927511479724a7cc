/*
 * Resolves its template under the startup folder and exposes G_name, G_daihyo and Katei to it as
 * global values. Report must be set before CreateGlobalScopeAdd is called.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSgMeiboReport : IReport
    {
        /// <summary>
        /// This is a relative path that GetReportPathName anchors at Application.StartupPath.
        /// </summary>
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業名簿確認.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            Report.GlobalScope.Add("Katei", printData.Katei);
        }
    }
}
