/*
 * Converts a cash-book record whose date is given as era year, month and day into an INSERT,
 * adding a Gregorian date, year values from GetSeirekiNendo and GetWarekiNendo, and the era short
 * name. CreateSQL first builds a full era date string from fields 0 to 2 and converts it with
 * ClsCommon, then writes the derived values, the three date parts and the remaining fields, ending
 * with the caller's index as NO.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 現金出納簿変換クラス
    /// </summary>
    public class ConvGenkinSuitobo : AbstractConvert
    {
        public ConvGenkinSuitobo(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            columns = new string[] { "収年", "収月", "収日", "日", "款ｺ-ﾄﾞ", "款", "費目名", "日計表受", "収入金受", "受", "払", "残", "保管現金Flg" };
        }

        /// <summary>
        /// SQL文作成
        /// </summary>
        /// <param name="line"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            //和暦取得
            int.TryParse(line[0], out int Nendo);
            string gengo = ClsCommon.GetTaisyoGengoShortName(Nendo);
            string gengoName = ClsCommon.GetShortNameToGengo(gengo);
            // For fields "3", "4", "1" the text is the era name plus 3年4月1日; month and day are
            // used as given, without zero padding.
            string wareki = gengoName + line[0] + "年"+line[1]+"月" + line[2] + "日";
            DateTime dt = ClsCommon.WarekiToSeireki(wareki);
            int intSeirekiNendo = dt.Year;

            // Both year helpers receive the converted Gregorian year joined to the raw month and
            // day with slashes, e.g. "2021/4/1" when the converted year is 2021.
            int intNendo = ClsCommon.GetSeirekiNendo(intSeirekiNendo + "/" + line[1] + "/" + line[2]);
            string strYMD = dt.ToString("yyyy-MM-dd");


            int intWarekiNendo = ClsCommon.GetWarekiNendo(intSeirekiNendo + "/" + line[1] + "/" + line[2]);

            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append(" YMD ");
            build.Append(" ,Seireki ");
            build.Append(" ,Gengo ");
            build.Append(" ,Nendo ");
            build.Append(" ,Year ");
            build.Append(" ,Month ");
            build.Append(" ,Day ");
            build.Append(" ,KanCD ");
            build.Append(" ,Kan ");
            build.Append(" ,Himoku ");
            build.Append(" ,NikkeihyoUke ");
            build.Append(" ,SyunyukinUke ");
            build.Append(" ,Uke ");
            build.Append(" ,Harai ");
            build.Append(" ,Zan ");
            build.Append(" ,Flag ");
            build.Append(" ,NO ");
            build.Append("    )Values( ");
            // Values follow the column list by position: YMD gets the yyyy-MM-dd date, Seireki the
            // GetSeirekiNendo result and Nendo the GetWarekiNendo result; after Year, Month and
            // Day, fields 3 to 5 go in as escaped text and fields 6 to 11 as StrToInt results, the
            // last of them in Flag.
            build.Append(ClsDbSql.SqlEescape(strYMD));
            build.Append("," + intNendo);
            build.Append("," + ClsDbSql.SqlEescape(gengo));
            build.Append("," + intWarekiNendo);
            build.Append("," + ClsCommon.StrToInt(line[0]));
            build.Append("," + ClsCommon.StrToInt(line[1]));
            build.Append("," + ClsCommon.StrToInt(line[2]));
            build.Append("," + ClsDbSql.SqlEescape(line[3]));
            build.Append("," + ClsDbSql.SqlEescape(line[4]));
            build.Append("," + ClsDbSql.SqlEescape(line[5]));
            build.Append("," + ClsCommon.StrToInt(line[6]));
            build.Append("," + ClsCommon.StrToInt(line[7]));
            build.Append("," + ClsCommon.StrToInt(line[8]));
            build.Append("," + ClsCommon.StrToInt(line[9]));
            build.Append("," + ClsCommon.StrToInt(line[10]));
            build.Append("," + ClsCommon.StrToInt(line[11]));
            build.Append("," + index);
            build.Append(")");
            return build.ToString();
        }
    }
}
