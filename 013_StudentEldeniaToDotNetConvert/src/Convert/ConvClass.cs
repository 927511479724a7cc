/*
 * Builds an SQL INSERT from one input line, putting grade, class, index number, homeroom teacher
 * and assistant teacher into the table named in the parameters; CreateColumn lists the five
 * headings in the same order as the values.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// クラス（学年・クラスごとの担任、副担任）の変換
    /// </summary>
    public class ConvClass : AbstractConvert
    {
        public ConvClass(ClsParameter param) : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new string[] {
                "学年",
                "クラス",
                "索引No",
                "担任",
                "副担任"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append("  Gakunen ");
            build.Append(" ,Class ");
            build.Append(" ,SakuinNo ");
            build.Append(" ,Tannin ");
            build.Append(" ,FukuTannin ");
            build.Append("    )Values( ");
            build.Append(ClsDbSql.SqlEescape(line[0]));
            // Fields 0 to 4 fill the five columns in order, and each goes through SqlEescape; a
            // line with fewer than five fields throws IndexOutOfRangeException, and any extra
            // fields are ignored.
            for (int i = 1; i < 5; i++)
            {
                build.Append("," + ClsDbSql.SqlEescape(line[i]));
            }
            build.Append(")");

            return build.ToString();
        }
    }
}
