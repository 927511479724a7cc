/*
 * Report with a default layout in the report folder. Only Ninzu comes from the print data; Katei,
 * G_name and G_daihyo are taken from the global course, school and headmaster values, so
 * print-data fields with those names are ignored.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 卒業証書浄書用原稿（帳票 2421 一覧、2422 単票）
    /// </summary>
    class ClsJyousyoReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業証書浄書用原稿.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Ninzu", printData.Ninzu);
            Report.GlobalScope.Add("Katei", ClsGlobalVar._course);
            Report.GlobalScope.Add("G_name", ClsGlobalVar._schoolName);
            Report.GlobalScope.Add("G_daihyo", ClsGlobalVar._headmasterName);
        }
    }
}
