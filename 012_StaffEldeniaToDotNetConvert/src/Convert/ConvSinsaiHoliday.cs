/*
 * Builds a two-column INSERT in which both fields are written as unquoted numbers from
 * ClsCommon.StrToInt rather than as escaped strings. ThroughCondition excludes rows whose field 1
 * is null or empty; field 0 is not checked.
 */
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvSinsaiHoliday : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvSinsaiHoliday(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The heading order matches Month and Day in CreateSQL.
            columns = new[]{
                "月",
                "日数"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Month ");    //--月
            cSQL.Append(" ,Day ");      //--日数
            cSQL.Append("    )Values( ");
            // StrToInt's result is appended directly with no quoting, so both columns receive
            // numeric literals. What a non-numeric field becomes is decided by StrToInt.
            cSQL.Append(ClsCommon.StrToInt(line[0]));  //--月 
            cSQL.Append("," + ClsCommon.StrToInt(line[1])); //--日数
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
            // 日数は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // An empty day count in field 1 marks the row excluded, even if the month in field
                // 0 is present.
                return true;
            }

            return false;
        }

    }
}
