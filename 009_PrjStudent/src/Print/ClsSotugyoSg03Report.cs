/*
 * Fills the same global scope as ClsSotugyoS02Report, minus the Sotugyoday DateTime. That means
 * the flagged Today and G_daihyo entries, G_name, Katei, the other G_ values, and G_Sotugyoday as
 * English-culture text. Unlike that class, its relative template path has no default, so it must
 * be assigned before the path is read.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoSg03Report : IReport
    {
        /// <summary>
        /// This stays null until assigned. GetReportPathName passes it to Path.Combine, which
        /// throws ArgumentNullException on null.
        /// </summary>
        public string _reportPathName { get; set; }
        public string GetReportPathName()
        {
            return Path.Combine(Application.StartupPath, _reportPathName);
        }
        public Report Report { get; set; }
        public Report GetReport() { return Report; }
        public void CreateGlobalScopeAdd(ClsPrintData printData)
        {
            // When PrtHakkoYMD is false, Today is added as null and HakkoYMD is not parsed.
            if (printData.PrtHakkoYMD == true)
            {
                Report.GlobalScope.Add("Today", System.DateTime.ParseExact(printData.HakkoYMD, "yyyy/MM/dd", null));
            }
            else
            {
                Report.GlobalScope.Add("Today", null);
            }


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

            System.Globalization.CultureInfo English = new System.Globalization.CultureInfo("en-US");

            // SotugyoYMD is parsed only here and must be in yyyy/MM/dd form. The en-US culture
            // created above makes MMMM an English month name whatever the local culture is.
            System.DateTime dt = System.DateTime.ParseExact(printData.SotugyoYMD, "yyyy/MM/dd", null);
            Report.GlobalScope.Add("G_Sotugyoday", dt.ToString("MMMM d,yyyy", English));
            Report.GlobalScope.Add("G_citizenship", printData.G_citizenship);
            Report.GlobalScope.Add("G_Tel", printData.G_Tel);
            Report.GlobalScope.Add("G_postno", printData.G_Postno);
        }
    }
}
