/*
 * Report with no default layout, so the caller sets the path; it is resolved under the startup
 * folder, and the print data's G_name and G_daihyo are passed to the layout's global scope.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 合格通知書（帳票 6）
    /// </summary>
    class ClsGoukakuReport : IReport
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
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
        }
    }
}
