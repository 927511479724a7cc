/*
 * Loads a CSV breakdown of fees by grade and fee code into the SQLite table named by
 * _param.TableName. CreateSQL builds one INSERT per row, deriving Seireki, Nendo and the era short
 * name from the row's year cell and copying grade, code, name, twelve monthly amounts, total, item
 * name, remark and key. ThroughCondition skips rows that have an empty year, grade or code. There
 * is no DBDelete override, so clearing old rows depends on AbstractConvert.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Text;
namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 私費内訳ファイル変換クラス
    /// </summary>
    public class ConvPrivateFee : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータクラス</param>
        public ConvPrivateFee(ClsParameter param)
            : base(param)
        {
        }
        /// <summary>
        /// 列名配列作成
        /// </summary>
        protected override void CreateColumn()
        {
            // The twenty headers match positions 0 through 19, which CreateSQL reads in full.
            columns = new string[] { "年度", "学年", "コード", "会計名", "4", "5", "6", "7", "8", "9", "10", "11", "12", "1", "2", "3", "合計", "費目名", "摘要", "キー" };
        }

        /// <summary>
        /// 行からSQLを作成
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <param name="index">index行目</param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            //対象年度
            int year = 0;
            // A year cell that is not numeric leaves year at 0. The era name and the "年04月02日"
            // date string are still built from the raw text of line[0], and the Year of that date
            // becomes Seireki.
            int.TryParse(line[0], out year);
            //対象元号
            string gengo = ClsCommon.GetTaisyoGengoShortName(year);
            //西暦名取得
            DateTime dTmp = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年04月02日");
            //対象年「4月」は対象なし
            int taisyoNen = dTmp.Year;
            //insert文作成
            StringBuilder sql = new StringBuilder();
            // There are twenty-two columns paired by position with the twenty-two values below.
            // Here Seireki comes first, which is a different order from the student-count loaders.
            sql.Append("Insert into " + _param.TableName + " ( ");
            sql.Append(" Seireki ");
            sql.Append(" ,Nendo ");
            sql.Append(" ,Wago ");
            sql.Append(" ,Gakunen ");
            sql.Append(" ,Code ");
            sql.Append(" ,Koumoku ");
            sql.Append(" ,Fee04 ");
            sql.Append(" ,Fee05 ");
            sql.Append(" ,Fee06 ");
            sql.Append(" ,Fee07 ");
            sql.Append(" ,Fee08 ");
            sql.Append(" ,Fee09 ");
            sql.Append(" ,Fee10 ");
            sql.Append(" ,Fee11 ");
            sql.Append(" ,Fee12 ");
            sql.Append(" ,Fee01 ");
            sql.Append(" ,Fee02 ");
            sql.Append(" ,Fee03 ");
            sql.Append(" ,FeeSUM ");
            sql.Append(" ,Himoku ");
            sql.Append(" ,Tekiyo ");
            sql.Append(" ,KeyCD ");
            sql.Append("    )Values( ");
            sql.Append(taisyoNen);
            sql.Append("," + year);
            // The era short name is stored in Wago.
            sql.Append("," + ClsDbSql.SqlEescape(gengo));
            // Grade is stored as a number through StrToInt, while the code and account name that
            // follow are stored as escaped text, so their characters are kept as written.
            sql.Append("," + ClsCommon.StrToInt(line[1]));
            sql.Append("," + ClsDbSql.SqlEescape(line[2]));
            sql.Append("," + ClsDbSql.SqlEescape(line[3]));
            // line[4] through line[15] fill Fee04 to Fee12 and then Fee01 to Fee03, and line[16]
            // goes to FeeSUM as given.
            sql.Append("," + ClsCommon.StrToInt(line[4]));
            sql.Append("," + ClsCommon.StrToInt(line[5]));
            sql.Append("," + ClsCommon.StrToInt(line[6]));
            sql.Append("," + ClsCommon.StrToInt(line[7]));
            sql.Append("," + ClsCommon.StrToInt(line[8]));
            sql.Append("," + ClsCommon.StrToInt(line[9]));
            sql.Append("," + ClsCommon.StrToInt(line[10]));
            sql.Append("," + ClsCommon.StrToInt(line[11]));
            sql.Append("," + ClsCommon.StrToInt(line[12]));
            sql.Append("," + ClsCommon.StrToInt(line[13]));
            sql.Append("," + ClsCommon.StrToInt(line[14]));
            sql.Append("," + ClsCommon.StrToInt(line[15]));
            sql.Append("," + ClsCommon.StrToInt(line[16]));
            // The item name, remark and key are the last three cells, and each is escaped as text.
            sql.Append("," + ClsDbSql.SqlEescape(line[17]));
            sql.Append("," + ClsDbSql.SqlEescape(line[18]));
            sql.Append("," + ClsDbSql.SqlEescape(line[19]));
            sql.Append(")");

            // The INSERT text is returned for the caller to run.
            return sql.ToString();
        }

        /// <summary>
        /// 通常の行なら False、スルーなら True
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <returns></returns>
        protected override bool ThroughCondition(string[] line)
        {
            //年度が空白なら、スルー
            if (line[0] == "")
            {
                // The checks run in order and the first empty cell wins. A row that lacks both
                // year and grade reports only the year message.
                throughMsg = "私費内訳：年度が入っていません。";
                return true;
            }
            //学年が空白なら、スルー
            if (line[1] == "")
            {
                // An empty grade would otherwise reach StrToInt in CreateSQL.
                throughMsg = "私費内訳：学年が入っていません。";
                return true;
            }
            //費目コードが空白なら、スルー
            if (line[2] == "")
            {
                // A row with no fee code is skipped before CreateSQL is called.
                throughMsg = "私費内訳：費目コードが入っていません。";
                return true;
            }
            // Rows with all three key cells filled are converted, even if their amounts are blank.
            return false;
        }
    }
}
