/*
 * Converts one two-field row into an INSERT of a code and a name for the parameter's table,
 * escaping both values with SqlEescape. ThroughCondition excludes rows whose name field, index 1,
 * is null or empty, so a row with a code but no name is marked excluded.
 */
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvKatei : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvKatei(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The two headings follow the same order as field 0 (Code) and field 1 (Katei) in
            // CreateSQL.
            columns = new[]{
                "No.",
                "課程"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Code ");    //--No.
            cSQL.Append(" ,Katei ");    //--課程

            cSQL.Append("    )Values( ");
            // The first value has no leading comma; the second one carries it.
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[1]));

            cSQL.Append(")");
            return cSQL.ToString();
        }
        protected override bool ThroughCondition(string[] line)
        {
            // 名称は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // Only field 1 is checked, so an empty code with a name still passes.
                return true;
            }

            return false;
        }

    }
}
