/*
 * Turns one row of this converter's input into an INSERT statement for the table named in the
 * parameter. CreateColumn fixes 30 column headings. CreateSQL converts the birth date field and
 * then writes 30 values in the same order. ThroughCondition marks rows with an empty staff name as
 * excluded. The birth date rewrite happens in place on the row array passed in, so the caller's
 * array holds the converted value afterward.
 */
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvFuyouDaichoB : AbstractConvert
    {
        /// <summary>
        /// One instance serves every row this converter handles, and CreateSQL calls Init on it at
        /// the start of each row.
        /// </summary>
        private ClsWagoBList cWagoList = new ClsWagoBList();    // 和暦西暦変換クラス

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvFuyouDaichoB(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // These thirty headings match, index for index, the thirty fields CreateSQL reads from
            // the row. Adding or moving a heading needs the same change in the column list and in
            // the value loop there.
            columns = new[]{
                "番号",
                "職員名",
                "職員番号",
                "職年区分",
                "被扶養者名",
                "生年元号",
                "生年",
                "生月",
                "生日",
                "生年月日",
                "続柄CD",
                "続柄",
                "年齢",
                "幼小中高",
                "学年",
                "扶養手当有無",
                "特例給付有無",
                "年齢１",
                "のべ月数",
                "支給月数",
                "支給額",
                "消滅年",
                "消滅月",
                "消滅年月",
                "消滅月支給額",
                "ＦＬＡＧ",
                "ｸﾞﾙｰﾌﾟ",
                "ｸﾞﾙｰﾌﾟ2",
                "年齢w",
                "職CD"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // Runs once per row, ahead of the GetSeireki call below.
            cWagoList.Init();

            StringBuilder cSQL = new StringBuilder();
            // The table name comes from the parameter object and is concatenated into the text as
            // is. Only the row values below pass through SqlEescape.
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  No ");                   //--番号
            cSQL.Append(" ,SyokuinName ");          //--職員名
            cSQL.Append(" ,SyokuinNo ");            //--職員番号
            cSQL.Append(" ,SyokunenKubun ");        //--職年区分
            cSQL.Append(" ,HifuyousyaName ");       //--被扶養者名
            cSQL.Append(" ,BirthdayGengo ");        //--生年元号
            cSQL.Append(" ,BirthdayY ");            //--生年
            cSQL.Append(" ,BirthdayM ");            //--生月
            cSQL.Append(" ,BirthdayD ");            //--生日
            cSQL.Append(" ,BirthdayYMD ");          //--生年月日
            cSQL.Append(" ,ZokugaraCD ");           //--続柄CD
            cSQL.Append(" ,Zokugara ");             //--続柄
            cSQL.Append(" ,Nenrei ");               //--年齢
            cSQL.Append(" ,YoSyoCyuKo ");           //--幼小中高
            cSQL.Append(" ,Gakunenn ");             //--学年
            cSQL.Append(" ,FuyouTeateUM ");         //--扶養手当有無
            cSQL.Append(" ,TokureiKyufuUM ");       //--特例給付有無
            cSQL.Append(" ,Nenrei1 ");              //--年齢１
            cSQL.Append(" ,NobeTukiSu ");           //--のべ月数
            cSQL.Append(" ,SikyuTukiSu ");          //--支給月数
            cSQL.Append(" ,SikyuGaku ");            //--支給額
            cSQL.Append(" ,SyometuY ");             //--消滅年
            cSQL.Append(" ,SyometuM ");             //--消滅月
            cSQL.Append(" ,SyometuYM ");            //--消滅年月
            cSQL.Append(" ,SyometuMoney ");         //--消滅月支給額
            cSQL.Append(" ,Flg ");                  //--ＦＬＡＧ
            cSQL.Append(" ,Groupe1 ");              //--ｸﾞﾙｰﾌﾟ
            cSQL.Append(" ,Groupe2 ");              //--ｸﾞﾙｰﾌﾟ2
            cSQL.Append(" ,NenreiW ");              //--年齢w
            cSQL.Append(" ,SyokuCD ");              //--職CD
            cSQL.Append("    )Values( ");
            // 生年月日
            line[9] = cWagoList.GetSeireki(line[9]);

            // Emits fields 0 to 29 as escaped values in column order. A row with fewer than 30
            // fields throws IndexOutOfRangeException when the loop reaches the first missing
            // index.
            for (var index2 = 0; index2 < 30; index2++)
            {
                var cWk = "";
                // The separator goes before every value except the first. For three fields the
                // text reads a , b , c, with nothing between the last value and the closing
                // parenthesis.
                if (index2 > 0)
                {
                    cWk += " , ";
                }
                cWk += ClsDbSql.SqlEescape(line[index2]);
                cSQL.Append(cWk);
            }

            cSQL.Append(")");
            return cSQL.ToString();
        }

        /// <summary>
        /// 対象外条件
        /// </summary>
        /// <param name="line">処理対象行データ配列(カラムごと)</param>
        /// <returns>true:対象外 / false:処理対象</returns>
        protected override bool ThroughCondition(string[] line)
        {
            // 職員名は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // The row is excluded when field 1, the value written to SyokuinName, is null or
                // empty.
                return true;
            }

            return false;
        }
    }
}
