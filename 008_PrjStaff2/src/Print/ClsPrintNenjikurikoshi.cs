/*
 * Prints one of three templates selected by reportNumber, with seven string values in global scope
 * and the table rows filled as data.
 */
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace PrjStaff2.Print
{
    class ClsPrintNenjiKurikoshi : AbstractReport<DataTable, ClsNenjikurikoshiGlobalData>
    {
        /// <summary>
        /// Equals the file for case 1 and the default case. SetReport always reassigns it, so it
        /// only matters before the first call.
        /// </summary>
        protected override string _reportPathName { get; set; } = "report\\年次休暇繰越一覧.rrpt";
                                                                              
        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));
        
            return Report.GetPages();
        }

        /// <summary>
        /// The keys repeat the property names exactly, including the lower-case n in G_name, which
        /// differs from the G_Name key used by several other print classes.
        /// </summary>
        protected override void CreateGlobalScopeAdd(ClsNenjikurikoshiGlobalData globalData)
        {
            Report.GlobalScope.Add("NendoStart", globalData.NendoStart);
            Report.GlobalScope.Add("G_name", globalData.G_name);
            Report.GlobalScope.Add("Gengo", globalData.Gengo);
            Report.GlobalScope.Add("Kessai01", globalData.Kessai01);
            Report.GlobalScope.Add("Kessai02", globalData.Kessai02);
            Report.GlobalScope.Add("Kessai03", globalData.Kessai03);
            Report.GlobalScope.Add("Kessai04", globalData.Kessai04);
        }

        protected override string SetReport(int reportNumber)
        {
            // The default branch sends any number other than 2 or 3, including 0 and negatives, to
            // the same file as case 1. Unlike the other print classes, this never keeps a previous
            // value.
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\年次休暇繰越一覧.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\年次休暇繰越整理簿.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\年次休暇繰越整理簿_異動用.rrpt";
                    break;
                default:
                    _reportPathName = "report\\年次休暇繰越一覧.rrpt";
                    break;

            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // Shows the message only; the path is returned, and loading still goes ahead.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }
}
