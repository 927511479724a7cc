/*
 * Builds a 33-column INSERT from a row whose field 0 is not read. Fields 1 to 7 fill SyokuinNo
 * through Kukan1, and Kukan2 to Kukan5 take fields 9, 11, 13 and 15. Fields 17 to 36 fill the
 * Tukinn, Len, Teiki and Money groups five at a time, and fields 37 and 38 become the two totals.
 * Every value except the totals is an escaped string; the totals are written as unquoted numbers.
 * ThroughCondition excludes rows whose field 1 is null or empty.
 */
using TalvaTia.SYS;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvTuukinDaicyo : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvTuukinDaicyo(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The 33 headings follow output column order. They do not line up with input field
            // indexes, because the row is read from field 1 and Kukan2 to Kukan5 come from
            // odd-numbered fields.
            columns = new[]{
                "職員番号",
                "職CD",
                "職名",
                "職員名",
                "職年区分",
                "住所",
                "区間1",
                "区間2",
                "区間3",
                "区間4",
                "区間5",
                "通勤1",
                "通勤2",
                "通勤3",
                "通勤4",
                "通勤5",
                "距離1",
                "距離2",
                "距離3",
                "距離4",
                "距離5",
                "定期1",
                "定期2",
                "定期3",
                "定期4",
                "定期5",
                "金額1",
                "金額2",
                "金額3",
                "金額4",
                "金額5",
                "距離計",
                "金額計"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  SyokuinNo ");    //--職員番号
            cSQL.Append(" ,SyokuCD ");      //--職CD
            cSQL.Append(" ,SyokuMei ");     //--職名
            cSQL.Append(" ,SyokuinName ");  //--職員名
            cSQL.Append(" ,SyokunenKubun ");//--職年区分
            cSQL.Append(" ,Address ");      //--住所
            cSQL.Append(" ,Kukan1 ");       //--区間1
            cSQL.Append(" ,Kukan2 ");       //--区間2
            cSQL.Append(" ,Kukan3 ");       //--区間3
            cSQL.Append(" ,Kukan4 ");       //--区間4
            cSQL.Append(" ,Kukan5 ");       //--区間5
            cSQL.Append(" ,Tukinn1 ");      //--通勤1
            cSQL.Append(" ,Tukinn2 ");      //--通勤2
            cSQL.Append(" ,Tukinn3 ");      //--通勤3
            cSQL.Append(" ,Tukinn4 ");      //--通勤4
            cSQL.Append(" ,Tukinn5 ");      //--通勤5
            cSQL.Append(" ,Len1 ");         //--距離1
            cSQL.Append(" ,Len2 ");         //--距離2
            cSQL.Append(" ,Len3 ");         //--距離3
            cSQL.Append(" ,Len4 ");         //--距離4
            cSQL.Append(" ,Len5 ");         //--距離5
            cSQL.Append(" ,Teiki1 ");       //--定期1
            cSQL.Append(" ,Teiki2 ");       //--定期2
            cSQL.Append(" ,Teiki3 ");       //--定期3
            cSQL.Append(" ,Teiki4 ");       //--定期4
            cSQL.Append(" ,Teiki5 ");       //--定期5
            cSQL.Append(" ,Money1 ");       //--金額1
            cSQL.Append(" ,Money2 ");       //--金額2
            cSQL.Append(" ,Money3 ");       //--金額3
            cSQL.Append(" ,Money4 ");       //--金額4
            cSQL.Append(" ,Money5 ");       //--金額5
            cSQL.Append(" ,LenTatal ");     //--距離計
            cSQL.Append(" ,MoneyTotal ");   //--金額計
            cSQL.Append("    )Values( ");
            // Reading starts at field 1, so field 0 does not appear in the statement.
            cSQL.Append(ClsDbSql.SqlEescape(line[1]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[2]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[3]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[4]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[5]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[6]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[7]));
            // Kukan2 to Kukan5 read every second field: 9, 11, 13 and 15. Fields 8, 10, 12, 14 and
            // 16 are not written.
            cSQL.Append("," + ClsDbSql.SqlEescape(line[9]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[11]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[13]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[15]));
            // From here the mapping is consecutive: fields 17 to 21 fill Tukinn1 to Tukinn5, 22 to
            // 26 fill Len1 to Len5, 27 to 31 fill Teiki1 to Teiki5, and 32 to 36 fill Money1 to
            // Money5.
            cSQL.Append("," + ClsDbSql.SqlEescape(line[17]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[18]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[19]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[20]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[21]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[22]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[23]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[24]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[25]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[26]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[27]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[28]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[29]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[30]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[31]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[32]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[33]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[34]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[35]));
            cSQL.Append("," + ClsDbSql.SqlEescape(line[36]));
            // The distance total goes through StrToDouble and the amount total through StrToInt,
            // and both are appended unquoted. These two columns get numeric literals while the
            // other 31 get escaped text. The row needs at least 39 fields.
            cSQL.Append("," + ClsValue.StrToDouble(line[37]));  //--距離計
            cSQL.Append("," + ClsValue.StrToInt(line[38]));     //--金額計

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
            // 職員番号は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // The row is excluded when field 1, the value written to SyokuinNo, is null or
                // empty.
                return true;
            }

            return false;
        }
    }
}
