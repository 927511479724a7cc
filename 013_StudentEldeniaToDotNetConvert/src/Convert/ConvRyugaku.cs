/*
 * Converts a study-abroad student record of 41 fields into a single INSERT for the table named by
 * the parameter. CreateColumn lays out the 41 expected header labels, and CreateSQL lists 41
 * columns and then 41 values in the same order. Only the student code goes through StrToInt; every
 * other field, dates and numbers included, goes through SqlEescape as text, and the index argument
 * is never used, so the table receives no row number.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 留学時変換クラス
    /// </summary>
    public class ConvRyugaku : AbstractConvert
    {
        public ConvRyugaku(ClsParameter param) : base(param)
        {

        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            // The label order mirrors the SQL column order one for one, so label i describes field
            // i; dates such as 生年月日, 受付年月日 and the 留学 start and end dates arrive as raw text with
            // no parsing or era conversion here.
            columns = new string[] {
                "生徒番号",
                "学籍番号",
                "学科",
                "学年",
                "クラス",
                "IndexNo",
                "出席番号",
                "名前",
                "カナ",
                "性別",
                "生年月日",
                "年齢",
                "在学CD",
                "入学年",
                "卒業元号",
                "卒業年",
                "出身校",
                "兄弟CD",
                "通学方法",
                "自転車No",
                "保護者名",
                "保護者名(カナ)",
                "〒",
                "保護者住所",
                "Tel",
                "場所",
                "下宿〒",
                "下宿住所",
                "下宿Tel",
                "摘要",
                "受付年月日",
                "摘要2",
                "留学紹介",
                "留学学科",
                "留学学年",
                "照会No",
                "可否",
                "許可年月日",
                "留学開始年月日",
                "留学終了年月日",
                "受付年度"
            };
        }

        /// <summary>
        /// Field i goes to the i-th column with nothing reordered or derived. The record must have
        /// at least 41 fields.
        /// </summary>
        protected override string CreateSQL(string[] line,int index =0)
        {
            // The insert names its columns explicitly, so table columns not listed here are left
            // to their defaults; the column list and the value list below must both stay at 41
            // entries.
            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append(" SeitoCode ");
            build.Append(" ,GakusekiNo ");
            build.Append(" ,Gakka ");
            build.Append(" ,Gakunen ");
            build.Append(" ,Class ");
            build.Append(" ,IndexNo ");
            build.Append(" ,SyussekiNo ");
            build.Append(" ,Name ");
            build.Append(" ,Namekana ");
            build.Append(" ,Sex ");
            build.Append(" ,Birthday ");
            build.Append(" ,Nenrei ");
            build.Append(" ,ZaigakuCD ");
            build.Append(" ,Nyugakunen ");
            build.Append(" ,SotugyoGengo ");
            build.Append(" ,SotugyoNen ");
            build.Append(" ,SyussinKo ");
            build.Append(" ,BrotherCD ");
            build.Append(" ,TugakuType ");
            build.Append(" ,BycicleNo ");
            build.Append(" ,ParentName ");
            build.Append(" ,ParentNamekana ");
            build.Append(" ,PostCode ");
            build.Append(" ,ParentAddres ");
            build.Append(" ,Tel ");
            build.Append(" ,Place ");
            build.Append(" ,GesyukuPost ");
            build.Append(" ,GesyukuAddress ");
            build.Append(" ,GesyukuTel ");
            build.Append(" ,Tekiyo ");
            build.Append(" ,UketukeYMD ");
            build.Append(" ,Tekiyo2 ");
            build.Append(" ,RyugakuSyokai ");
            build.Append(" ,RyugakuGakka ");
            build.Append(" ,RyugakuGakunen ");
            build.Append(" ,SyokaiNo ");
            build.Append(" ,Kahi ");
            build.Append(" ,KyokaYMD ");
            build.Append(" ,RyugakuStYMD ");
            build.Append(" ,RyugakuEdYMD ");
            build.Append(" ,UketukeNendo ");
            // Every value after the first is written with a leading comma, so the first value must
            // stay without one.
            build.Append("    )Values( ");
            // Field 0 is the only one converted with StrToInt and inserted as a number into
            // SeitoCode; changing its type means changing this call, not the escaping used for the
            // others.
            build.Append(ClsCommon.StrToInt(line[0]));
            // Fields 1 to 40 each go through SqlEescape in order; for example field 10, the
            // birthday text, lands in Birthday and field 30 in UketukeYMD exactly as read.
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
            build.Append("," + ClsDbSql.SqlEescape(line[19]));
            build.Append("," + ClsDbSql.SqlEescape(line[20]));
            build.Append("," + ClsDbSql.SqlEescape(line[21]));
            build.Append("," + ClsDbSql.SqlEescape(line[22]));
            build.Append("," + ClsDbSql.SqlEescape(line[23]));
            build.Append("," + ClsDbSql.SqlEescape(line[24]));
            build.Append("," + ClsDbSql.SqlEescape(line[25]));
            build.Append("," + ClsDbSql.SqlEescape(line[26]));
            build.Append("," + ClsDbSql.SqlEescape(line[27]));
            build.Append("," + ClsDbSql.SqlEescape(line[28]));
            build.Append("," + ClsDbSql.SqlEescape(line[29]));
            build.Append("," + ClsDbSql.SqlEescape(line[30]));
            build.Append("," + ClsDbSql.SqlEescape(line[31]));
            build.Append("," + ClsDbSql.SqlEescape(line[32]));
            build.Append("," + ClsDbSql.SqlEescape(line[33]));
            build.Append("," + ClsDbSql.SqlEescape(line[34]));
            build.Append("," + ClsDbSql.SqlEescape(line[35]));
            build.Append("," + ClsDbSql.SqlEescape(line[36]));
            build.Append("," + ClsDbSql.SqlEescape(line[37]));
            build.Append("," + ClsDbSql.SqlEescape(line[38]));
            build.Append("," + ClsDbSql.SqlEescape(line[39]));
            // Field 40, the last one read, fills UketukeNendo and is written as escaped text
            // rather than a number.
            build.Append("," + ClsDbSql.SqlEescape(line[40]));
            // The statement closes straight after the 41st value; no trailing index value is
            // appended.
            build.Append(")");

            return build.ToString();
        }
    }
}
