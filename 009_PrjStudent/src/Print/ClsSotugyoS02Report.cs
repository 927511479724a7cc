/*
 * Builds the same flagged Today and G_daihyo entries, Sotugyoday, G_name and Katei as
 * ClsSotugyoS01Report. It also adds G_schoolname, G_address, G_headmasterName, G_course,
 * G_citizenship, G_Tel, G_postno, and G_Sotugyoday, which is SotugyoYMD rendered as
 * English-culture text.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoS02Report : IReport
    {
        public string _reportPathName { get; set; } = Path.Combine(@"report\", "卒業証明書（英語）.rrpt");
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // When PrtHakkoYMD is false, Today is stored as null so the key exists either way, and
            // HakkoYMD is left unparsed.
            if (printData.PrtHakkoYMD == true)
            {
                Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            }
            else
            {
                Report.GlobalScope.Add("Today", null);
            }

            // SotugyoYMD is parsed twice, here and again below for the text form, so it must be
            // valid yyyy/MM/dd whatever the flags are.
            Report.GlobalScope.Add("Sotugyoday", System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null));

            Report.GlobalScope.Add("G_name", printData.G_name);
            Report.GlobalScope.Add("Katei", printData.Katei);
            if (printData.Prtkoucyo == true)
            {
                Report.GlobalScope.Add("G_daihyo", printData.G_daihyo);
            }
            else
            {
                Report.GlobalScope.Add("G_daihyo", null);
            }

            Report.GlobalScope.Add("G_schoolname", printData.G_schoolname);
            Report.GlobalScope.Add("G_address", printData.G_address);
            Report.GlobalScope.Add("G_headmasterName", printData.G_headmasterName);
            Report.GlobalScope.Add("G_course", printData.G_course);

            // A fixed en-US culture keeps the month name in English regardless of the machine's
            // culture.
            System.Globalization.CultureInfo English = new System.Globalization.CultureInfo("en-US");

            System.DateTime dt = System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null);
            // MMMM gives the full month name and d gives the day without a leading zero. The
            // pattern puts no space after the comma.
            Report.GlobalScope.Add("G_Sotugyoday", dt.ToString("MMMM d,yyyy", English));
            Report.GlobalScope.Add("G_citizenship", printData.G_citizenship);
            Report.GlobalScope.Add("G_Tel", printData.G_Tel);
            Report.GlobalScope.Add("G_postno", printData.G_Postno);
        }
    }
}
