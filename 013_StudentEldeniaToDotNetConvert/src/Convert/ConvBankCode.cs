/*
 * Turns one split record of bank data into a SQL INSERT: CreateColumn sets the three header labels
 * in the inherited columns array, and CreateSQL writes the first two fields through SqlEescape
 * into BankCD and Bank and the caller's index into NO, targeting the table named by the
 * parameter's TableName.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{

    /// <summary>
    ///  BankCode.datを変換する
    /// </summary>
    public class ConvBankCode : AbstractConvert
    {

        public ConvBankCode(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            columns = new string[] { "金融ｺｰﾄﾞ", "金融名", "NO" };
        }

        /// <summary>
        /// SQL文作成
        /// </summary>
        /// <param name="line"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder build = new StringBuilder();
            build.Clear();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append(" BankCD ");
            build.Append(" ,Bank ");
            build.Append(" ,NO ");
            build.Append("    )Values( ");
            build.Append(ClsDbSql.SqlEescape(line[0]));
            build.Append("," + ClsDbSql.SqlEescape(line[1]));
            // The index is appended as a bare number, so it is 0 when the caller omits the
            // argument.
            build.Append("," + index);
            build.Append(")");

            return build.ToString();
        }
    }
}
