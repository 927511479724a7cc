/*
 * Prints one of three templates chosen by reportNumber; all three share the same fill step and the
 * single global value Kijyunbi.
 */
using System.Data;
using System.Windows.Forms;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using System.IO;
using jp.co.systembase.json;
using jp.co.systembase.report.renderer.gdi;

namespace PrjStaff2.Print
{
    public class ClsPrintHuyou : AbstractReport<DataTable, ClsHuyouGlobalData>
    {
        /// <summary>
        /// Same file as case 1 of SetReport, so a fresh instance uses it when it gets an unmatched
        /// number.
        /// </summary>
        protected override string _reportPathName { get; set; } = "report\\扶養者一覧.rrpt";
        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));

            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsHuyouGlobalData globalData)
        {
            Report.GlobalScope.Add("Kijyunbi", globalData.Kijyunbi);
        }

        protected override string SetReport(int reportNumber)
        {
            // Numbers outside 1–3 match no case and keep whatever _reportPathName held before:
            // either this initial value or the file of the last valid number.
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\扶養者一覧.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\扶養者年齢一覧.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\扶養手当額一覧.rrpt";
                    break;

            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // A missing file only shows a message; the path is returned anyway.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }
}
