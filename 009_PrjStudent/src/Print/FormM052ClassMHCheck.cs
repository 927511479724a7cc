/*
 * Check form for the class name sheet. It queries one class, and also one grade unless
 * gakunenKanri applies, then prints the ticked rows as report 25 together with their count.
 */
using System.Data;

namespace PrjStudent.Print
{
    /// <summary>
    /// クラス名票（帳票 25）の確認と印刷：選んだ学年・組の生徒と担任
    /// </summary>
    public class FormM052ClassMHCheck : FormCheckList
    {
        public FormM052ClassMHCheck(string pName) : base(pName)
        {
            Text = "クラス名票 確認";
        }

        protected override DataTable LoadTable()
        {
            // gakunenKanri holds only for the 通信制 course with GakunenKanri set; in that case rows
            // join Class on the class name alone, and no grade filter is added.
            bool gakunenKanri = ClsGlobalVar._course == "通信制" && _printData.GakunenKanri;
            string strSql = "select seito.Gakunen as Gakunen,seito.Class as Class,SyssekiNo,Name,Syussinkou,Class.Tannin"
                + " from SeitoDaicyo as seito Left join Class"
                + (gakunenKanri ? " on seito.Class = Class.Class" : " on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class");
            ClsPrintUtility util = new ClsPrintUtility();
            if (!gakunenKanri)
            {
                // Values are quoted directly into the SQL text, with single quotes doubled.
                util.DbSetuzokusi(" seito.Gakunen = '" + _printData.Gakunen.Replace("'", "''") + "'");
            }
            util.DbSetuzokusi(" IfNull(seito.Class, '') = '" + _printData.Kumi.Replace("'", "''") + "'");
            return Read(strSql + util.GetWhere() + (ClsGlobalVar._sortSqlKey ?? "").Replace("Length(Class)", "Length(seito.Class)"));
        }

        protected override void Print(DataTable table)
        {
            // ReportNo is forced to 25, whatever the caller set.
            _printData.ReportNo = 25;
            _printData.Ninzu = table.Rows.Count;
            ClsPreview.Show(new ClsReportFactory().CreateReportInstance(_printData.ReportNo), _printData, table);
        }
    }
}
