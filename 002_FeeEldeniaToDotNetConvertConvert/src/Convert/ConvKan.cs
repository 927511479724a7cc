/*
 * Writes each account-code CSV row, holding a code, an account and an item name, as an INSERT and
 * numbers it with the index argument. It overrides only column setup and SQL building, with no
 * skip or delete hook of its own.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 款コードマスタメンテナンス
    /// </summary>
    public class ConvKan : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvKan(ClsParameter param)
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
                           "款コード",  //0
                           "款",        //1
                           "費目名",    //2
                       };
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // インサート文作成
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            strSql.Append("Insert into " + _param.TableName + " ( ");
            strSql.Append(" KanCD ");
            strSql.Append(" ,Kan ");
            strSql.Append(" ,Himoku ");
            strSql.Append(" ,NO ");

            //-----------------値  ---
            strSql.Append("    )Values( ");
            // All three CSV fields are inserted as escaped text, with no numeric conversion.
            strSql.Append(ClsDbSql.SqlEescape(line[0]));            //0.款コード
            strSql.Append("," + ClsDbSql.SqlEescape(line[1]));      //1.款  
            strSql.Append("," + ClsDbSql.SqlEescape(line[2]));      //2.費目名
            // NO comes from the index argument, which defaults to 0 when not supplied. The CSV
            // carries no number of its own for this column.
            strSql.Append("," + index);                             //3.No
            strSql.Append(")");

            return strSql.ToString();
        }
    }
}
