/*
 * Converts one row holding a school code and name into an INSERT for the configured table.
 * CreateColumn names the two input fields, and CreateSQL emits Code and Name in that order.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 出身校変換
    /// </summary>
    public class ConvSyussinko : AbstractConvert
    {
        public ConvSyussinko(ClsParameter param) : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new string[] { "番号", "学校名" };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder sql = new StringBuilder();
            sql.Append("Insert into " + this._param.TableName + " ( ");
            sql.Append("  Code ");
            sql.Append(" ,Name ");
            sql.Append("    )Values( ");

            // The code goes through ClsCommon.StrToInt and is appended without quoting, while the
            // name goes through ClsDbSql.SqlEescape.
            sql.Append(ClsCommon.StrToInt(line[0]));
            sql.Append("," + ClsDbSql.SqlEescape(line[1]));

            sql.Append(")");

            return sql.ToString();
        }
    }
}
