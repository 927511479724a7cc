/*
 * Report whose layout the caller chooses by setting the path; G_name comes from the global school
 * name, and the print data given to CreateGlobalScopeAdd is not read.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 異動者一覧（帳票 26）。レイアウトは呼び出し元が決める。
    /// </summary>
    class ClsIdoReport : IReport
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
            Report.GlobalScope.Add("G_name", ClsGlobalVar._schoolName);
        }
    }
}
