/*
 * Converts a record of three text fields and twelve numbered values into one INSERT: CreateColumn
 * sets 15 labels, and CreateSQL writes fields 0 to 2 through SqlEescape and fields 3 to 14 through
 * StrToInt, then the caller's index into NO.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{

    /// <summary>
    ///  Base02.datを変換する
    /// </summary>
    public class ConvBase02 : AbstractConvert
    {

        public ConvBase02(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            // The numbered labels run from 振替日４ through 振替日１２ and then 振替日１ to 振替日３, so the
            // sequence starts at 4 and wraps after 12, matching the column order written by
            // CreateSQL.
            columns = new string[] { "決裁欄１", "決裁欄２", "決裁欄３", "振替日４", "振替日５", "振替日６", "振替日７", "振替日８", "振替日９", "振替日１０", "振替日１１", "振替日１２", "振替日１", "振替日２", "振替日３" };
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
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append("  Kessai01 ");
            build.Append(" ,Kessai02 ");
            build.Append(" ,Kessai03 ");
            // Furikae04 to Furikae12 come first and Furikae01 to Furikae03 last, so field 3 fills
            // Furikae04 and field 12 fills Furikae01; keep this pairing if either list changes.
            build.Append(" ,Furikae04 ");
            build.Append(" ,Furikae05 ");
            build.Append(" ,Furikae06 ");
            build.Append(" ,Furikae07 ");
            build.Append(" ,Furikae08 ");
            build.Append(" ,Furikae09 ");
            build.Append(" ,Furikae10 ");
            build.Append(" ,Furikae11 ");
            build.Append(" ,Furikae12 ");
            build.Append(" ,Furikae01 ");
            build.Append(" ,Furikae02 ");
            build.Append(" ,Furikae03 ");
            build.Append(" ,NO ");
            build.Append("    )Values( ");
            build.Append(ClsDbSql.SqlEescape(line[0]));
            build.Append("," + ClsDbSql.SqlEescape(line[1]));
            build.Append("," + ClsDbSql.SqlEescape(line[2]));
            // The twelve numbered fields are passed through StrToInt instead of SqlEescape, and
            // its result is concatenated directly into the statement.
            build.Append("," + ClsCommon.StrToInt(line[3]));
            build.Append("," + ClsCommon.StrToInt(line[4]));
            build.Append("," + ClsCommon.StrToInt(line[5]));
            build.Append("," + ClsCommon.StrToInt(line[6]));
            build.Append("," + ClsCommon.StrToInt(line[7]));
            build.Append("," + ClsCommon.StrToInt(line[8]));
            build.Append("," + ClsCommon.StrToInt(line[9]));
            build.Append("," + ClsCommon.StrToInt(line[10]));
            build.Append("," + ClsCommon.StrToInt(line[11]));
            build.Append("," + ClsCommon.StrToInt(line[12]));
            build.Append("," + ClsCommon.StrToInt(line[13]));
            build.Append("," + ClsCommon.StrToInt(line[14]));
            // NO gets the caller's index, 0 by default.
            build.Append("," + index);
            build.Append(")");

            return build.ToString();
        }
    }
}
