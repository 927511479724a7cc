/*
 * Fills the global scope with HakkoNo, two optional dates (Date and Today) and three G_ values.
 * Each optional entry is added as null when switched off, so its key always exists for the
 * template.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    public class ClsTeikiReport : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "定期券購入申込書.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // Trim is called with no null check, so HakkoNo must be non-null. A whitespace-only
            // value such as "  " counts as blank and becomes null.
            if (printData.HakkoNo.Trim() != "")
            {
                // The stored value is the untrimmed original.
                Report.GlobalScope.Add("HakkoNo", printData.HakkoNo);
            }
            else
            {
                Report.GlobalScope.Add("HakkoNo", null);
            }

            // SiyoYMD is parsed only when PrtSiyo is true, and in that case it must be in
            // yyyy/MM/dd form.
            if (printData.PrtSiyo == true)
            {
                Report.GlobalScope.Add("Date", System.DateTime.ParseExact(printData.SiyoYMD, "yyyy/MM/dd", null));
            }
            else
            {
                Report.GlobalScope.Add("Date", null);
            }

            if (printData.PrtHakko == true)
            {
                Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            }
            else
            {
                Report.GlobalScope.Add("Today", null);
            }

            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("G_jyuusyo", printData.G_jyuusyo);
            Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
        }
    }
}
