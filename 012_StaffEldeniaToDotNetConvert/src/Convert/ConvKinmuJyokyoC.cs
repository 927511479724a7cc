/*
 * Builds an INSERT for one row into the parameter's table, filling 29 columns. CreateSQL writes
 * field 0 unchanged, then a second value derived from field 0 by GetSeirekiB, then fields 1 to 27.
 * The input row therefore needs 28 fields while the statement carries 29 values. ThroughCondition
 * excludes rows whose field 1, the value written to Month, is null or empty.
 */
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvKinmuJyokyoC : AbstractConvert
    {
        /// <summary>
        /// One instance is shared by every row, and CreateSQL calls Init on it per row.
        /// </summary>
        private ClsWagoBList cWagoList = new ClsWagoBList();    // 和暦西暦変換クラス

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvKinmuJyokyoC(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // The 29 headings follow output column order. Because the first two headings both come
            // from input field 0, every later heading n matches input field n-1. For example, 職員番号
            // at heading 6 comes from field 5.
            columns = new[]{
                "年(和暦)",
                "年",
                "月",
                "番号",
                "職CD",
                "職年区分",
                "職員番号",
                "職名",
                "職員名",
                "出日数",
                "出勤",
                "出張",
                "研修日",
                "研修時",
                "年休日",
                "年休時",
                "年休分",
                "公災日",
                "公災時",
                "傷病日",
                "傷病時",
                "他休日",
                "他休時",
                "欠勤日",
                "欠勤時",
                "除算日",
                "ＦＬＧ",
                "休職区分",
                "転入Flg"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // Runs once per row, before GetSeirekiB is called.
            cWagoList.Init();

            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  YearWa ");       //--'年(和暦)'
            cSQL.Append(" ,Year ");         //--'年'
            cSQL.Append(" ,Month ");        //--'月'
            cSQL.Append(" ,No ");           //--'番号'
            cSQL.Append(" ,SyokuCD ");      //--'職CD'
            cSQL.Append(" ,SyokunenKubun ");//--'職年区分'
            cSQL.Append(" ,SyokuNo ");      //--'職員番号'
            cSQL.Append(" ,SyokuMei ");     //--'職名'
            cSQL.Append(" ,SyokuinName ");  //--'職員名'
            cSQL.Append(" ,SyutuNitisu ");  //--'出日数'
            cSQL.Append(" ,Syukkinsu ");    //--'出勤'
            cSQL.Append(" ,Syucyosu ");     //--'出張'
            cSQL.Append(" ,KensyuDay ");    //--'研修日'
            cSQL.Append(" ,KensyuHour ");   //--'研修時'
            cSQL.Append(" ,NenkyuDay ");    //--'年休日'
            cSQL.Append(" ,NenkyuHour ");   //--'年休時'
            cSQL.Append(" ,NenkyuMin ");    //--'年休分'
            cSQL.Append(" ,KosaiDay ");     //--'公災日'
            cSQL.Append(" ,KosaiHour ");    //--'公災時'
            cSQL.Append(" ,SyobyoDay ");    //--'傷病日'
            cSQL.Append(" ,SyobyoHour ");   //--'傷病時'
            cSQL.Append(" ,EtcHolidayDay ");//--'他休日'
            cSQL.Append(" ,EtcHolidayHour ");//--'他休時'
            cSQL.Append(" ,KekkinDay ");    //--'欠勤日'
            cSQL.Append(" ,KekkinHour ");   //--'欠勤時'
            cSQL.Append(" ,JosanDay ");     //--'除算日'
            cSQL.Append(" ,Flg ");          //--'ＦＬＧ'
            cSQL.Append(" ,KyusyokuKubun ");//--'休職区分'
            cSQL.Append(" ,TennyuFlg ");    //--'転入Flg'
            cSQL.Append("    )Values( ");
            // Field 0 goes unchanged into YearWa, with no leading comma.
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));

            // The same field 0 is converted by GetSeirekiB for Year. The row array is not modified
            // here, so field 0 keeps its raw value.
            var tWago = cWagoList.GetSeirekiB(line[0]);
            cSQL.Append("," + ClsDbSql.SqlEescape(tWago));
            // Fields 1 to 27 fill Month through TennyuFlg, which is 27 values; with the two above
            // that makes 29, one per column. A row shorter than 28 fields throws
            // IndexOutOfRangeException.
            for (var index2 = 1; index2 < 28; index2++)
            {
                cSQL.Append("," + ClsDbSql.SqlEescape(line[index2]));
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
            // 月は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // Field 1 is the value placed in Month, and when it is null or empty the row is
                // marked excluded.
                return true;
            }

            return false;
        }
    }
}
