/*
 * Builds a two-column INSERT in which the code in field 0 is reformatted to at least two digits
 * before escaping, and field 1 is written as the Zokugara name. ThroughCondition excludes rows
 * whose field 1 is null or empty.
 */
using TalvaTia.SYS;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvZokugara : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvZokugara(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new[]{
                "No.",
                "続柄"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Code ");        //--'No.'
            cSQL.Append(" ,Zokugara ");    //--'続柄'

            cSQL.Append("    )Values( ");
            var tString = line[0];
            // The text is parsed to an int and then formatted with "00". A parsed value of 3
            // becomes "03", 12 stays "12", and 123 gives "123". The result is then quoted by
            // SqlEescape, so Code holds text, not a number.
            var tInt = ClsValue.StrToInt(tString);
            cSQL.Append(ClsDbSql.SqlEescape(tInt.ToString("00")));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[1]));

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
            // 名称は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // Only the name in field 1 decides exclusion, so an empty code with a name still
                // passes.
                return true;
            }

            return false;
        }

    }
}
