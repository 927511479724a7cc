/*
 * Check form that prints the ticked rows with the report for ReportNo, switching to the 単票 layout
 * file when ReportNo is 2422, and sets Ninzu to the ticked count before previewing.
 */
using System.Data;

namespace PrjStudent.Print.Sotugyo
{
    /// <summary>
    /// 卒業証書浄書用原稿の確認と印刷（帳票 2421 一覧、2422 単票）
    /// </summary>
    public class FormS031JyousyoCheck : FormCheckList
    {
        public FormS031JyousyoCheck(string pName) : base(pName)
        {
            Text = "卒業証書浄書用原稿 確認";
        }

        protected override void Print(DataTable table)
        {
            IReport iReport = new ClsReportFactory().CreateReportInstance(_printData.ReportNo);
            if (_printData.ReportNo == 2422)
            {
                iReport._reportPathName = @"report\卒業証書浄書用原稿（単票）.rrpt";
            }
            _printData.Ninzu = table.Rows.Count;
            ClsPreview.Show(iReport, _printData, table);
        }
    }
}
