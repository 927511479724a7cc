/*
 * Builds the INSERT for the base-settings record: CreateColumn lists 19 header labels and
 * CreateSQL copies fields 0 to 18, in order, into the 19 named columns, every one passed through
 * SqlEescape as text. The caller's index goes last, into Id, and the target table is whatever
 * TableName the shared ClsParameter carries.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{

    /// <summary>
    ///  EldeniaToDotNet用　Base.datを変換する
    /// </summary>
    public class ConvBase : AbstractConvert
    {

        public ConvBase(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            // Nineteen labels, one per data field; their order matches field positions 0 to 18
            // used by CreateSQL, so adding or moving a label means moving the matching Append
            // lines too.
            columns = new string[] { "都道府県名", "県知事名", "学校名", "学校コード", "所属名", "郵便番号", "所在地", "電話番号", "校長名", "事務長名", "担当者名", "金融機関", "支店名", "課程名", "ﾊﾞｯｸｱｯﾌﾟﾄﾞﾗｲﾌﾞ","授業料","スポ掛金","私費減免","プレビューの有無"};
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
            // The column list and the value list below are built separately, so they must stay the
            // same length and order: 20 columns (19 fields plus Id) against 20 values.
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append(" Prefecture ");
            build.Append(" ,ChijiName ");
            build.Append(" ,School ");
            build.Append(" ,SchoolCD ");
            build.Append(" ,Syozoku ");
            build.Append(" ,Post ");
            build.Append(" ,Address ");
            build.Append(" ,Phone ");
            build.Append(" ,NamePresident ");
            build.Append(" ,NameOffice ");
            build.Append(" ,NameTanto ");
            build.Append(" ,Bank ");
            build.Append(" ,Branch ");
            build.Append(" ,Class ");
            build.Append(" ,BackUpDrive ");
            build.Append(" ,Fee ");
            build.Append(" ,SportsFee ");
            build.Append(" ,PrivateFee ");
            build.Append(" ,PreView ");
            build.Append(" ,Id ");
            build.Append("    )Values( ");
            // Every field, including those going into Fee, SportsFee and PrivateFee, goes through
            // SqlEescape rather than StrToInt. The record needs at least 19 fields or the indexing
            // below throws IndexOutOfRangeException.
            build.Append(ClsDbSql.SqlEescape(line[0]));
            build.Append("," + ClsDbSql.SqlEescape(line[1]));
            build.Append("," + ClsDbSql.SqlEescape(line[2]));
            build.Append("," + ClsDbSql.SqlEescape(line[3]));
            build.Append("," + ClsDbSql.SqlEescape(line[4]));
            build.Append("," + ClsDbSql.SqlEescape(line[5]));
            build.Append("," + ClsDbSql.SqlEescape(line[6]));
            build.Append("," + ClsDbSql.SqlEescape(line[7]));
            build.Append("," + ClsDbSql.SqlEescape(line[8]));
            build.Append("," + ClsDbSql.SqlEescape(line[9]));
            build.Append("," + ClsDbSql.SqlEescape(line[10]));
            build.Append("," + ClsDbSql.SqlEescape(line[11]));
            build.Append("," + ClsDbSql.SqlEescape(line[12]));
            build.Append("," + ClsDbSql.SqlEescape(line[13]));
            build.Append("," + ClsDbSql.SqlEescape(line[14]));
            build.Append("," + ClsDbSql.SqlEescape(line[15]));
            build.Append("," + ClsDbSql.SqlEescape(line[16]));
            build.Append("," + ClsDbSql.SqlEescape(line[17]));
            build.Append("," + ClsDbSql.SqlEescape(line[18]));
            // Id takes the caller's index, 0 when omitted.
            build.Append("," + index);
            build.Append(")");

            return build.ToString();
        }
    }
}
