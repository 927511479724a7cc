/*
 * Prints one of eight templates chosen by reportNumber; every template gets the same three global
 * values and the rows of the given DataTable.
 */
using System.Windows.Forms;
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using System.IO;
using System.Data;

namespace PrjStaff2.Print
{
    /// <summary>
    ///  職員関係印刷
    /// </summary>
    public class ClsPrintSyokuinList : AbstractReport<DataTable, ClsSyokuinListGlobalData>
    {
        /// <summary>
        /// Same file as case 1; a fresh instance uses it when it gets a number outside 1–8.
        /// </summary>
        protected override string _reportPathName { get; set; } = "report\\職員名票（職員番号順）.rrpt";
        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));

            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsSyokuinListGlobalData globalData)
        {
            Report.GlobalScope.Add("G_name", globalData.G_name);
            // The key is Nen while the source property is G_Nen, so the key and the property name
            // differ here.
            Report.GlobalScope.Add("Nen", globalData.G_Nen);
            Report.GlobalScope.Add("Jyunjyo", globalData.Jyunjyo); // 2020.11.30  レポートに並び順のパラメータを追加する。

        }

        protected override string SetReport(int reportNumber)
        {
            // Unmatched numbers leave _reportPathName as the previous call set it. For example, if
            // one instance prints number 5 and then 9, the second call prints the case 5 file
            // again.
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\職員名票（職員番号順）.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\職員名票（教科順）.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\クラス担任票.rrpt";
                    break;
                case 4:
                    _reportPathName = "report\\学校要覧職員原稿（A4横）.rrpt";
                    break;
                case 5:
                    _reportPathName = "report\\職員住所録.rrpt";
                    break;
                case 6:
                    _reportPathName = "report\\職員録原稿（教育会館）.rrpt";
                    break;
                case 7:
                    _reportPathName = "report\\職員年齢等一覧.rrpt";
                    break;
                case 8:
                    _reportPathName = "report\\職員名票（職員番号順）職番有.rrpt";
                    break;
            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // A missing file triggers only this message; the method still returns the path.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }


    }
}
