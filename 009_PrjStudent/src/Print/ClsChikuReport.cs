/*
 * Report whose layout path the caller assigns; the path is resolved against the startup folder,
 * and the only global-scope value is ChikuName, taken from the print data.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// クラス単集計一覧表（帳票 22）
    /// </summary>
    class ClsChikuReport : IReport
    {
        public string _reportPathName { get; set; }
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("ChikuName", printData.ChikuName);
        }
    }
}
