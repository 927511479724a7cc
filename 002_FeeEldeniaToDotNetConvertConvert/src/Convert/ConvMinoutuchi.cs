/*
 * Turns each row of an eleven-column CSV of notice text into one SQL INSERT for the table named in
 * the parameter object. CsvReader loads the rows, CreateColumn lists the expected headers, and
 * CreateSQL maps positions 0 to 10 onto the insert's columns in the same order.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;
using System.Text;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 未納通知書（マスタ）で使用するConvertクラス
    /// </summary>
    public class ConvMinoutuchi : AbstractConvert
    {
        public ConvMinoutuchi(ClsParameter param) : base(param) { }

        protected override void CreateColumn()
        {
            this.columns = new string[] { "本文ﾄｸﾞﾙ", "本文１", "本文２", "本文３", "本文４",
                "本文５", "本文６", "摘要ﾄｸﾞﾙ", "摘要１", "摘要２", "摘要３" };
        }

        /// <summary>
        /// The two toggle columns at positions 0 and 7 go through StrToInt, and the nine text
        /// columns go through SqlEescape. Column names and values pair by position, so both lists
        /// must change together.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder _sb = new StringBuilder();
            _sb.Append("Insert into " + this._param.TableName + " ( ");
            _sb.Append("  HonbunTogle ");
            _sb.Append(" ,Honbun01 ");
            _sb.Append(" ,Honbun02 ");
            _sb.Append(" ,Honbun03 ");
            _sb.Append(" ,Honbun04 ");
            _sb.Append(" ,Honbun05 ");
            _sb.Append(" ,Honbun06 ");
            _sb.Append(" ,TekiyoTogle ");
            _sb.Append(" ,Tekiyo01 ");
            _sb.Append(" ,Tekiyo02 ");
            _sb.Append(" ,Tekiyo03 ");
            _sb.Append("    )Values( ");

            _sb.Append(ClsCommon.StrToInt(line[0]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[2]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[3]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[4]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[5]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[6]));
            _sb.Append("," + ClsCommon.StrToInt(line[7]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[8]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[9]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[10]));
            _sb.Append(")");

            return _sb.ToString();
        }

        protected override void CsvReader()
        {
            // Reads the file without checking first that it exists, passing false as the second
            // argument to FileReadEx.
            this._dataList = NorriTra.CSV.ClsCsv.FileReadEx(this._param.CsvPathAndFileName, false);
        }
    }
}
