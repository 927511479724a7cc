/*
 * CreateColumn sets the three header labels, and CreateSQL pairs field i with the i-th of Code,
 * Name and Flag in the table named by the parameter; no NO column is written, so the index
 * argument is ignored.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// Converts department records. The code is numeric and the name and flag are copied as text.
    /// </summary>
    public class ConvGakka : AbstractConvert
    {
        public ConvGakka(ClsParameter param) : base(param)
        {

        }

        protected override void CreateColumn()
        {
            columns = new string[] {
                "No",
                "学科名",
                "Flag"
            };
        }

        /// <summary>
        /// Needs at least three fields; a shorter record throws IndexOutOfRangeException when
        /// indexed.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append("  Code ");
            build.Append(" ,Name ");
            build.Append(" ,Flag ");
            build.Append("    )Values( ");
            build.Append(ClsCommon.StrToInt(line[0]));
            build.Append("," + ClsDbSql.SqlEescape(line[1]));
            build.Append("," + ClsDbSql.SqlEescape(line[2]));
            build.Append(")");

            return build.ToString();
        }
    }
}
