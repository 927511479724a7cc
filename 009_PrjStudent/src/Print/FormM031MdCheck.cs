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

        protected override DataTable LoadTable()
        {
            ClsPrintUtility util = new ClsPrintUtility();
            if (!(ClsGlobalVar._course == "通信制" && _printData.GakunenKanri))
            {
                util.DbSetuzokusi(" Gakunen = '" + _printData.Gakunen.Replace("'", "''") + "'");
            }
            if (!string.IsNullOrEmpty(_printData.Kumi))
            {
                util.DbSetuzokusi(" Class = '" + _printData.Kumi.Replace("'", "''") + "'");
            }
            return Read("select * from SeitoDaicyo" + util.GetWhere() + ClsGlobalVar._sortSqlKey);
        }

        protected override void Print(DataTable table)
        {
            ClsPreview.Show(new ClsReportFactory().CreateReportInstance(_printData.ReportNo), _printData, table);
        }
    }
}
