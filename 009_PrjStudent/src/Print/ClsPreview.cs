/*
 * Turns a report object, print data and a data table into a modal preview. It loads the JSON
 * layout, lets the report fill its global scope, converts blank values to nulls, fills the report,
 * and then attaches image loaders for optional photos and for the school seal.
 */
using System.Data;
using jp.co.systembase.json;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer;
using jp.co.systembase.report.renderer.gdi;
using jp.co.systembase.report.renderer.gdi.imageloader;

namespace PrjStudent.Print
{
    /// <summary>
    /// 帳票を作ってプレビューを開く（既存の印刷画面と同じ手順：レイアウト読込、GlobalScope、
    /// 空白を NULL に、Fill、写真と校印の ImageMap）
    /// </summary>
    public static class ClsPreview
    {
        public static void Show(IReport iReport, ClsPrintData printData, DataTable table, ImageMap photos = null)
        {
            ReportSetting setting = new ReportSetting();
            setting.Logger = new MyReportLogger();
            // Report must be assigned before CreateGlobalScopeAdd, which writes into
            // Report.GlobalScope.
            iReport.Report = new Report(Json.Read(iReport.GetReportPathName()), setting);
            iReport.CreateGlobalScopeAdd(printData);
            Report report = iReport.Report;

            // This must run before Fill, which reads the table's rows.
            Sotugyo.ClsPrintGlobal.PrintData_SpaceToNull(table);
            report.Fill(new ReportDataSource(table));
            Printer printer = new Printer(report.GetPages());
            if (photos != null)
            {
                printer.ImageLoaderMap.Add("image", new GdiImageLoader(photos));
            }
            ImageMap kouin = new ClsImageMap().GetKouinImageMap(table);
            // The seal loader is registered only when the seal file exists, because otherwise the
            // map has Count 0.
            if (kouin.Count > 0)
            {
                printer.ImageLoaderMap.Add("kouinImage", new GdiImageLoader(kouin));
            }
            using (FmPrintPreview viewer = new FmPrintPreview(printer))
            {
                viewer.StartUpZoomFit = true;
                viewer.ShowDialog();
            }
        }
    }
}
