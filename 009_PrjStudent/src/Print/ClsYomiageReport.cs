/*
 * Resolves its template relative to the startup folder and adds two values to the global scope:
 * Katei, and Sotugyoubi parsed from SotugyoYMD.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsYomiageReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業生読み上げ名簿.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Katei", printData.Katei);
            // No flag guards this parse, so a SotugyoYMD that is not in yyyy/MM/dd form throws
            // FormatException.
            Report.GlobalScope.Add("Sotugyoubi", System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null));
            
        }
    }
}
