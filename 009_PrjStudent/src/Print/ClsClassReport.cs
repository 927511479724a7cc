/*
 * Report whose default layout is one file in the report folder, which callers may replace before
 * previewing; CreateGlobalScopeAdd copies six print-data values into the global scope.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 学級編成表（帳票 21）。レイアウトは呼び出し元が ReportSubNo で選ぶ。
    /// </summary>
    class ClsClassReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "クラス名簿（A4縦）.rrpt");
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
            Report.GlobalScope.Add("Tannin", printData.Tannin);
            Report.GlobalScope.Add("Fukutannin", printData.Fukutannin);
            // The key differs from the property: the layout reads Kubun, while the print data
            // holds it as G_Kubun.
            Report.GlobalScope.Add("Kubun", printData.G_Kubun);
        }
    }
}
