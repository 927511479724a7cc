/*
 * Prints one of ten templates chosen by reportNumber and fills them with the DataTable rows. Three
 * header values go into global scope, one of them under two key spellings.
 */
using jp.co.systembase.report;
using jp.co.systembase.report.data;
using System.Data;
using System.IO;
using System.Windows.Forms;

namespace PrjStaff2.Print
{
    class ClsPrintSyukkinKyuuka : AbstractReport<DataTable, ClsSyukkinKyuukaGlobalData>
    {
        /// <summary>
        /// Unlike the other print classes, this has no initial value. If the first SetReport call
        /// on an instance gets a number outside 1–10, it stays null, and Path.Combine throws
        /// ArgumentNullException, which PrintPreview's catch turns into the error dialog.
        /// </summary>
        protected override string _reportPathName { get; set; }

        protected override ReportPages PrintRowsDataAdd(DataTable dt)
        {
            Report.Fill(new ReportDataSource(dt));
        
            return Report.GetPages();
        }

        protected override void CreateGlobalScopeAdd(ClsSyukkinKyuukaGlobalData globalData)
        {
            Report.GlobalScope.Add("G_Name", globalData.G_Name);
            Report.GlobalScope.Add("KijyunYMD", globalData.KijyunYMD);
            // The same SyokuCDKBN value is added under two keys that differ only in case, so a
            // lookup under either spelling finds it.
            Report.GlobalScope.Add("SyokuCDKBN", globalData.SyokuCDKBN);
            Report.GlobalScope.Add("SyokuCDKbn", globalData.SyokuCDKBN);
        }

        protected override string SetReport(int reportNumber)
        {
            // Cases 1–10 each assign a file; other numbers keep the previous value, as described
            // at _reportPathName.
            switch (reportNumber)
            {
                case 1:
                    _reportPathName = "report\\出勤簿表紙.rrpt";
                    break;
                case 2:
                    _reportPathName = "report\\休暇処理簿表紙.rrpt";
                    break;
                case 3:
                    _reportPathName = "report\\出勤簿（職員）.rrpt";
                    break;
                case 4:
                    _reportPathName = "report\\出勤簿（職員以外）.rrpt";
                    break;
                case 5:
                    _reportPathName = "report\\休暇処理簿（表）.rrpt";
                    break;
                case 6:
                    _reportPathName = "report\\休暇処理簿（裏）.rrpt";
                    break;
                case 7:
                    _reportPathName = "report\\インデックス（A4横）.rrpt";
                    break;
                case 8:
                    _reportPathName = "report\\インデックス（A4縦）2.rrpt";
                    break;
                case 9:
                    _reportPathName = "report\\インデックス（はがき横）.rrpt";
                    break;
                case 10:
                    _reportPathName = "report\\インデックス（はがき縦）2.rrpt";
                    break;
            }

            string reportPathName = Path.Combine(Application.StartupPath, _reportPathName);
            // Only shows the message; the path is still returned.
            if (!System.IO.File.Exists(reportPathName))
            {
                MessageBox.Show("印刷ファイルがみつかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return reportPathName;
        }
    }
}
