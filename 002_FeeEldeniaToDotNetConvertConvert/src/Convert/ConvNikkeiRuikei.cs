/*
 * Converts rows of a 25-column CSV of daily figures into SQL INSERT statements for the table named
 * in the parameter object. CreateColumn lists the expected headers, and ThroughCondition rejects
 * rows without a year or a code. CreateSQL derives an era name and a western fiscal year from the
 * row's year, month and day, then appends every column in header order.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;
using System.Text;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 日計累計で使用するConvertクラス
    /// </summary>
    public class ConvNikkeiRuikei: AbstractConvert
    {
        public ConvNikkeiRuikei(ClsParameter param) : base(param) { }

        /// <summary>
        /// Position 0 is the fiscal year and 1 to 3 the year, month and day. Position 4 is the code
        /// and 5 the item. Positions 6 to 17 are the April to March amounts and 18 the total,
        /// followed by six more fields at 19 to 24.
        /// </summary>
        protected override void CreateColumn()
        {
            this.columns = new string[] { "年度", "年", "月", "日", "コード", "項目",
                "4", "5", "6", "7", "8", "9", "10", "11", "12", "1", "2", "3", "合計",
                "費目", "摘要", "支出調書", "Flag", "区別", "key" };
        }

        /// <summary>
        /// This converter builds the date from the row's own year, month and day columns rather
        /// than a fixed April day, so the Seireki value here can change with the month. The column
        /// names and the 27 values appended below pair by position.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            int nendo;
            int.TryParse(line[0], out nendo);
            // The era is picked from the fiscal year in line[0], but the year number placed in the
            // date string is line[1].
            var gengo = ClsCommon.GetTaisyoGengoShortName(nendo);
            var gengoString = ClsCommon.GetShortNameToGengo(gengo);
            var gengoSeireki = ClsCommon.WarekiToSeireki(gengoString + line[1] + "年" + line[2] + "月" + line[3] + "日");
            var seiYear = gengoSeireki.Year;
            // GetSeirekiNendo receives text built from the western year and the raw month and day
            // columns, joined with slashes.
            var seiNendo = ClsCommon.GetSeirekiNendo(seiYear + "/" + line[2] + "/" + line[3]);

            StringBuilder _sb = new StringBuilder();
            _sb.Append("Insert into " + this._param.TableName + " ( ");
            _sb.Append(" Gengo ");
            _sb.Append(" ,Nendo ");
            _sb.Append(" ,Year ");
            _sb.Append(" ,Month ");
            _sb.Append(" ,Day ");
            _sb.Append(" ,Seireki ");
            _sb.Append(" ,Code ");
            _sb.Append(" ,Koumoku ");
            _sb.Append(" ,Fee04 ");
            _sb.Append(" ,Fee05 ");
            _sb.Append(" ,Fee06 ");
            _sb.Append(" ,Fee07 ");
            _sb.Append(" ,Fee08 ");
            _sb.Append(" ,Fee09 ");
            _sb.Append(" ,Fee10 ");
            _sb.Append(" ,Fee11 ");
            _sb.Append(" ,Fee12 ");
            _sb.Append(" ,Fee01 ");
            _sb.Append(" ,Fee02 ");
            _sb.Append(" ,Fee03 ");
            _sb.Append(" ,FeeSUM ");
            _sb.Append(" ,Himoku ");
            _sb.Append(" ,Tekiyo ");
            _sb.Append(" ,Sisyutu ");
            _sb.Append(" ,Flag ");
            _sb.Append(" ,Kubetu ");
            _sb.Append(" ,Key ");
            _sb.Append("    )Values( ");

            /* 項目 */
            _sb.Append(ClsDbSql.SqlEescape(gengo));
            _sb.Append("," + nendo);
            _sb.Append("," + ClsCommon.StrToInt(line[1]));
            _sb.Append("," + ClsCommon.StrToInt(line[2]));
            _sb.Append("," + ClsCommon.StrToInt(line[3]));
            _sb.Append("," + seiNendo);
            _sb.Append("," + ClsDbSql.SqlEescape(line[4]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[5]));
            // Positions 6 to 18, the twelve months and the total, go through StrToInt, while
            // positions 21 to 24 further down go through NullOrInt.
            _sb.Append("," + ClsCommon.StrToInt(line[6]));
            _sb.Append("," + ClsCommon.StrToInt(line[7]));
            _sb.Append("," + ClsCommon.StrToInt(line[8]));
            _sb.Append("," + ClsCommon.StrToInt(line[9]));
            _sb.Append("," + ClsCommon.StrToInt(line[10]));
            _sb.Append("," + ClsCommon.StrToInt(line[11]));
            _sb.Append("," + ClsCommon.StrToInt(line[12]));
            _sb.Append("," + ClsCommon.StrToInt(line[13]));
            _sb.Append("," + ClsCommon.StrToInt(line[14]));
            _sb.Append("," + ClsCommon.StrToInt(line[15]));
            _sb.Append("," + ClsCommon.StrToInt(line[16]));
            _sb.Append("," + ClsCommon.StrToInt(line[17]));
            _sb.Append("," + ClsCommon.StrToInt(line[18]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[19]));
            _sb.Append("," + ClsDbSql.SqlEescape(line[20]));
            _sb.Append("," + ClsCommon.NullOrInt(line[21]));
            _sb.Append("," + ClsCommon.NullOrInt(line[22]));
            _sb.Append("," + ClsCommon.NullOrInt(line[23]));
            _sb.Append("," + ClsCommon.NullOrInt(line[24]));
            _sb.Append(")");

            return _sb.ToString();
        }

        /// <summary>
        /// Returns true with a message in throughMsg when the year is the empty string or the code
        /// is null or empty, and false otherwise.
        /// </summary>
        protected override bool ThroughCondition(string[] line)
        {
            if (line[0] == "") {
                this.throughMsg = "日計表累計：年度が入っていません。";
                return true;
            }

            if (string.IsNullOrEmpty(line[4])) {
                this.throughMsg = "日計表累計：コードが入っていません。";
                return true;
            }

            return false;
        }
    }
}
