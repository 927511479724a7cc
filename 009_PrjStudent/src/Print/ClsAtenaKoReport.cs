/*
 * Address report with a default layout in the report folder, resolved under the startup folder.
 * CreateGlobalScopeAdd ignores the print data passed in and fills G_name and G_daihyo from the
 * global school name and headmaster name.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 宛名（校長用、帳票 29・33）
    /// </summary>
    class ClsAtenaKoReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "宛名.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("G_name", ClsGlobalVar._schoolName);
            Report.GlobalScope.Add("G_daihyo", ClsGlobalVar._headmasterName);
        }
    }
}
