/*
 * Check form that prints the ticked rows with the report the factory returns for ReportNo; it does
 * not override LoadTable, so its rows must come through pTable.
 */
using System.Data;

namespace PrjStudent.Print
{
    /// <summary>
    /// 身分証明書発行台帳（帳票 23）の確認と印刷：選んだ学年（学年管理しない時は全学年）・組の生徒
    /// </summary>
    public class FormM031MdCheck : FormCheckList
    {
        public FormM031MdCheck(string pName) : base(pName)
        {
            Text = "身分証明書発行台帳 確認";
        }

        protected override void Print(DataTable table)
        {
            ClsPreview.Show(new ClsReportFactory().CreateReportInstance(_printData.ReportNo), _printData, table);
        }
    }
}
