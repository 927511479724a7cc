/*
 * Reads a graduate's rows from the graduation database by student code and name. It adds typed
 * copies of the birth and graduation dates and an issue number for each row, then previews the
 * certificate with or without the school name.
 */
using System;
using System.Data;

namespace PrjStudent.Print.Sotugyosei
{
    /// <summary>
    /// 卒業生の卒業証明書（帳票 31）の確認と印刷。卒業台帳（共有があればそちら）から生徒を読む。
    /// ReportSubNo 1：卒業高校名あり、2：なし。
    /// </summary>
    public class FormSg034Check : FormCheckList
    {
        public FormSg034Check(string pName) : base(pName)
        {
            Text = "卒業証明書（卒業生）確認";
        }

        protected override DataTable LoadTable()
        {
            // An empty student code matches rows whose code is empty or null. Single quotes are
            // doubled so they stay inside the SQL literals.
            string strSql = "select * from Sotugyo where "
                + (_printData.StudentCD == "" ? "(SeitoCode = '' Or SeitoCode Is Null)" : "SeitoCode = '" + _printData.StudentCD.Replace("'", "''") + "'")
                + " and Name = '" + _printData.Name.Replace("'", "''") + "'";
            DataTable table = Read(strSql, Ini.StaticDB.DBSotugyouPathName);
            table.Columns.Add("SeirekiBirthDayCast", typeof(DateTime));
            table.Columns.Add("HakkoNoCast", typeof(string));
            table.Columns.Add("SotugyodayCast", typeof(DateTime));
            // If HakkoNo does not parse, hakkoNo is 0 and no issue numbers are written.
            int.TryParse(_printData.HakkoNo, out int hakkoNo);
            for (int i = 0; i < table.Rows.Count; i++)
            {
                DataRow row = table.Rows[i];
                if (DateTime.TryParse(row["BirthdaySeireki"].ToString(), out DateTime birthday))
                {
                    row["SeirekiBirthDayCast"] = birthday;
                }
                if (DateTime.TryParse(row["SotugyoYMDSeireki"].ToString(), out DateTime sotugyoday))
                {
                    row["SotugyodayCast"] = sotugyoday;
                }
                if (_printData.PrtHakko && hakkoNo > 0)
                {
                    // Numbers count up by row, so a start of 120 over three rows gives 120, 121
                    // and 122.
                    row["HakkoNoCast"] = (hakkoNo + i).ToString();
                }
            }
            return table;
        }

        protected override void Print(DataTable table)
        {
            IReport iRep = new ClsReportFactory().CreateReportInstance(_printData.ReportNo);
            // ReportSubNo 1 picks the layout with the school name, and any other value picks the
            // one without it.
            iRep._reportPathName = _printData.ReportSubNo == 1 ? @"report\卒業生卒業証明書.rrpt" : @"report\卒業生卒業証明書（卒業校なし）.rrpt";
            ClsPreview.Show(iRep, _printData, table);
        }
    }
}
