/*
 * Turns one split input row of graduation data into a single INSERT statement for the table named
 * in the parameter object. CreateColumn fills the inherited columns array with header names.
 * CreateSQL appends the column names and then the values in the same order, so a column added to
 * one list needs its value added at the same position in the other. Date fields that parse are
 * passed to ClsUtility helpers in yyyy/MM/dd form, and dates that do not parse become empty
 * values. The index argument is stored, as text, as the Seq value.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 卒業変換
    /// </summary>
    public class ConvSotugyo : AbstractConvert
    {
        public ConvSotugyo(ClsParameter param) : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new string[] { "生徒番号", "学籍番号", "卒業和暦", "卒業年月日", "卒業年度和", "卒業年度", "卒業No", "学科", "学年", "クラス", "出席番号", "名前", "名前(カナ)", "性別", "生年月日和暦", "生年月日", "〒", "連絡先", "Tel", "就職進学先", "旧姓", "Flag", "卒業校", "Seq", "卒業年月日西暦", "生年月日西暦" };
        }

        /// <summary>
        /// Reads line by fixed position up to line[19], so a row with fewer fields throws
        /// IndexOutOfRangeException before any statement is returned.
        /// </summary>
        protected override string CreateSQL(string[] line, int index)
        {
            StringBuilder sql = new StringBuilder();
            // The table name is concatenated as given, while each value below passes through
            // ClsDbSql.SqlEescape or an integer conversion.
            sql.Append("Insert into " + this._param.TableName + " ( ");
            sql.Append(" SeitoCode ");
            sql.Append(" ,GakusekiNo ");
            sql.Append(" ,SotugyoWareki ");
            sql.Append(" ,SotugyoYMD ");
            sql.Append(" ,SotugyoNendoWa ");
            sql.Append(" ,SotugyoNendo ");
            sql.Append(" ,SyosyoNo ");
            sql.Append(" ,Gakka ");
            sql.Append(" ,Gakunen ");
            sql.Append(" ,Class ");
            sql.Append(" ,SyussekiNo ");
            sql.Append(" ,Name ");
            sql.Append(" ,Namekana ");
            sql.Append(" ,Sex ");
            sql.Append(" ,BirthdayWareki ");
            sql.Append(" ,Birthday ");
            sql.Append(" ,PostNo ");
            sql.Append(" ,RenrakuSaki ");
            sql.Append(" ,Tel ");
            sql.Append(" ,SyusyokuSingakuSaki ");
            sql.Append(" ,OldName ");
            sql.Append(" ,Flag ");
            sql.Append(" ,Sotugyoko ");
            sql.Append(" ,Seq ");
            sql.Append(" ,SotugyoYMDSeireki ");
            sql.Append(" ,BirthdaySeireki ");
            sql.Append(" ,SotugyoNendoSeireki ");
            sql.Append("    )Values( ");

            ClsUtility work = new ClsUtility();
            DateTime cnvDate;
            string tmpDate;
            string cnvWareki;
            string cnvSeireki;
            string cnvNendo;

            // 生徒番号
            sql.Append(ClsDbSql.SqlEescape(line[0]));

            // 学籍番号
            sql.Append("," + ClsDbSql.SqlEescape(line[1]));

            // 卒業和暦
            if (DateTime.TryParse(line[2], out cnvDate))
            {
                // The parsed date is reformatted, so both helpers get one layout whatever the
                // input used; for example, 2020-3-1 is passed as 2020/03/01 when the culture's
                // date separator is a slash. TryParse reads the text by the current culture. The
                // two results fill SotugyoWareki and SotugyoYMD.
                cnvWareki = ClsUtility.GetTodayGengoShortName(cnvDate.ToString("yyyy/MM/dd"));
                cnvSeireki = ClsUtility.SeirekiToWarekiSlash(cnvDate.ToString("yyyy/MM/dd"));
            }
            else
            {
                // On a failed parse, including an empty or null field, both columns still get a
                // value, so the value count keeps matching the column list.
                cnvWareki = "";
                cnvSeireki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            sql.Append("," + ClsDbSql.SqlEescape(cnvSeireki));

            // 卒業年度和
            tmpDate = "";
            cnvWareki = "";
            cnvSeireki = "";
            // line[2] is parsed again here instead of reusing the earlier result, so this block
            // and the one above see the same outcome for the same text.
            if (DateTime.TryParse(line[2], out cnvDate))
            {
                // The result of GetNendoFirstDay is formatted back to yyyy/MM/dd text and fed to
                // both GetTodayGengoShortName and GetNendo, so both nendo columns come from that
                // one value rather than from the graduation date itself.
                tmpDate = ClsUtility.GetNendoFirstDay(cnvDate.ToString("yyyy/MM/dd")).ToString("yyyy/MM/dd");
                cnvWareki = ClsUtility.GetTodayGengoShortName(tmpDate);
                cnvNendo = ClsUtility.GetNendo(tmpDate);
            }
            else
            {
                cnvWareki = "";
                cnvNendo = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            sql.Append("," + ClsDbSql.SqlEescape(cnvNendo));

            // 卒業No
            tmpDate = "";
            cnvWareki = "";
            cnvSeireki = "";
            
            // string型をint型に変換。nullやintに出来ない場合は0を設定
            try
            {
                // The number from line[4] is appended unquoted as SyosyoNo. int.Parse accepts
                // surrounding spaces, so " 12 " gives ,12. An input of "abc", an empty field, null
                // or a value above int.MaxValue throws instead, and the catch writes ,0.
                sql.Append("," + int.Parse(line[4]).ToString());
            }
            catch (Exception)
            {
                sql.Append(",0");
            }

            // 学科
            sql.Append("," + ClsDbSql.SqlEescape(line[5]));

            // 学年
            sql.Append("," + ClsDbSql.SqlEescape(line[6]));

            // クラス
            sql.Append("," + ClsDbSql.SqlEescape(line[7]));

            // string型をint型に変換。nullやintに出来ない場合は0を設定
            try
            {
                // The same fallback applies to SyussekiNo from line[8]: "07" is written as 7, and
                // anything int.Parse rejects is written as 0.
                sql.Append("," + int.Parse(line[8]).ToString());
            }
            catch (Exception)
            {
                sql.Append(",0");
            }

            // 名前
            sql.Append("," + ClsDbSql.SqlEescape(line[9]));

            // 名前(カナ)
            sql.Append("," + ClsDbSql.SqlEescape(line[10]));

            // 性別
            sql.Append("," + ClsDbSql.SqlEescape(line[11]));

            // 生年月日和暦
            if (DateTime.TryParse(line[12], out cnvDate))
            {
                // The birth date from line[12] fills BirthdayWareki and Birthday, using the same
                // two helpers as the graduation date.
                cnvWareki = ClsUtility.GetTodayGengoShortName(cnvDate.ToString("yyyy/MM/dd"));
                cnvSeireki = ClsUtility.SeirekiToWarekiSlash(cnvDate.ToString("yyyy/MM/dd"));
            }
            else
            {
                cnvWareki = "";
                cnvSeireki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            sql.Append("," + ClsDbSql.SqlEescape(cnvSeireki));

            // 〒
            sql.Append("," + ClsDbSql.SqlEescape(line[13]));

            // 連絡先
            sql.Append("," + ClsDbSql.SqlEescape(line[14]));

            // Tel
            sql.Append("," + ClsDbSql.SqlEescape(line[15]));

            // 就職進学先
            sql.Append("," + ClsDbSql.SqlEescape(line[16]));

            // 旧姓
            sql.Append("," + ClsDbSql.SqlEescape(line[17]));

            // Flag
            sql.Append("," + ClsDbSql.SqlEescape(line[18]));

            // 卒業校
            sql.Append("," + ClsDbSql.SqlEescape(line[19]));

            // Seq
            sql.Append("," + ClsDbSql.SqlEescape(index.ToString()));

            // 卒業年月日(西暦)
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[2])));

            // 生年月日(西暦)
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[12])));

            // 卒業年度西暦
            tmpDate = work.FncSeirekiNendo(line[2]);
            // The Western nendo comes from FncSeirekiNendo applied to the raw line[2] text, not to
            // the parsed date. Blank or unparsable input is therefore handled by that helper's own
            // rules.
            sql.Append("," + ClsDbSql.SqlEescape(tmpDate));

            sql.Append(")");

            return sql.ToString();
        }
    }
}
