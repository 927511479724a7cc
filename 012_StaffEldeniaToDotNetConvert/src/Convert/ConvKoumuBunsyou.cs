/*
 * Writes one row as an INSERT of field 0 into Code and field 1 into Bunsyou in the parameter's
 * table, passing both through SqlEescape. This class has no ThroughCondition override, so whatever
 * exclusion rule AbstractConvert supplies applies to these rows.
 */
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvKoumuBunsyou : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvKoumuBunsyou(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The heading order matches the value order in CreateSQL.
            columns = new[]{
                "No.",
                "校務分掌"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Code ");        //--No.
            cSQL.Append(" ,Bunsyou ");    //--校務分掌

            cSQL.Append("    )Values( ");
            // The first value has no leading comma; any fields after index 1 are ignored.
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[1]));

            cSQL.Append(")");
            return cSQL.ToString();
        }

    }
}
