/*
 * Builds a four-column INSERT of No, Code, Name and Etc from fields 0 to 3, each passed through
 * SqlEescape. ThroughCondition excludes rows whose field 1, written to Code, is null or empty. The
 * other three fields may be empty.
 */
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvSyokumei : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvSyokumei(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The headings follow the same order as fields 0 to 3 in CreateSQL.
            columns = new[]{
                "No.",
                "職CD",
                "職名",
                "備考"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  No ");       //--'No.'
            cSQL.Append(" ,Code ");     //--'職CD'
            cSQL.Append(" ,Name ");     //--'職名'
            cSQL.Append(" ,Etc ");      //--'備考'

            cSQL.Append("    )Values( ");
            // Values follow the column list one to one. A row with fewer than four fields throws
            // IndexOutOfRangeException at the first missing index.
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[1]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[2]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[3]));

            cSQL.Append(")");
            return cSQL.ToString();
        }

        /// <summary>
        /// 対象外条件
        /// </summary>
        /// <param name="line">処理対象行データ配列(カラムごと)</param>
        /// <returns>true:対象外 / false:処理対象</returns>
        protected override bool ThroughCondition(string[] line)
        {
            // 職CDは必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // The row is excluded when field 1, the value written to Code, is null or empty.
                return true;
            }

            return false;
        }

    }
}
