/*
 * Prints a single fixed template with four string header values in global scope and the DataTable
 * rows as data; reportNumber has no effect here.
 */
using System.Data;
using System.IO;
using System.Windows.Forms;
using jp.co.systembase.report.data;

namespace PrjStaff2.Print
{
    /// <summary>
    /// 勤務状況報告書 印刷
    /// SV-4660
    /// </summary>
    public class ClsPrintKinmuJyouKyou : AbstractReport<DataTable, ClsKinmuJyoukyouGlobalData>
    {
        protected override jp.co.systembase.report.ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));

            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsKinmuJyoukyouGlobalData globalData)
        {
            // globalData must not be null; each of its four properties is added under its own
            // name.
            Report.GlobalScope.Add("G_Name", globalData.G_Name);
            Report.GlobalScope.Add("G_KoucyoName", globalData.G_KoucyoName);
            Report.GlobalScope.Add("KinmuDay", globalData.KinmuDay);
            Report.GlobalScope.Add("G_Seiri", globalData.G_Seiri);

        }

        protected override string _reportPathName { get; set; } = "report\\教職員勤務状況報告書.rrpt";

        protected override string SetReport(int reportNumber)
        {
            // This is reassigned on every call whatever reportNumber is, so every report number
            // prints this same template.
            _reportPathName = "report\\教職員勤務状況報告書.rrpt";

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // A missing file only shows the message; the path is still returned, and PrintPreview
            // goes on to load it.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }

    public class ClsKinmuJyoukyouGlobalData
    {
        public string G_Name { get; set; }
        public string G_KoucyoName { get; set; }
        public string KinmuDay { get; set; }
        public string G_Seiri { get; set; }
    }
}
