/*
 * Turns a fee record of era year, tuition and sports-aid premium into an INSERT, adding the
 * Gregorian year and the era short name derived from the era year. The era year is built into a
 * full era date of April 2 and converted through ClsCommon helpers, and all three raw fields are
 * written through StrToInt.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    ///  FEE.datを変換する
    /// </summary>
    public class ConvFee : AbstractConvert
    {
        public ConvFee(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// カラム定義
        /// </summary>
        protected override void CreateColumn()
        {
            columns = new string[] { "年度", "授業料","スポーツ共済掛金" };
        }

        /// <summary>
        /// SQL文作成
        /// </summary>
        /// <param name="line"></param>
        /// <param name="index"></param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // A non-numeric year leaves Nendo at 0 before the era lookup; the date string below
            // still uses the raw text of field 0, not Nendo.
            int.TryParse(line[0], out int Nendo);
            string gengo = ClsCommon.GetTaisyoGengoShortName(Nendo);
            string gengoName = ClsCommon.GetShortNameToGengo(gengo);
            // For a field 0 of "5" the text is the era name followed by 5年04月02日; only the Year of
            // the converted date is kept.
            string wareki = gengoName + line[0] + "年04月02日";
            DateTime dt = ClsCommon.WarekiToSeireki(wareki);
            int intSeirekiNendo = dt.Year;

            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append(" Nendo ");
            build.Append(" ,Fee ");
            build.Append(" ,Sports ");
            build.Append(" ,Seireki ");
            build.Append(" ,Gengo ");
            build.Append("    )Values( ");
            build.Append(ClsCommon.StrToInt(line[0]));
            build.Append("," + ClsCommon.StrToInt(line[1]));
            build.Append("," + ClsCommon.StrToInt(line[2]));
            build.Append("," + intSeirekiNendo);
            build.Append("," + ClsDbSql.SqlEescape(gengo));
            build.Append(")");
            return build.ToString();
        }
    }
}
