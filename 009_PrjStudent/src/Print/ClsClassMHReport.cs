/*
 * Report with a default layout file in the report folder, resolved against the startup folder.
 * CreateGlobalScopeAdd copies Gakunen, Kumi and Ninzu from the print data, so callers set Ninzu
 * before previewing, as FormM052ClassMHCheck does.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// クラス編成表・名票（帳票 25）
    /// </summary>
    class ClsClassMHReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "クラス名票.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Gakunen", printData.Gakunen);
            Report.GlobalScope.Add("Kumi", printData.Kumi);
            Report.GlobalScope.Add("Ninzu", printData.Ninzu);
        }
    }
}
