/*
 * Converts transfer-date rows into one INSERT each on the table named by _param.TableName,
 * stamping every row with the current fiscal year. Of CreateColumn's fifteen headers, the first
 * three are approval fields. CreateSQL reads from index 3 on, where the twelve transfer days run
 * April to March and map onto Furikae04 through Furikae03.
 */
using System;
using NorriTra;
using FeeEldeniaToDotNetConvert.Lib;
using System.Data.SQLite;
using FeeEldeniaToDotNetConvert.Ini;
using System.Windows.Forms;
using System.Text;
using FeeEldeniaToDotNetConvert.Cls;

namespace FeeEldeniaToDotNetConvert.Convert
{
    public class ConvKouzaFurikaebi : AbstractConvert
    {
        public ConvKouzaFurikaebi(ClsParameter param) : base(param) { }

        /// <summary>
        /// データテーブルのフィールド名を作成します。
        /// </summary>
        protected override void CreateColumn()
        {
            columns = new String[] { "決裁欄１", "決裁欄２", "決裁欄３", "振替日４", "振替日５", "振替日６"
                , "振替日７", "振替日８", "振替日９", "振替日１０", "振替日１１", "振替日１２", "振替日１", "振替日２", "振替日３"};
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder builder = new StringBuilder();
            // Seireki is taken from today's date, not from the row, so every row of a run gets the
            // same Seireki.
            Int32 seireki = ClsCommon.GetTodaySeirekiNendo(true);
            builder.Append("Insert into " + _param.TableName + " ( ");
            builder.Append("  Seireki ");
            builder.Append(" ,Furikae04 ");
            builder.Append(" ,Furikae05 ");
            builder.Append(" ,Furikae06 ");
            builder.Append(" ,Furikae07 ");
            builder.Append(" ,Furikae08 ");
            builder.Append(" ,Furikae09 ");
            builder.Append(" ,Furikae10 ");
            builder.Append(" ,Furikae11 ");
            builder.Append(" ,Furikae12 ");
            builder.Append(" ,Furikae01 ");
            builder.Append(" ,Furikae02 ");
            builder.Append(" ,Furikae03 ");
            builder.Append("    )Values( ");
            builder.Append(seireki);
            // line[3] is 振替日４ and goes to Furikae04. line[12] to line[14] hold January to March
            // and go to Furikae01 to Furikae03, so the columns follow the field order rather than
            // month number. Each value passes through StrToInt.
            builder.Append("," + ClsCommon.StrToInt(line[3]));
            builder.Append("," + ClsCommon.StrToInt(line[4]));
            builder.Append("," + ClsCommon.StrToInt(line[5]));
            builder.Append("," + ClsCommon.StrToInt(line[6]));
            builder.Append("," + ClsCommon.StrToInt(line[7]));
            builder.Append("," + ClsCommon.StrToInt(line[8]));
            builder.Append("," + ClsCommon.StrToInt(line[9]));
            builder.Append("," + ClsCommon.StrToInt(line[10]));
            builder.Append("," + ClsCommon.StrToInt(line[11]));
            builder.Append("," + ClsCommon.StrToInt(line[12]));
            builder.Append("," + ClsCommon.StrToInt(line[13]));
            builder.Append("," + ClsCommon.StrToInt(line[14]));
            builder.Append(")");
            return builder.ToString();
        }
    }
}
