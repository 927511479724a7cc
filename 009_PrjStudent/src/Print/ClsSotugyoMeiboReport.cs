/*
 * Resolves its template relative to the startup folder and gives it one global value, Nen, taken
 * from Nendo.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoMeiboReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業生名簿一覧.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // Nendo is already a DateTime, so no format check happens here.
            Report.GlobalScope.Add("Nen", printData.Nendo);
        }
    }
}
