/*
 * Maps each department CSV row, holding a number and a name, to one INSERT filling No, Name and
 * Key. Key comes from the index argument rather than from the file.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 学科登録
    /// </summary>
    public class ConvGakka : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvGakka(ClsParameter param) : base(param)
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
                           "No",    //0
                           "学科名", //1
                       };
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            strSql.Append("Insert into " + _param.TableName + " ( ");
            strSql.Append("  No ");
            strSql.Append(" ,Name ");
            strSql.Append(" ,Key ");

            //-----------------値  ---
            strSql.Append("    )Values( ");
            // StrToInt converts the number field and the result is appended unquoted; Name goes in
            // as escaped text.
            strSql.Append(ClsCommon.StrToInt(line[0]));
            strSql.Append("," + ClsDbSql.SqlEescape(line[1]));
            // Key takes the index argument, so its value depends entirely on what the caller
            // passes. When the argument is omitted it defaults to 0, and every such row then gets
            // Key 0.
            strSql.Append("," + index);

            strSql.Append(")");
            return strSql.ToString();
        }
    }
}
