/*
 * Imports tuition income entry rows, turning each split CSV row into an INSERT for
 * _param.TableName. CreateSQL derives the Western fiscal year and era short name from the era year
 * in line[0]. When line[1] is a non-zero integer, it also derives a second era short name from
 * that field. The caller's index is written into Key. ThroughCondition passes over rows whose year
 * field is empty.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 授業料収入額入力
    /// </summary>
    public class ConvSyunyuKanri : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータ</param>
        public ConvSyunyuKanri(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// コラム情報初期化
        /// </summary>
        protected override void CreateColumn()
        {
            // Sixteen headings, read by CreateSQL as line[0] to line[15]. "月" appears twice, at
            // positions 2 and 3.
            columns = new string[]
            {
                "年度"
                ,"元号年"
                ,"月"
                ,"月"
                ,"日"
                ,"区分コード"
                ,"区分名"
                ,"1年人数"
                ,"合計合計"
                ,"2年人数"
                ,"2年金額"
                ,"3年人数"
                ,"3年金額"
                ,"4年人数"
                ,"4年金額"
                ,"合計人数"
            };
        }

        /// <summary>
        /// insert文を作成する
        /// </summary>
        /// <param name="line">csvファイルrow行</param>
        /// <param name="index">csvファイルのrow行目</param>
        /// <returns>insert文</returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // 年度
            int getYear = 0;
            // A line[0] that is not an integer leaves getYear at 0. That 0 is still used for the
            // era lookup and written to Nendo.
            int.TryParse(line[0], out getYear);
            // 元号タグ
            string getTag = ClsCommon.GetTaisyoGengoShortName(getYear);

            // 和暦年度を西暦年度に直す（元号切替も考慮されている）
            DateTime seirekiDateTime = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(getTag) + line[0] + "年04月02日");
            // 和暦年度の元年日付から和暦年度を取得する
            int taisyoNendo = ClsCommon.GetSeirekiNendo(seirekiDateTime.Year + "/04/02");

            // 元号年
            int getGengoYear = 0;
            int.TryParse(line[1], out getGengoYear);

            string getGengo;
            // A line[1] that is empty, not an integer, or 0 leaves getGengoYear at 0, so
            // SyunyuGengo gets an empty string instead of an era name.
            if (getGengoYear == 0)
            {
                getGengo = "";
            }
            else
            {
                getGengo = ClsCommon.GetTaisyoGengoShortName(getGengoYear);
            }

            StringBuilder sb = new StringBuilder();
            sb.Append("INSERT INTO " + _param.TableName + "( ");
            sb.Append("    Seireki ");
            sb.Append("   ,Gengo ");
            sb.Append("   ,Nendo ");
            sb.Append("   ,SyunyuGengo ");
            sb.Append("   ,Gengonen ");
            sb.Append("   ,MM ");
            sb.Append("   ,DD ");
            sb.Append("   ,KubunCD ");
            sb.Append("   ,Kubun ");
            sb.Append("   ,Ninsu01 ");
            sb.Append("   ,Money01 ");
            sb.Append("   ,Ninsu02 ");
            sb.Append("   ,Money02 ");
            sb.Append("   ,Ninsu03 ");
            sb.Append("   ,Money03 ");
            sb.Append("   ,Ninsu04 ");
            sb.Append("   ,Money04 ");
            sb.Append("   ,NinsuSUM ");
            sb.Append("   ,MoneySUM ");
            sb.Append("   ,Key ");
            sb.Append(") ");
            sb.Append("VALUES ");
            sb.Append("( ");
            // Values pair one to one with the column list. From Gengonen on, the numeric fields go
            // through NullOrInt, and the code and name fields line[4] and line[5] go through
            // SqlEescape.
            sb.Append(" " + taisyoNendo);
            sb.Append("  , " + ClsDbSql.SqlEescape(getTag));
            sb.Append("  , " + getYear);
            sb.Append("  , " + ClsDbSql.SqlEescape(getGengo));
            // Gengonen takes line[1] through NullOrInt directly, whatever getGengoYear became
            // above.
            sb.Append("  , " + ClsCommon.NullOrInt(line[1]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[2]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[3]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[4]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[5]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[6]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[7]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[8]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[9]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[10]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[11]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[12]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[13]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[14]));
            // This last CSV field fills MoneySUM. The Key value appended next is index, the row
            // number passed in, which is 0 when the caller omits it.
            sb.Append("  , " + ClsCommon.NullOrInt(line[15]));
            // key
            sb.Append("  , " + index);
            sb.Append(") ");

            return sb.ToString();
        }

        /// <summary>
        /// スルー可能な条件を記載する
        /// </summary>
        /// <param name="line">csvファイルrow行</param>
        /// <returns>処理をスルーする場合Ture</returns>
        protected override bool ThroughCondition(string[] line)
        {
            
            // 年度
            if (string.IsNullOrEmpty(line[0]))
            {
                // Only an empty year skips a row here. Empty month, day or amount fields still go
                // on to NullOrInt in CreateSQL.
                throughMsg = "授業料収入額入力：年度が入っていません。";
                return true;
            }
            
            return false;
        }

    }
}
