/*
 * Fills its template's global scope with Today, Sotugyoday, G_name, Katei and G_daihyo. Today and
 * G_daihyo can each be switched to null by a flag in ClsPrintData.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoS01Report : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業証明書.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // When PrtHakkoYMD is false, the key is still added with null, so Today is defined
            // either way. In that case HakkoYMD is not parsed at all.
            if (printData.PrtHakkoYMD == true)
            {
                Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            }
            else            
            {
                Report.GlobalScope.Add("Today", null);
            }

            // No flag guards this parse, so SotugyoYMD must always be a valid yyyy/MM/dd string.
            Report.GlobalScope.Add("Sotugyoday", System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null));
            
            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("Katei", printData.Katei);
            // When Prtkoucyo is false, G_daihyo is stored as null rather than omitted.
            if (printData.Prtkoucyo == true)
            {
                Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            }
            else
            {
                Report.GlobalScope.Add("G_daihyo", null);
            }           
        }
    }
}
