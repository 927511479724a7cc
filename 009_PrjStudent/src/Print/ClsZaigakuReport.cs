/*
 * Adds HakkoNo, an optional Today, G_name, G_daihyo and Katei to its template's global scope.
 * Blank or switched-off values go in as null rather than being left out.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    public class ClsZaigakuReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "在学証明書.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // HakkoNo must not be null, because Trim is called on it directly. A blank or
            // whitespace-only value stores null instead.
            if (printData.HakkoNo.Trim() != "")
            {
                Report.GlobalScope.Add("HakkoNo", printData.HakkoNo);
            }
            else
            {
                Report.GlobalScope.Add("HakkoNo", null);
            }

            // HakkoYMD is parsed only when PrtHakko is true, so it may be empty otherwise. When
            // the flag is true, it must match yyyy/MM/dd.
            if (printData.PrtHakko == true)
            {
                Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));

            }
            else
            {
                Report.GlobalScope.Add("Today", null);
            }

            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            Report.GlobalScope.Add("Katei", printData.Katei);
        }
    }
}
