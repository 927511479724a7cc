/*
 * Supplies the flagged Today and G_daihyo values plus G_name and Katei to a template whose
 * relative path has no default value.
 */
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report;

namespace PrjStudent.Print
{
    class ClsSotugyoSg01Report : IReport
    {
        /// <summary>
        /// This must be assigned before GetReportPathName is called, because Path.Combine throws
        /// ArgumentNullException on a null part.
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
            // Each flag that is false still adds its key with null, so the template sees the same
            // set of names either way.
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
        }
    }
}
