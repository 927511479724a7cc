/*
 * Builds one INSERT statement per row of the transfer and withdrawal ledger for the table named in
 * the parameter object, reading line[0] through line[16] by position. The birth date in line[8]
 * and the transfer date in line[15] each become a pair of ClsUtility helper values. The transfer
 * date is parsed a second time at the end to write its yyyy/MM/dd text and a Western nendo, which
 * is computed inline from the month. The number in line[16] gives both an era mark and its own
 * trimmed text, and Flag is always written as empty whatever the row holds.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 転退塾台帳変換
    /// </summary>
    public class ConvTentaiDaicyo : AbstractConvert
    {
        public ConvTentaiDaicyo(ClsParameter param) : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new string[] { "生徒CD", "ガセキNo", "学科", "学年", "クラス", "名前", "名前(かな)", "性別", "生年月日", "在学CD", "保護者名前", "〒", "保護者住所", "Tel", "摘要", "転退出年月日", "転退出年度", "Flag", "転退出年月日西暦", "転退出年度西暦" };
        }

        /// <summary>
        /// A row with fewer than 17 fields throws IndexOutOfRangeException.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder sql = new StringBuilder();
            sql.Append("Insert into " + this._param.TableName + " ( ");
            sql.Append("  SeitoCode ");
            sql.Append(" ,GasekiNo ");
            sql.Append(" ,Gakka ");
            sql.Append(" ,Gakunen ");
            sql.Append(" ,Class ");
            sql.Append(" ,Name ");
            sql.Append(" ,NameKana ");
            sql.Append(" ,Sex ");
            sql.Append(" ,BirthdayWareki ");
            sql.Append(" ,Birthday ");
            sql.Append(" ,ZaigakuCD ");
            sql.Append(" ,ParentName ");
            sql.Append(" ,PostNo ");
            sql.Append(" ,ParentAddress ");
            sql.Append(" ,Tel ");
            sql.Append(" ,Tekiyo ");
            sql.Append(" ,TentaiWareki ");
            sql.Append(" ,TentaiYMD ");
            sql.Append(" ,TentaiNendoWareki ");
            sql.Append(" ,TentaiNendo ");
            sql.Append(" ,Flag ");
            sql.Append(" ,TentaiSeireki ");
            sql.Append(" ,TentaiNendoSeireki ");
            sql.Append(" ,BirthdaySeireki ");
            sql.Append("    )Values( ");

            ClsUtility work = new ClsUtility();
            DateTime cnvDate;
            string cnvWareki;
            string cnvSeireki;

            // 生徒CD
            sql.Append(ClsDbSql.SqlEescape(line[0]));

            // ガセキNO
            sql.Append("," + ClsDbSql.SqlEescape(line[1]));

            // 学科
            sql.Append("," + ClsDbSql.SqlEescape(line[2]));

            // 学年
            sql.Append("," + ClsDbSql.SqlEescape(line[3]));

            // クラス
            sql.Append("," + ClsDbSql.SqlEescape(line[4]));

            // 名前
            sql.Append("," + ClsDbSql.SqlEescape(line[5]));

            // 名前(かな)
            sql.Append("," + ClsDbSql.SqlEescape(line[6]));

            // 性別
            sql.Append("," + ClsDbSql.SqlEescape(line[7]));

            // 生年月日和暦
            string formattedDate = "";
            // The birth date comes from line[8], and the pair of helper results fills
            // BirthdayWareki and Birthday.
            if (DateTime.TryParse(line[8], out cnvDate))
            {
                cnvWareki = ClsUtility.GetTodayGengoShortName(cnvDate.ToString("yyyy/MM/dd"));
                cnvSeireki = ClsUtility.SeirekiToWarekiSlash(cnvDate.ToString("yyyy/MM/dd"));
                // Kept for the last column, which writes it as it is. When the date did not parse,
                // this stays empty and that column is empty too.
                formattedDate = cnvDate.ToString("yyyy/MM/dd");
            }
            else
            {
                // Two empty values are still appended, so the value count stays aligned with the
                // column list.
                cnvWareki = "";
                cnvSeireki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            sql.Append("," + ClsDbSql.SqlEescape(cnvSeireki));

            // 在学CD
            sql.Append("," + ClsDbSql.SqlEescape(line[9]));

            // 保護者名前
            sql.Append("," + ClsDbSql.SqlEescape(line[10]));

            // 〒
            sql.Append("," + ClsDbSql.SqlEescape(line[11]));

            // 保護者住所
            sql.Append("," + ClsDbSql.SqlEescape(line[12]));

            // Tel
            sql.Append("," + ClsDbSql.SqlEescape(line[13]));

            // 摘要
            sql.Append("," + ClsDbSql.SqlEescape(line[14]));

            // 転退出年月日和暦
            if (DateTime.TryParse(line[15], out cnvDate))
            {
                // The transfer date from line[15] fills TentaiWareki and TentaiYMD.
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

            // 転退出年度和暦
            cnvWareki = "";
            // The era mark is chosen from the number in line[16]. For example, "25" gives H, and
            // "20" or "3" gives the result of GetTodayGengoShortName with an empty string. Text
            // that Int32.Parse rejects gives an empty value through the catch, and a null field
            // passes this check and is caught the same way.
            if (line[16] != "")
            {
                try
                {
                    if (Int32.Parse(line[16]) > 20)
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
                cnvWareki = "";
            }

            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));
            // The nendo itself is the raw field with its surrounding whitespace removed, so " 3 "
            // becomes 3. Trim requires line[16] to be non-null.
            sql.Append("," + ClsDbSql.SqlEescape(line[16].Trim()));

            // Flag
            sql.Append("," + ClsDbSql.SqlEescape(""));

            // 転退出年月日西暦
            if (DateTime.TryParse(line[15], out cnvDate))
            {
                // line[15] is parsed again, so the Western date and nendo are written only when it
                // parses, with the date reformatted as yyyy/MM/dd.
                sql.Append("," + ClsDbSql.SqlEescape(cnvDate.ToString("yyyy/MM/dd")));
                // January to March belong to the previous nendo: 2021/03/31 gives 2020, while
                // 2021/04/01 gives 2021.
                if (cnvDate.Month < 4)
                {
                    // AddYears(-1) keeps the year one lower even for February 29, which becomes
                    // February 28 of the previous year.
                    sql.Append("," + ClsDbSql.SqlEescape(cnvDate.AddYears(-1).Year.ToString()));
                }
                else
                {
                    sql.Append("," + ClsDbSql.SqlEescape(cnvDate.Year.ToString()));
                }
            }
            else
            {
                // When the transfer date does not parse, both TentaiSeireki and TentaiNendoSeireki
                // get empty values.
                sql.Append("," + ClsDbSql.SqlEescape(""));
                sql.Append("," + ClsDbSql.SqlEescape(""));
            }

            // 生年月日西暦
            // The whole Western date, as the recalculation after the conversion and 009's own
            // save write it.
            sql.Append("," + ClsDbSql.SqlEescape(formattedDate));

            sql.Append(")");

            return sql.ToString();
        }
    }
}
