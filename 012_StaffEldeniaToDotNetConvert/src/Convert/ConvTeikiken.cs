/*
 * Turns each row into a single-column INSERT, taking only field 0, through SqlEescape, into
 * Teikiken of the parameter's table. This class has no exclusion override, so rows with an empty
 * field 0 are handled by whatever AbstractConvert supplies.
 */
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvTeikiken : AbstractConvert
    {

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvTeikiken(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new[]{
                "定期券"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  Teikiken ");    //--定期券

            cSQL.Append("    )Values( ");
            // Only field 0 is read, and any later fields in the row are ignored.
            cSQL.Append(ClsDbSql.SqlEescape(line[0]));

            cSQL.Append(")");
            return cSQL.ToString();
        }

    }
}
