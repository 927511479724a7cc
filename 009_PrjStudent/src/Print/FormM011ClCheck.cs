/*
 * Check form for the class list. LoadTable reads one class, optionally limited to one grade, with
 * Tannin and FukuTannin joined in from Class. Print picks a layout from ReportSubNo, records the
 * ticked head count and opens the preview.
 */
using System;
using System.Data;

namespace PrjStudent.Print
{
    /// <summary>
    /// 学級編成表（帳票 21）の確認と印刷：選んだ学年・組の生徒を読み、ReportSubNo のレイアウトで印刷する。
    /// </summary>
    public class FormM011ClCheck : FormCheckList
    {
        public FormM011ClCheck(string pName) : base(pName)
        {
            Text = "学級編成表 確認";
        }

        protected override DataTable LoadTable()
        {
            string strSql = "select SeitoCode,GakusekiNo,Gakka,seito.Gakunen as Gakunen,seito.Class as Class,SyssekiNo,Name,NameKana,SexCD"
                + ",SeirekiBirthDay,ZaigakuCD,Syussinkou,ParentName,ParentNamekana,PostNo,ParentAddress,Tel,KumiNo"
                + ",Class.Tannin,Class.FukuTannin from SeitoDaicyo as seito"
                + " Left join Class on seito.Gakunen = Class.Gakunen and seito.Class = Class.Class"
                + " Where IfNull(seito.Class, '') = @Class";
            // Without a Gakunen the query matches the class across all grades; the @Gakunen
            // parameter is still passed but is not referenced.
            if (_printData.Gakunen != null)
            {
                strSql += " And seito.Gakunen = @Gakunen";
            }
            // The shared sort clause is qualified with seito because both joined tables have a
            // Class column.
            strSql += (ClsGlobalVar._sortSqlKey ?? "").Replace("Length(Class)", "Length(seito.Class)");
            DataTable table = DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳, strSql, new System.Data.SQLite.SQLiteParameter("@Class", _printData.Kumi), new System.Data.SQLite.SQLiteParameter("@Gakunen", _printData.Gakunen));
            table.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
            foreach (DataRow row in table.Rows)
            {
                // Empty or unparsable birthdays leave the out value at DateTime.MinValue, which is
                // stored rather than skipped.
                DateTime.TryParse(row["SeirekiBirthDay"].ToString(), out DateTime birthday);
                row["SeirekiBirthDayCast"] = birthday;
            }
            return table;
        }

        protected override void Print(DataTable table)
        {
            IReport rpt = new ClsReportFactory().CreateReportInstance(_printData.ReportNo);
            // Values 2 and 3 select their own layout files; every other value, including 0, falls
            // back to the default file.
            switch (_printData.ReportSubNo)
            {
                case 2:
                    rpt._reportPathName = "report\\クラス名簿（B4横）.rrpt";
                    break;
                case 3:
                    rpt._reportPathName = "report\\クラス名簿（A4横）.rrpt";
                    break;
                default:
                    rpt._reportPathName = "report\\クラス名簿（A4縦）.rrpt";
                    break;
            }
            // Ninzu counts only the ticked rows, not the whole list.
            _printData.Ninzu = table.Rows.Count;
            ClsPreview.Show(rpt, _printData, table);
        }
    }
}
