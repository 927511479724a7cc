/*
 * Builds an INSERT statement for one row into the table named in the parameter. CreateSQL writes
 * field 0 as an integer and converts three era-based dates, held across nine fields, into single
 * values. It then emits fields 1 to 33, quoting some as text and writing the rest as integers. The
 * date step overwrites fields 31 to 33 of the caller's array, so it has to run before the loop
 * that reads them. ThroughCondition excludes rows whose field 1 is null or empty.
 */
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvJidoTeateCalcHozon : AbstractConvert
    {
        /// <summary>
        /// One instance is shared by every row, and CreateSQL calls Init on it per row.
        /// </summary>
        private ClsWagoBList cWagoList = new ClsWagoBList();    // 和暦西暦変換クラス

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvJidoTeateCalcHozon(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // These 34 headings match the 34 values CreateSQL writes: field 0 first, then fields 1
            // to 33 as they stand after the date rewrite.
            columns = new[]{
                "手当年度",
                "職員番号",
                "職員名",
                "職年区分",
                "番号",
                "被扶養者名",
                "生年月日",
                "続柄CD",
                "続柄",
                "年齢",
                "年齢情報",
                "備考",
                "扶養手当有無",
                "特例給付有無",
                "２月",
                "３月",
                "４月",
                "５月",
                "６月",
                "７月",
                "８月",
                "９月",
                "１０月",
                "１１月",
                "１２月",
                "１月",
                "６月支給額",
                "１０月支給額",
                "２月支給額",
                "年間支給額",
                "人数",
                "２月期年月日",
                "６月期年月日",
                "１０月期年月日"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // Runs once per row, before the three GetWagoToSeireki calls.
            cWagoList.Init();

            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Nendo ");                //--手当年度
            cSQL.Append(" ,SyokuinNo ");            //--職員番号
            cSQL.Append(" ,SyokuinName ");          //--職員名
            cSQL.Append(" ,SyokunenKubun ");        //--職年区分
            cSQL.Append(" ,No ");                   //--No
            cSQL.Append(" ,HifuyousyaName ");       //--被扶養者名
            cSQL.Append(" ,Birthday ");             //--生年月日
            cSQL.Append(" ,ZokugaraCD ");           //--続柄CD
            cSQL.Append(" ,Zokugara ");             //--続柄
            cSQL.Append(" ,Nenrei ");               //--年齢
            cSQL.Append(" ,NenreiInfo ");             //--年齢情報
            cSQL.Append(" ,Etc ");                  //--備考
            cSQL.Append(" ,FuyouTeateUM ");         //--扶養手当有無
            cSQL.Append(" ,TokureiKyufuUM ");       //--特例給付有無
            cSQL.Append(" ,Month02 ");              //--２月
            cSQL.Append(" ,Month03 ");              //--３月
            cSQL.Append(" ,Month04 ");              //--４月
            cSQL.Append(" ,Month05 ");              //--５月
            cSQL.Append(" ,Month06 ");              //--６月
            cSQL.Append(" ,Month07 ");              //--７月
            cSQL.Append(" ,Month08 ");              //--８月
            cSQL.Append(" ,Month09 ");              //--９月
            cSQL.Append(" ,Month10 ");              //--１０月
            cSQL.Append(" ,Month11 ");              //--１１月
            cSQL.Append(" ,Month12 ");              //--１２月
            cSQL.Append(" ,Month01 ");              //--１月
            cSQL.Append(" ,SikyuM06 ");             //--６月支給額
            cSQL.Append(" ,SikyuM10 ");             //--１０月支給額
            cSQL.Append(" ,SikyuM02 ");             //--２月支給額
            cSQL.Append(" ,SikyuYear ");            //--年間支給額
            cSQL.Append(" ,Ninsu ");                //--人数
            cSQL.Append(" ,M02Ymd ");               //--２月期年月日
            cSQL.Append(" ,M06Ymd ");               //--６月期年月日
            cSQL.Append(" ,M10Ymd ");               //--１０月期年月日
            cSQL.Append("    )Values( ");
            // Field 0 goes first, as an unquoted integer from ConvStrToInt, with no leading comma.
            // Every value the loop adds later is prefixed with a comma.
            cSQL.Append(ClsCommon.ConvStrToInt(line[0])); //--手当年度
            // 各期年月日変換
            var tSeireki1 = cWagoList.GetWagoToSeireki(line[31], line[32], line[33]);
            // Each call takes three consecutive fields: 31 to 33, 34 to 36, and 37 to 39. The row
            // therefore needs at least 40 fields. All three results are computed before any field
            // is overwritten.
            var tSeireki2 = cWagoList.GetWagoToSeireki(line[34], line[35], line[36]);
            var tSeireki3 = cWagoList.GetWagoToSeireki(line[37], line[38], line[39]);
            // The converted dates land in fields 31 to 33, which the loop emits as M02Ymd, M06Ymd
            // and M10Ymd. These indices fall outside both quoted ranges, so the converted values
            // pass through ConvStrToInt and are written as integers. Keep these assignments after
            // all three calls, because the first call reads fields 32 and 33.
            line[31] = tSeireki1;
            line[32] = tSeireki2;
            line[33] = tSeireki3;

            // Emits line[1] to line[33], which with line[0] makes 34 values. Indices 2 to 8 and 10
            // to 13 are quoted as text; all others are written as unquoted integers.
            for (var index2 = 1; index2 < 34; index2++)
            {
                var tResult = 0;
                // Worked cases: index 5 lies in 2 to 8 and is quoted. Index 9 (Nenrei) and index
                // 14 (Month02) lie in neither range, so they go through ConvStrToInt.
                if (index2 > 1 && index2 < 9)
                {
                    tResult = 1;
                }
                if (index2 > 9 && index2 < 14)
                {
                    tResult = 1;
                }
                if (tResult == 1)
                {
                    cSQL.Append("," + ClsDbSql.SqlEescape(line[index2]));
                }
                else
                {
                    cSQL.Append("," + ClsCommon.ConvStrToInt(line[index2]));
                }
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
            // 職員番号は必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // The row is excluded when field 1, the value written to SyokuinNo, is null or
                // empty.
                return true;
            }

            return false;
        }

    }
}
