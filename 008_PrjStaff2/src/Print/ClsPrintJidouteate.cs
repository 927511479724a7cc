/*
 * Prints one of six templates selected by reportNumber, with eight header values in global scope.
 * Unlike the other print classes, it also overrides the overload that takes a GroupDataProvider,
 * so callers can fill rows with that provider through the second PrintPreview overload.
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
    class ClsPrintJidouteate : AbstractReport<DataTable, ClsJidouteateGlovalData>
    {
        protected override string _reportPathName { get; set; } = "report\\受給者台帳（表）.rrpt";

        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));

            return Report.GetPages();
        }

        /// <summary>
        /// Passes the caller's GroupDataProvider to Fill along with the rows; the base version does
        /// the same after an as-cast, which this override skips.
        /// </summary>
        protected override ReportPages PrintRowsDataAdd(DataTable dt, GroupDataProvider dataProvider)
        {
            Report.Fill(new ReportDataSource(dt), dataProvider);

            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsJidouteateGlovalData globalData)
        {
            // G_GakkoNo and SikyuTuki are added as int and the dates as DateTime, keeping their
            // own types rather than being turned into text.
            Report.GlobalScope.Add("G_GakkoNo", globalData.G_GakkoNo);
            Report.GlobalScope.Add("G_Name", globalData.G_Name);
            Report.GlobalScope.Add("G_KoucyoName", globalData.G_KoucyoName);
            Report.GlobalScope.Add("G_HassoDay", globalData.G_HassoDay);
            Report.GlobalScope.Add("NendoStart", globalData.NendoStart);
            Report.GlobalScope.Add("NendoEnd", globalData.NendoEnd);
            Report.GlobalScope.Add("SikyuTuki", globalData.SikyuTuki);
            Report.GlobalScope.Add("SikyuYMD", globalData.SikyuYMD);
        }

        protected override string SetReport(int reportNumber)
        {
            // Numbers outside 1–6 keep the previous _reportPathName; on a new instance that is the
            // initial value, the same file as case 1.
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\受給者台帳（表）.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\受給者台帳（裏）.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\児童手当計算表.rrpt";
                    break;
                case 4:
                    _reportPathName = "report\\児童手当支給内訳書.rrpt";
                    break;
                case 5:
                    _reportPathName = "report\\児童手当支給内訳書_臨時支払い.rrpt";
                    break;
                case 6:
                    _reportPathName = "report\\支払通知書（日付指定）.rrpt";
                    break;

            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // The missing-file message does not stop the method; the path still goes back to
            // PrintPreview.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }
}
