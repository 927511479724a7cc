/*
 * Report whose layout the caller supplies as a path relative to the startup folder; its global
 * scope gets one value, the print data's Nendo, under the key Nen.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 卒業時履修単位数チェックの欠課時表（帳票 42）
    /// </summary>
    class ClsKekkaSotuReport : IReport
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
            Report.GlobalScope.Add("Nen", printData.Nendo);
        }
    }
}
