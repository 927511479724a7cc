/*
 * Builds a seven-column INSERT from a six-field row. Field 0 is written as is and also, converted
 * by GetSeirekiB, as the second value. Fields 1 to 5 then follow unchanged through SqlEescape.
 * This class has no exclusion override.
 */
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvNenreiHyo : AbstractConvert
    {
        /// <summary>
        /// One instance is shared by every row, and CreateSQL calls Init on it per row.
        /// </summary>
        private ClsWagoBList cWagoList = new ClsWagoBList();    // 和暦西暦変換クラス

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvNenreiHyo(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // There are seven headings for six input fields, because the first two both derive
            // from field 0.
            columns = new[]{
                "年度和暦",
                "年度西暦",
                "学校",
                "学年",
                "年齢",
                "日から",
                "日まで"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // Runs once per row, before GetSeirekiB is called.
            cWagoList.Init();

            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  NendoWa ");      //--年度和暦
            cSQL.Append(" ,NendoSeireki "); //--年度西暦
            cSQL.Append(" ,School ");       //--学校
            cSQL.Append(" ,Gakunen ");      //--学年
            cSQL.Append(" ,Nenrei ");       //--年齢
            cSQL.Append(" ,StartDay ");     //--日から
            cSQL.Append(" ,EndDay ");       //--日まで
            cSQL.Append("  )Values( ");
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));  //--年度和暦
            // Field 0 stays untouched in the array; the converted year goes only into
            // NendoSeireki.
            var tSeireki = cWagoList.GetSeirekiB(line[0]);
            cSQL.Append("," + ClsDbSql.SqlEescape(tSeireki)); //--年度西暦
            // From here on, field n lands in output column n+1. For example, field 3 goes to
            // Nenrei, the fifth column.
            cSQL.Append("," + ClsDbSql.SqlEescape(line[1]));    //--学校
            cSQL.Append("," + ClsDbSql.SqlEescape(line[2]));    //--学年
            cSQL.Append("," + ClsDbSql.SqlEescape(line[3]));    //--年齢
            cSQL.Append("," + ClsDbSql.SqlEescape(line[4]));    //--日から
            cSQL.Append("," + ClsDbSql.SqlEescape(line[5]));    //--日まで
            cSQL.Append(")");
            return cSQL.ToString();
        }
    }
}
