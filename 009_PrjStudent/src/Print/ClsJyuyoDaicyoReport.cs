/*
 * Report with a default layout in the report folder that fills four global-scope values from the
 * print data, turning the graduation date string into a DateTime first.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    /// <summary>
    /// 卒業証書授与台帳（帳票 2431）
    /// </summary>
    class ClsJyuyoDaicyoReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業証書授与台帳.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            Report.GlobalScope.Add("Katei", printData.Katei);
            // SotugyoYMD must match yyyy/MM/dd under the current culture, which is how
            // FormSotugyoPrintBase writes it; any other form makes ParseExact throw before the
            // preview opens.
            Report.GlobalScope.Add("Sotugyoubi", System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null));
            Report.GlobalScope.Add("SotugyoKaisu", printData.SotugyoKaisu);
            Report.GlobalScope.Add("G_name", printData.G_name);
        }
    }
}
