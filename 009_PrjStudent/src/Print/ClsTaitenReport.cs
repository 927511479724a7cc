/*
 * Resolves its template relative to the startup folder and adds two values to the global scope:
 * Nen from the DateTime Nendo and Kubun from the long G_Kubun. Neither value is parsed or checked
 * here.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsTaitenReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "退学転出除籍者名簿（A4横）.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
             Report.GlobalScope.Add("Nen", printData.Nendo);
             Report.GlobalScope.Add("Kubun", printData.G_Kubun);
        }
    }
}
