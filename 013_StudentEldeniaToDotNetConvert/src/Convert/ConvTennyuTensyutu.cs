/*
 * Builds one INSERT statement per input row of transfer-in and transfer-out records for the table
 * named in the parameter object. CreateSQL reads line[0] through line[18] by position and appends
 * values in the order of its column list. The reception, permission and move dates each yield a
 * pair of ClsUtility helper values in place, plus a raw FncDateSpaceCheck value near the end. The
 * final two values are a nendo era mark taken from the number in line[0] and a Western nendo taken
 * from the reception date.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 転入転出記録
    /// </summary>
    public class ConvTennyuTensyutu : AbstractConvert
    {
        public ConvTennyuTensyutu(ClsParameter param) : base(param)
        {
        }
        protected override void CreateColumn()
        {
            columns = new string[]
            {
                "年度区分", "整理No", "区分", "受付和暦", "受付年月日", "生徒CD", "学籍No",
                "名前", "課程", "学科", "学年", "クラス", "転学紹介校", "紹介No", "可否", "許可年月日和暦",
                "許可年月日西暦", "異動和暦", "異動年月日", "転学紹介校課程", "転学紹介校学科", "転学紹介校学年", "受付西暦", "許可西暦", "異動西暦", "年度和暦", "年度西暦"
            };
        }
        /// <summary>
        /// A row with fewer than 19 fields throws IndexOutOfRangeException at the first missing
        /// position.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder sql = new StringBuilder();
            // TableName is concatenated as given, while each value below is escaped or converted
            // on its own.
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
            sql.Append(" ,TengakuSyokaiko ");
            sql.Append(" ,SyokaiNo ");
            sql.Append(" ,Kahi ");
            sql.Append(" ,KyokaWareki ");
            sql.Append(" ,KyokaYMD ");
            sql.Append(" ,IdoWareki ");
            sql.Append(" ,IdoYMD ");
            sql.Append(" ,TengakuSyokaikoKatei ");
            sql.Append(" ,TengakuSyokaikoGakka ");
            sql.Append(" ,TengakuSyokaikoGakunen ");
            sql.Append(" ,SeirekiUketuke ");
            sql.Append(" ,SeirekiKyoka ");
            sql.Append(" ,SeirekiIdo ");
            sql.Append(" ,NendoWareki ");
            sql.Append(" ,NendoSeireki ");
            sql.Append("    )Values( ");

            // Only FncDateSpaceCheck and FncSeirekiNendo need this instance; the helpers that
            // produce the date pairs are static.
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
                // The reception date from line[3] is reformatted to yyyy/MM/dd so both helpers get
                // one layout, and the results go to UketukeWareki and UketukeYMD.
                cnvWareki = ClsUtility.GetTodayGengoShortName(cnvDate.ToString("yyyy/MM/dd"));
                cnvSeireki = ClsUtility.SeirekiToWarekiSlash(cnvDate.ToString("yyyy/MM/dd"));
            }
            else
            {
                // Empty or unparsable input still appends two empty values, which keeps every
                // later value under its own column.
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

            // 転学紹介校
            sql.Append("," + ClsDbSql.SqlEescape(line[11]));

            // 紹介No
            sql.Append("," + ClsDbSql.SqlEescape(line[12]));

            // 可否
            sql.Append("," + ClsDbSql.SqlEescape(line[13]));

            // 許可年月日
            if (DateTime.TryParse(line[14], out cnvDate))
            {
                // The permission date from line[14] fills KyokaWareki and KyokaYMD. Both variables
                // are reassigned in each branch, so nothing carries over from the reception date.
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
            if (DateTime.TryParse(line[15], out cnvDate))
            {
                // The move date from line[15] fills IdoWareki and IdoYMD in the same way.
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

            // 転学紹介校課程
            sql.Append("," + ClsDbSql.SqlEescape(line[16]));

            // 転学紹介校学科
            sql.Append("," + ClsDbSql.SqlEescape(line[17]));

            // 転学紹介校学年
            sql.Append("," + ClsDbSql.SqlEescape(line[18]));

            // 受付西暦
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[3])));
            
            // 許可西暦
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[14])));
            
            // 異動西暦
            sql.Append("," + ClsDbSql.SqlEescape(work.FncDateSpaceCheck(line[15])));

            // 年度和暦
            if (line[0] != "")
            {
                // Int32.Parse of line[0] chooses the era mark. A value of 21 or more gives H, a
                // value of 20 or less gives the result of GetTodayGengoShortName with an empty
                // string, and unparsable text such as "x" gives an empty value.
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
                // An empty line[0] writes an empty era mark without any parsing.
                cnvWareki = "";
            }
            sql.Append("," + ClsDbSql.SqlEescape(cnvWareki));

            // 年度西暦
            sql.Append("," + ClsCommon.StrToInt(work.FncSeirekiNendo(line[3])));

            // The list closes right after NendoSeireki. That value is taken from FncSeirekiNendo
            // on the raw line[3] text and written unquoted after StrToInt.
            sql.Append(")");

            return sql.ToString();
        }
    }
}
