/*
 * Base class for the print classes. PrintPreview gets a template path from SetReport and loads it
 * into a new Report, which is stored in the Report property. It then calls CreateGlobalScopeAdd to
 * put header values into that report's global scope, fills the report with table rows through
 * PrintRowsDataAdd, and opens the pages in a modal preview. Subclasses override these hooks, which
 * read the Report property, so the hooks only work after PrintPreview has built the Report. Any
 * exception from these steps is caught and shown in an error dialog; it does not reach the caller.
 */
using jp.co.systembase.json;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using jp.co.systembase.report.renderer.gdi;
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace PrjStaff2.Print
{

    /// <typeparam name="Table">dataTable</typeparam>
    /// <typeparam name="Global">global</typeparam>
    public abstract class AbstractReport<Table, Global>
    {
        /// <summary>
        /// Each PrintPreview call replaces this, and the hook methods of that same call share it.
        /// </summary>
        protected Report Report { get; set; }

        /// <summary>
        /// Relative to Application.StartupPath; subclasses give it an initial value and reassign it
        /// in SetReport.
        /// </summary>
        protected virtual string _reportPathName { get; set; }

        public virtual int _skip { get; set; }

        /// <summary>
        /// 印刷準備
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="globalData"></param>
        /// <param name="reportNumber"></param>
        public virtual void PrintPreview(Table dt, Global globalData, int reportNumber = 1)
        {

            // Lookup, loading, filling and preview all run inside this try block, so a failure in
            // any step ends in the error dialog below.
            try
            {
                string path = SetReport(reportNumber);
                // Only an empty path stops here; a non-empty path to a missing file still goes on
                // to Json.Read.
                if (path == "")
                {
                    return;
                }

                Report = new Report(Json.Read(path));

                // This must follow the Report construction, because the hook writes to
                // Report.GlobalScope.
                CreateGlobalScopeAdd(globalData);

                ReportPages pages = PrintRowsDataAdd(dt);
                PreviewShow(pages); // SV-4015
            }
            catch (Exception ex)
            {
                MessageBox.Show(" 印刷中にエラーが発生しました。 " + ex.Message, "印刷エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Same steps as the overload above, except that the rows are filled together with the
        /// caller's GroupDataProvider.
        /// </summary>
        public virtual void PrintPreview(Table dt, GroupDataProvider dataProvider, Global globalData, int reportNumber = 1)
        {

            try
            {
                string path = SetReport(reportNumber);
                if (path == "")
                {
                    return;
                }

                Report = new Report(Json.Read(path));

                CreateGlobalScopeAdd(globalData);

                ReportPages pages = PrintRowsDataAdd(dt, dataProvider);
                PreviewShow(pages); // SV-4015
            }
            catch (Exception ex)
            {
                MessageBox.Show(" 印刷中にエラーが発生しました。 " + ex.Message, "印刷エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        protected virtual string SetReport(int reportNumber)
        {
            string path = "";

            // Here only report number 1 maps to a file. Any other number leaves path empty, which
            // shows the not-found message and makes PrintPreview return early.
            if (reportNumber == 1)
            {
                path = Path.Combine(Application.StartupPath, _reportPathName);
            }

            if (!System.IO.File.Exists(path))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return path;
        }

        protected virtual void CreateGlobalScopeAdd(Global globalData) { }
        protected virtual ReportPages PrintRowsDataAdd(Table dt)
        {
            // If Table is not a DataTable type, the as-cast yields null; the subclasses here all
            // use DataTable and override this method.
            Report.Fill(new ReportDataSource(dt as DataTable));
            return Report.GetPages();
        }

        protected virtual ReportPages PrintRowsDataAdd(Table dt, GroupDataProvider dataProvider)
        {
            Report.Fill(new ReportDataSource(dt as DataTable), dataProvider);
            return Report.GetPages();
        }

        protected virtual void PreviewShow(ReportPages pages)
        {
            // ShowDialog is modal, so PrintPreview returns only after the user closes the preview
            // window; StartUpZoomFit sets the initial view.
            new FmPrintPreview(new Printer(pages)) { StartUpZoomFit = true }.ShowDialog();
        }
    }
}
