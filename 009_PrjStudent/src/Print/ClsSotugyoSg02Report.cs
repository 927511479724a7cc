/*
 * Resolves its template under the startup folder and exposes only G_name to it. Report must
 * already be assigned when CreateGlobalScopeAdd runs.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoSg02Report : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業生名簿.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("G_name", printData.G_name);
        }
    }
}
