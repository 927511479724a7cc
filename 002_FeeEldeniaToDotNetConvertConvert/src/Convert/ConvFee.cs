/*
 * Turns each CSV row of fiscal year, tuition and sports mutual-aid premium into an INSERT on the
 * table named in the parameters. The Gregorian year and the era short name are derived from the
 * row's year field. ThroughCondition skips rows whose year field is empty.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 授業料月額登録
    /// </summary>
    public class ConvFee : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvFee(ClsParameter param)
            : base(param)
        {
        }

        /*--------------------------------------------*/
        /* 配列を作成                                 */
        /*--------------------------------------------*/
        protected override void CreateColumn()
        {
            /***** データサイズと同じにすること *****/
            columns = new[]
                       {
                           "年度",        //0 
                           "授業料", //1 
                           "スポーツ共済掛金",     //2
                       };
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // If the year field is not numeric, TryParse fails and leaves nendoShowa at 0. That 0
            // is then what selects the era short name.
            int.TryParse(line[0], out int nendoShowa);
            string shortGengo = ClsCommon.GetTaisyoGengoShortName(nendoShowa);
            // 呼出は平成26年的に入ってくる
            var nendoSei = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(shortGengo) + line[0] + "年04月02日"); // 授業料～スポ掛は4/2年度で引く
            // Only the Year part of the converted date is kept. Month and day serve only to anchor
            // the conversion to the date given in the string.
            var nendoSeirekiSeireki = nendoSei.Year;

            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            strSql.Append("Insert into " + _param.TableName + " ( ");
            strSql.Append(" Nendo ");
            strSql.Append(" ,Fee ");
            strSql.Append(" ,Sports ");
            strSql.Append(" ,Seireki ");
            strSql.Append(" ,Gengo ");

            //-----------------値  ---
            strSql.Append("    )Values( ");
            // Nendo, Fee and Sports are written as escaped text taken straight from the CSV, with
            // no parsing to numbers. Seireki, by contrast, is appended as an int.
            strSql.Append(ClsDbSql.SqlEescape(line[0]));
            strSql.Append("," + ClsDbSql.SqlEescape(line[1]));
            strSql.Append("," + ClsDbSql.SqlEescape(line[2]));

            strSql.Append("," + nendoSeirekiSeireki);
            // Gengo stores the same short era name that built the date string above, so Gengo and
            // Seireki always come from one era choice.
            strSql.Append("," + ClsDbSql.SqlEescape(shortGengo));

            strSql.Append(")");
            return strSql.ToString();
        }

        // 行をスルーする際の条件（sqlも発行されない）
        protected override bool ThroughCondition(string[] line)
        {
            // Only an exactly empty string counts as missing. A field of spaces passes this check
            // and reaches CreateSQL, where TryParse fails and yields 0.
            if (line[0] == "")
            {
                throughMsg = "授業料等月額：年度が入っていません。";
                return true;
            }
            return false;
        }
    }
}
