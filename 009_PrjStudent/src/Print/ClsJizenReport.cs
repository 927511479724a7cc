/*
 * Report with a default layout in the report folder, resolved against the startup folder, whose
 * global scope takes five values from the print data.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 卒業予定者事前調査（帳票 2411）
    /// </summary>
    class ClsJizenReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業予定者事前調査.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Teisyutu", printData.Teisyutu);
            Report.GlobalScope.Add("Katei", printData.Katei);
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            // Key and property names differ here; the layout expects ParentNamePrint, and the
            // print data holds IsParentNamePrint.
            Report.GlobalScope.Add("ParentNamePrint", printData.IsParentNamePrint);
        }
    }
}
