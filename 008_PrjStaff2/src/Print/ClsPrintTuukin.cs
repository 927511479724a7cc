/*
 * Prints one of three templates selected by reportNumber, with two global values, G_Name and Nen,
 * and the DataTable rows.
 */
using jp.co.systembase.json;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace PrjStaff2.Print
{
    public class ClsPrintTuukin : AbstractReport<DataTable, ClsTuukinGlobalData>
    {

        /// <summary>
        /// This is the case 2 file, not case 1. The default reportNumber of 1 selects the file
        /// ending in 2, and this initial value applies only when a fresh instance gets a number
        /// outside 1–3.
        /// </summary>
        protected override string _reportPathName { get; set; } = "report\\通勤の事実確認簿.rrpt";

        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));
        
            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsTuukinGlobalData globalData)
        {
            Report.GlobalScope.Add("G_Name", globalData.G_Name);
            // The key Nen is filled from G_Nen.
            Report.GlobalScope.Add("Nen", globalData.G_Nen);
        }

        protected override string SetReport(int reportNumber)
        {
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\通勤の事実確認簿2.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\通勤の事実確認簿.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\通勤事実一覧表.rrpt";
                    break;

            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // Shows a message only; the path is returned either way.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }
}
