/*
 * Converts a student-register record into an INSERT that keeps most fields as text but also
 * derives era short names, era-formatted dates and Gregorian years from the birthday, entry year,
 * graduation year and the field-30 date. CreateSQL reads fields 0 to 46 in order; fields 10, 13,
 * 30 and 31 each emit two values, so output positions drift ahead of field positions, and five
 * derived Gregorian values close the list. The local gengo is reused by several steps, which fixes
 * the order in which they run.
 */
using StudentEldeniaToDotNetConvert.Cls;
using StudentEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StudentEldeniaToDotNetConvert.Convert
{
    public class ConvSeitoDaicyo : AbstractConvert
    {
        public ConvSeitoDaicyo(ClsParameter param) : base(param)
        {
        }

        protected override void CreateColumn()
        {
            columns = new string[] {
                "生徒CD",
                "学籍番号",
                "学科",
                "学年",
                "クラス",
                "索引No",
                "出席番号",
                "名前",
                "カナ",
                "性別",
                "生年月日元号",
                "生年月日",
                "年齢",
                "在学CD",
                "入学年元号",
                "入学年",
                "卒業元号",
                "卒業年",
                "出身校",
                "兄弟CD",
                "通学方法",
                "自転車No",
                "保護者名",
                "保護者名(カナ)",
                "〒",
                "保護者住所",
                "Tel",
                "場所",
                "下宿〒",
                "下宿住所",
                "下宿Tel",
                "摘要",
                "転退出年月日",
                "転退出年度",
                "就職進学先",
                "証書番号",
                "新クラス",
                "担任",
                "名票頭",
                "年組",
                "組No",
                "No",
                "Flag",
                "Dot",
                "元号2",
                "学科CD",
                "クラスCD",
                "性別CD",
                "卒業高",
                "西暦生年月日",
                "西暦卒業年",
                "西暦入学年",
                "転退出年月日西暦",
                "転退出年度西暦"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            string gengo = "";
            DateTime dt;
            // The 56 columns are matched by position to the values appended below: field 14 lands
            // in SotugyoGengo, the 17th column, and field 32 in SyusyokuSingakuSaki, the 37th,
            // because of the two-value fields before them.
            StringBuilder build = new StringBuilder();
            build.Append("Insert into " + _param.TableName + " ( ");
            build.Append("  SeitoCode ");
            build.Append(" ,GakusekiNo ");
            build.Append(" ,Gakka ");
            build.Append(" ,Gakunen ");
            build.Append(" ,Class ");
            build.Append(" ,SakuinNo ");
            build.Append(" ,SyssekiNo ");
            build.Append(" ,Name ");
            build.Append(" ,Namekana ");
            build.Append(" ,Sex ");
            build.Append(" ,GengoBirthday ");
            build.Append(" ,Birthday ");
            build.Append(" ,Nenrei ");
            build.Append(" ,ZaigakuCD ");
            build.Append(" ,NyugakunenGengo ");
            build.Append(" ,Nyugakunen ");
            build.Append(" ,SotugyoGengo ");
            build.Append(" ,SotugyoNen ");
            build.Append(" ,Syussinkou ");
            build.Append(" ,BrotherCD ");
            build.Append(" ,TugakuType ");
            build.Append(" ,BycicleNo ");
            build.Append(" ,ParentName ");
            build.Append(" ,ParentNamekana ");
            build.Append(" ,PostNo ");
            build.Append(" ,ParentAddress ");
            build.Append(" ,Tel ");
            build.Append(" ,Place ");
            build.Append(" ,GesyukuPostNo ");
            build.Append(" ,GesyukuAddress ");
            build.Append(" ,GesyukuTel ");
            build.Append(" ,Tekiyo ");
            build.Append(" ,TentaiWareki ");
            build.Append(" ,TentaiYMD ");
            build.Append(" ,TentaiNendoWareki ");
            build.Append(" ,TentaiNendo ");
            build.Append(" ,SyusyokuSingakuSaki ");
            build.Append(" ,SyosyoNo ");
            build.Append(" ,NewClass ");
            build.Append(" ,Tannin ");
            build.Append(" ,MeihyoHead ");
            build.Append(" ,NenKumi ");
            build.Append(" ,KumiNo ");
            build.Append(" ,No ");
            build.Append(" ,Flag ");
            build.Append(" ,Dot ");
            build.Append(" ,Gengo2 ");
            build.Append(" ,GakkaCD ");
            build.Append(" ,ClassCD ");
            build.Append(" ,SexCD ");
            build.Append(" ,SogyoKo ");
            build.Append(" ,SeirekiBirthDay ");
            build.Append(" ,SeirekiSotugyoYear ");
            build.Append(" ,SeirekiNyugakuNen ");
            build.Append(" ,TentaiYMDSeireki ");
            build.Append(" ,TentaiNendoSeireki ");
            build.Append("    )Values( ");
            build.Append(ClsDbSql.SqlEescape(line[0]));
            // Fields 1 to 9 go in as escaped text except field 6, which is parsed as an integer;
            // any parse failure, including an empty or overflowing value, writes 0 instead.
            for (int i = 1; i < 10; i++)
            {
                if (i == 6)
                {
                    try
                    {
                        build.Append("," + int.Parse(line[i]));
                    }
                    catch (Exception)
                    {
                        build.Append(",0");
                    }
                }
                else
                {
                    build.Append("," + ClsDbSql.SqlEescape(line[i]));

                }
            }
            // Only needed for FncDateSpaceCheck and FncSeirekiNendo at the end; the other
            // ClsUtility calls are static.
            ClsUtility c = new ClsUtility();

            //11
            string gengoBir = "";
            string birthDay = "";
            // Field 10 is parsed as a date in the current culture; on success it is reformatted as
            // yyyy/MM/dd and fed to both era helpers, otherwise GengoBirthday and Birthday are
            // both written as empty text.
            if (DateTime.TryParse(line[10], out dt))
            {
                gengoBir = ClsUtility.GetTodayGengoShortName(dt.ToString("yyyy/MM/dd"));
                birthDay = ClsUtility.SeirekiToWarekiSlash(dt.ToString("yyyy/MM/dd"));
            }
            else
            {
                gengoBir = "";
                birthDay = "";
            }
            build.Append("," + ClsDbSql.SqlEescape(gengoBir));
            build.Append("," + ClsDbSql.SqlEescape(birthDay));

            // Fields 11 and 12 are copied unchanged into Nenrei and ZaigakuCD.
            build.Append("," + ClsDbSql.SqlEescape(line[11]));
            build.Append("," + ClsDbSql.SqlEescape(line[12]));

            //13
            gengo = "";
            // The entry-year era is picked from the number alone: "25" gives "H", "5" gives
            // GetTodayGengoShortName called with an empty string, and non-numeric text makes
            // int.Parse throw so the era stays empty.
            if (!(line[13] == ""))
            {
                try
                {
                    if (int.Parse(line[13]) > 20)
                    {
                        gengo = "H";
                    }
                    else
                    {
                        gengo = ClsUtility.GetTodayGengoShortName("");
                    }
                }
                catch (Exception)
                {
                    gengo = "";
                }
            }
            else
            {
                gengo = "";
            }

            build.Append("," + ClsDbSql.SqlEescape(gengo));
            build.Append("," + ClsDbSql.SqlEescape(line[13]));

            //入学年をDateに変換できるかどうか
            string seirekiNendo = "";
            // Computed before the loop because the loop overwrites gengo at fields 30 and 31. For
            // era "H" and field 13 "25" the text "H25/04/02" is tried; only if it parses is its
            // year kept, else the value stays empty.
            if (!string.IsNullOrEmpty(gengo) && !string.IsNullOrEmpty(line[13]))
            {
                if (DateTime.TryParse(gengo + line[13] + "/04/02", out _))
                {
                    seirekiNendo = DateTime.Parse(gengo + line[13] + "/04/02").Year.ToString();
                }
                else
                {
                    seirekiNendo = "";
                }
            }

            // Same approach for the graduation era and year in fields 14 and 15, joined directly,
            // e.g. field 14 "H" and field 15 "30" try "H30/04/02".
            string sotsugyoGenKo = "";
            if (!string.IsNullOrEmpty(line[14]) && !string.IsNullOrEmpty(line[15]))
            {
                if (DateTime.TryParse(line[14] + line[15] + "/04/02", out dt))
                {
                    sotsugyoGenKo = dt.Year.ToString();
                }
            }
            // Fields 14 to 46 are escaped text except three special positions; fields 14 and 15
            // are also written raw here, separately from the year derived above.
            for (int i = 14; i < 47; i++)
            {
                if (i == 30)
                {
                    // Field 30 gets the same treatment as field 10, reusing gengo and birthDay,
                    // and fills TentaiWareki and TentaiYMD.
                    if (DateTime.TryParse(line[i], out dt))
                    {
                        gengo = ClsUtility.GetTodayGengoShortName(dt.ToString("yyyy/MM/dd"));
                        birthDay = ClsUtility.SeirekiToWarekiSlash(dt.ToString("yyyy/MM/dd"));
                    }
                    else
                    {
                        gengo = "";
                        birthDay = "";
                    }
                    build.Append("," + ClsDbSql.SqlEescape(gengo));
                    build.Append("," + ClsDbSql.SqlEescape(birthDay));
                }
                else if (i == 31)
                {
                    //32元号
                    gengo = "";
                    // Field 31 uses the same greater-than-20 era rule as field 13 and fills
                    // TentaiNendoWareki and TentaiNendo.
                    if (!(line[i] == ""))
                    {
                        try
                        {
                            if (int.Parse(line[i]) > 20)
                            {
                                gengo = "H";
                            }
                            else
                            {
                                gengo = ClsUtility.GetTodayGengoShortName("");
                            }
                        }
                        catch (Exception)
                        {
                            gengo = "";
                        }
                    }
                    else
                    {
                        gengo = "";
                    }

                    build.Append("," + ClsDbSql.SqlEescape(gengo));
                    build.Append("," + ClsDbSql.SqlEescape(line[i]));
                }
                else if (i == 33)
                {
                    // Field 33 becomes an integer for SyosyoNo, with 0 for anything int.Parse
                    // rejects.
                    try
                    {
                        build.Append("," + int.Parse(line[i]));
                    }
                    catch (Exception)
                    {
                        build.Append(",0");
                    }
                }
                else
                {
                    // The remaining fields land in order up to field 46, the last one read, in
                    // SogyoKo.
                    build.Append("," + ClsDbSql.SqlEescape(line[i]));

                }
            }
            //10 西暦
            build.Append("," + ClsDbSql.SqlEescape(c.FncDateSpaceCheck(line[10])));
            // sotsugyoGenKo is empty when the graduation era and year do not form a date.
            build.Append("," + ClsDbSql.SqlEescape(sotsugyoGenKo));
            // SeirekiNyugakuNen gets the year found from the entry era and year, or empty text
            // when no date was formed.
            build.Append("," + ClsDbSql.SqlEescape(seirekiNendo));
            // Field 30 is read again in its raw form for the last two Gregorian columns, through
            // FncDateSpaceCheck and FncSeirekiNendo of the ClsUtility instance.
            build.Append("," + ClsDbSql.SqlEescape(c.FncDateSpaceCheck(line[30])));
            build.Append("," + ClsDbSql.SqlEescape(c.FncSeirekiNendo(line[30])));
            build.Append(")");

            return build.ToString();

        }

    }
}
