/*
 * Turns one CSV row of six student sort keys, each followed by its order setting, into one INSERT
 * statement for the configured table. CreateColumn fixes the twelve header positions and CreateSQL
 * reads the fields by those same indexes, so a header change shifts the values too. Each call
 * builds a new statement and keeps no state between rows.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;
using System.Text;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 並べ替え対象者で使用するConvertクラス
    /// </summary>
    public class ConvNarabikae: AbstractConvert
    {
        public ConvNarabikae(ClsParameter param) : base(param) { }

        protected override void CreateColumn()
        {
            // There are twelve header entries, in pairs of a student sort key followed by its
            // ascending/descending setting.
            this.columns = new string[] { "生徒1", "生徒昇順降順1", "生徒2", "生徒昇順降順2", "生徒3", "生徒昇順降順3",
                "生徒4", "生徒昇順降順4", "生徒5", "生徒昇順降順1", "生徒6", "生徒昇順降順6" };
        }

        /// <summary>
        /// The values are joined in order and come out as 24, one for each listed column. Nothing
        /// here checks the field count, so a row needs at least twelve fields.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder _sb = new StringBuilder();
            // The column list and the value list are matched only by position, so a column added
            // here needs a value added at the same place below.
            _sb.Append("Insert into " + this._param.TableName + " ( ");
            _sb.Append("  Seito1 ");
            _sb.Append(" ,SeitoTogle1 ");
            _sb.Append(" ,Seito2 ");
            _sb.Append(" ,SeitoTogle2 ");
            _sb.Append(" ,Seito3 ");
            _sb.Append(" ,SeitoTogle3 ");
            _sb.Append(" ,Seito4 ");
            _sb.Append(" ,SeitoTogle4 ");
            _sb.Append(" ,Seito5 ");
            _sb.Append(" ,SeitoTogle5 ");
            _sb.Append(" ,Seito6 ");
            _sb.Append(" ,SeitoTogle6 ");
            _sb.Append(" ,SeitoOrderby ");
            _sb.Append(" ,Gakka1 ");
            _sb.Append(" ,Gakka2 ");
            _sb.Append(" ,Gakka3 ");
            _sb.Append(" ,Gakka4 ");
            _sb.Append(" ,Gakka5 ");
            _sb.Append(" ,Gakka6 ");
            _sb.Append(" ,Gakka7 ");
            _sb.Append(" ,Gakka8 ");
            _sb.Append(" ,Gakka9 ");
            _sb.Append(" ,Gakka10 ");
            _sb.Append(" ,Key ");
            _sb.Append("    )Values( ");

            // Even-numbered fields are sort keys and are escaped as text. The odd-numbered field
            // after each one is its order setting and goes through NullOrInt.
            _sb.Append(ClsDbSql.SqlEescape(line[0]));
            _sb.Append("," + ClsCommon.NullOrInt(line[1]));

            _sb.Append("," + ClsDbSql.SqlEescape(line[2]));
            _sb.Append("," + ClsCommon.NullOrInt(line[3]));

            _sb.Append("," + ClsDbSql.SqlEescape(line[4]));
            _sb.Append("," + ClsCommon.NullOrInt(line[5]));

            _sb.Append("," + ClsDbSql.SqlEescape(line[6]));
            _sb.Append("," + ClsCommon.NullOrInt(line[7]));

            _sb.Append("," + ClsDbSql.SqlEescape(line[8]));
            _sb.Append("," + ClsCommon.NullOrInt(line[9]));

            _sb.Append("," + ClsDbSql.SqlEescape(line[10]));
            _sb.Append("," + ClsCommon.NullOrInt(line[11]));

            // The eleven values for SeitoOrderby and Gakka1 to Gakka10 each come from field 1, the
            // first order setting, escaped as text. Fields past position 11 are never read.
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[1]));

            // The Key column always receives 1, so every row inserted by this class carries the
            // same key.
            _sb.Append("," + 1);
            _sb.Append(")");

            return _sb.ToString();
        }
    }
}
