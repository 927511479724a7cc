/*
 * Builds one INSERT statement per input row of leave and withdrawal records for the table named in
 * the parameter object. CreateSQL reads fixed positions line[0] through line[17] and writes values
 * in the exact order of its column list. Each of the five date fields is used twice. First, when
 * it parses, it becomes a pair of ClsUtility helper values beside the date's other columns.
 * Second, near the end, its raw text is passed through FncDateSpaceCheck. The last two values are
 * a nendo era mark taken from the number in line[0] and a Western nendo taken from the reception
 * date.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 退学休学記録
    /// </summary>
    public class ConvTaigakuKyugaku : AbstractConvert
    {
        public ConvTaigakuKyugaku(ClsParameter param) : base(param)
        {
        }
        protected override void CreateColumn()
        {
            // These are header names only. CreateSQL writes its SQL column names on its own and
            // never reads this array, so a change here does not reach the statement.
            columns = new string[]
            {
                "年度区分", "整理No", "区分", "受付和暦", "受付年月日", "生徒CD", "学籍No", "名前", "課程", "学科", "学年", "クラス", "理由",
                "可否", "休学開始和暦", "休学開始年月日", "休学終了和暦", "休学終了年月日", "許可和暦", "許可年月日", "異動和暦", "異動年月日", "備考",
                "受付西暦", "休学開始西暦", "休学終了西暦", "許可西暦", "異動西暦", "年度和暦", "年度西暦"

            };
        }
        /// <summary>
        /// A row shorter than 18 fields throws IndexOutOfRangeException, because every index up to
        /// 17 is read unconditionally.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder sql = new StringBuilder();
            sql.Append("Insert into " + this._param.TableName + " ( ");
            sql.Append("  NendoKubun ");
            sql.Append(" ,SeiriNo ");
            sql.Append(" ,Kubun ");
            sql.Append(" ,UketukeWareki ");
            sql.Append(" ,UketukeYMD ");
            sql.Append(" ,SeitoCode ");
            sql.Append(" ,GakusekiNO ");
            sql.Append(" ,Name ");
            sql.Append(" ,Katei ");
            sql.Append(" ,Gakka ");
            sql.Append(" ,Gakunen ");
            sql.Append(" ,Class ");
            sql.Append(" ,Riyu ");
            sql.Append(" ,Kahi ");
            sql.Append(" ,KyugakuStWareki ");
            sql.Append(" ,KyugakuStYMD ");
            sql.Append(" ,KyugakuEdWareki ");
            sql.Append(" ,KyugakuEdYMD ");
            sql.Append(" ,KyokaWareki ");
            sql.Append(" ,KyokaYMD ");
            sql.Append(" ,IdoWareki ");
            sql.Append(" ,IdoYMD ");
            sql.Append(" ,Bikou ");
            sql.Append(" ,UketukeSeireki ");
            sql.Append(" ,KyugakuStSeireki ");
            sql.Append(" ,KyugakuEdSeireki ");
            sql.Append(" ,KyokaSeireki ");
            sql.Append(" ,IdoSeireki ");
            sql.Append(" ,NendoWareki ");
            sql.Append(" ,NendoSeireki ");
            sql.Append("    )Values( ");

            // The instance is needed only for FncDateSpaceCheck and FncSeirekiNendo; the other
            // ClsUtility calls are static.
            ClsUtility work = new ClsUtility();
            DateTime cnvDate;
            string cnvWareki;
            string cnvSeireki;

            // 年度区分
            sql.Append(ClsCommon.StrToInt(line[0]));

            // 整理No
            sql.Append("," + ClsCommon.StrToInt(line[1]));

            // 区分
            sql.Append("," + ClsDbSql.SqlEescape(line[2]));

            // 受付年月日
            if (DateTime.TryParse(line[3], out cnvDate))
            {
                // The reception date from line[3] is reformatted to yyyy/MM/dd before the helpers
                // are called, and the results fill UketukeWareki and UketukeYMD.
                cnvWareki = ClsUtility.GetTodayGengoShortName(cnvDate.ToString("yyyy/MM/dd"));
                cnvSeireki = ClsUtility.SeirekiToWarekiSlash(cnvDate.ToString("yyyy/MM/dd"));
            }
            else
            {
                // An empty or unparsable date still appends two empty values, so later values stay
                // aligned with their columns.
                cnvWareki = "";
                cnvSeireki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            sql.Append("," + ClsDbSql.SqlEescape(cnvSeireki));

            // 生徒CD
            sql.Append("," + ClsDbSql.SqlEescape(line[4]));

            // 学籍No
            sql.Append("," + ClsDbSql.SqlEescape(line[5]));

            // 名前
            sql.Append("," + ClsDbSql.SqlEescape(line[6]));

            // 課程
            sql.Append("," + ClsDbSql.SqlEescape(line[7]));

            // 学科
            sql.Append("," + ClsDbSql.SqlEescape(line[8]));

            // 学年
            sql.Append("," + ClsDbSql.SqlEescape(line[9]));

            // クラス
            sql.Append("," + ClsDbSql.SqlEescape(line[10]));

            // 理由
            sql.Append("," + ClsDbSql.SqlEescape(line[11]));

            // 可否
            sql.Append("," + ClsDbSql.SqlEescape(line[12]));

            // 休学開始年月日
            if (DateTime.TryParse(line[13], out cnvDate))
            {
                // The leave start date comes from line[13]. cnvWareki and cnvSeireki are
                // overwritten in both branches, so no value carries over from the previous date.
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

            // 休学終了年月日
            if (DateTime.TryParse(line[14], out cnvDate))
            {
                // The leave end date comes from line[14] and follows the same two-value pattern.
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

            // 許可年月日
            if (DateTime.TryParse(line[15], out cnvDate))
            {
                // The permission date comes from line[15] and fills KyokaWareki and KyokaYMD.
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

            // 異動年月日
            if (DateTime.TryParse(line[16], out cnvDate))
            {
                // The move date comes from line[16] and fills IdoWareki and IdoYMD.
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

            // 備考
            sql.Append("," + ClsDbSql.SqlEescape(line[17]));

            // 受付年月日
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[3])));

            // 休学開始年月日
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[13])));

            // 休学終了年月日
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[14])));

            // 許可年月日
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[15])));

            // 異動年月日
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[16])));

            // 年度和暦
            if (line[0] != "")
            {
                // The era mark for the nendo depends only on the number in line[0]. For example,
                // "25" gives H, while "20" or "3" gives the result of calling
                // GetTodayGengoShortName with an empty string. Text that Int32.Parse rejects, such
                // as "abc", gives an empty value through the catch.
                try
                {
                    if (Int32.Parse(line[0]) > 20)
                    {
                        cnvWareki = "H";
                    }
                    else
                    {
                        cnvWareki = ClsUtility.GetTodayGengoShortName("");
                    }
                }
                catch (Exception)
                {
                    cnvWareki = "";
                }
            }
            else
            {
                // An empty field skips parsing and writes an empty era mark.
                cnvWareki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));

            // 年度西暦
            sql.Append("," + ClsCommon.StrToInt(work.FncSeirekiNendo(line[3])));

            // The value list closes right after NendoSeireki. That value comes from
            // FncSeirekiNendo on the raw reception text in line[3] and is written unquoted after
            // StrToInt.
            sql.Append(")");

            return sql.ToString();
        }
    }
}
