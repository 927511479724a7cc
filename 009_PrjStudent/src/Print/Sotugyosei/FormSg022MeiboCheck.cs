/*
 * Prints the rows chosen in the shared check list: the head count is the row count, and the report
 * comes from the factory by report number.
 */
using System.Data;

namespace PrjStudent.Print.Sotugyosei
{
    /// <summary>
    /// 卒業生名簿（帳票 32）・宛名（帳票 33）の確認と印刷：検索された卒業生から選ぶ
    /// </summary>
    public class FormSg022MeiboCheck : FormCheckList
    {
        public FormSg022MeiboCheck(string pName) : base(pName)
        {
            Text = pName == "Meibo3" ? "宛名 確認" : "卒業生名簿 確認";
        }

        protected override void Print(DataTable table)
        {
            _printData.Ninzu = table.Rows.Count;
            ClsPreview.Show(new ClsReportFactory().CreateReportInstance(_printData.ReportNo), _printData, table);
        }
    }
}
