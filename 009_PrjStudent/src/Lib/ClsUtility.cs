/*
 * Converts dates between the Western calendar and the Japanese era calendar, and holds small
 * helpers for null-safe strings and numbers, SQL string quoting, fiscal years that start in April,
 * ages and kanji numerals. Some conversions read era letters, names and start years from the Gengo
 * table in the SQLite file at StaticDB.DBPathName. Others rely only on .NET's JapaneseCalendar
 * through ja-JP CultureInfo objects, mostly built by GetCultureInfo. Instance methods that look up
 * eras or compute era fiscal years also write their results into the public Pp fields, so a caller
 * reads those fields right after the call and before any other call on the same instance
 * overwrites them.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;
using System.Data;

using System.Data.SQLite;
using PrjStudent.Ini;


namespace PrjStudent.Lib
{
    class ClsUtility
    {
        /// <summary>
        /// Holds the SQL text for the Gengo reads in FncWarekiToSeireki and FncWarekiToSeirekiNen;
        /// both methods overwrite it on each call.
        /// </summary>
        string StrSql;

        /// <summary>
        /// Output slot: FncGetNameAlfaYear fills it with the era letter found for an era name, or
        /// "" when nothing is found.
        /// </summary>
        public  string PpNameAlfa;
        /// <summary>
        /// Output slot shared by FncGetWarekiNameYear and FncGetNameAlfaYear: the StaSeirekiYear of
        /// the matched Gengo row, or 0 on failure.
        /// </summary>
        public  long   PpStaSeirekiYear;
        /// <summary>
        /// Output slot: FncGetWarekiNameYear fills it with the era name found for an era letter, or
        /// "" when nothing is found.
        /// </summary>
        public  string PpWarekiName;
        /// <summary>
        /// Output slot: FncWarekiNendo sets it to the first character of its era result, and
        /// several methods reset it to "" on bad input.
        /// </summary>
        public  string PpKekkaWareki = "";
        /// <summary>
        /// Output slot: FncWarekiNendo sets it to the two characters after the era letter, which is
        /// the two-digit era year of the April-start year.
        /// </summary>
        public  string PpKekkaWarekiYMD = "";

        public string FncNullRepStr(object PObj,string PStrRep)
           {
            
            // A null object becomes the caller's replacement text; any other object gives its
            // ToString text, so an empty string passes through unchanged.
            if (PObj == null)
            {
                return PStrRep ;
            }

            return (PObj.ToString());
        }

        /// <summary>
        ///    数字に変換できない値はｎｕｌｌになるので、ゼロに変換
        /// </summary>
        /// <param name="PpStr"></param>
        /// <returns></returns>
        public long FncNullSpRepLng(string PpStr)
        {
            long StrChk;

            // TryParse returns false for null, blank, decimal or out-of-range text, so "12.5" and
            // "abc" both give 0, the same as a real "0".
            if (long.TryParse(PpStr, out StrChk))
            {

                return StrChk;
            }
            else
            {
                return 0;
            }

        }


        /// <summary>
        ///  SQL特有のシングルコート対応
        /// </summary>
        /// <param name="PObj"></param>
        /// <returns></returns>
        public string FncAddCortStr(object PObj)
           {

            if (PObj == null)
            {
                return "''";
            }

            // Doubles each embedded single quote and wraps the text in quotes, so O'Brien becomes
            // 'O''Brien' and can be appended straight into a SQL literal; null gives the empty
            // literal ''.
            return ("'" + PObj.ToString().Replace("'", "''") + "'");
        }

        /// <summary>
        /// 和暦形式文字列　　P/01/20  PPは元号記号
        /// </summary>
        /// <param name="PWareki"></param>
        /// <returns></returns>
        public string FncWarekiToSeireki(string PWareki)
        {
            // Slashes are removed before the blank and length checks, so "//" or "/ /" count as
            // empty and return "".
            if (string.IsNullOrEmpty(PWareki.Replace("/", "").Trim()))
            {
                return "";
            }

            if (PWareki.Replace("/", "").Trim().Length < 2)
            {
                return "";
            }

            string[] wDate = PWareki.Split('/');
            // Needs exactly three slash-separated parts: an era part of at least two characters (a
            // letter plus the era year), then month, then day.
            if (wDate.Length != 3 || string.IsNullOrEmpty(wDate[0]))
            {
                return "";
            }

            if (wDate[0].Length == 1)
            {
                return "";
            }

            using (SQLiteConnection pubConn = new SQLiteConnection())
            {

                pubConn.ConnectionString = "Data Source = " + StaticDB.DBPathName;

                // Reads every Gengo row and scans them in table order; the first row whose
                // NameAlfa equals the first character of the era part is used.
                StrSql = "select * from Gengo";
                ClsDbSql2 DbSql2 = new ClsDbSql2(StrSql);
                DbSql2.pConn = pubConn;
                DbSql2.read();
                if (DbSql2.pTable.Rows.Count > 0)
                {
                    for (int i = 0; i < DbSql2.pTable.Rows.Count; i++)
                    {
                        if (DbSql2.pTable.Rows[i].Field<string>("NameAlfa").ToString().Trim() == wDate[0].Trim().Substring(0, 1))
                        {
                            string wKizonYear = DbSql2.pTable.Rows[i].Field<long>("StaSeirekiYear").ToString().Trim();
                            string wAddYear = wDate[0].Trim().Substring(1);
                            // The Western year is StaSeirekiYear plus the era year. For example, a
                            // row with StaSeirekiYear 2000 and input "X05/4/1" gives 2005/4/1,
                            // formatted as 2005/04/01. A non-numeric year or an impossible date
                            // makes int.Parse or DateTime.Parse throw instead of returning "".
                            DateTime wKekk = DateTime.Parse((int.Parse(wKizonYear) + int.Parse(wAddYear)).ToString() + "/" + wDate[1].Trim() + "/" + wDate[2].Trim());
                            string wKekkasw = wKekk.ToString("yyyy/MM/dd");
                            return (wKekkasw);
                        }
                    }
                }
                // Reached when the table is empty or no NameAlfa matches the given letter.
                return "";
            }


        }

        /// <summary>
        /// 和暦形式文字列　　P/01/20  PPは元号記号
        /// </summary>
        /// <param name="PWareki"></param>
        /// <returns></returns>
        public string FncWarekiToSeirekiNen(string PWareki)
        {

            if (string.IsNullOrEmpty(PWareki.Trim()))
            {
                return "";
            }



            // Takes the era letter and the year with no slashes, for example "X05". The length
            // test uses the untrimmed text, so a one-character input returns "" here.
            if (PWareki.Length == 1)
            {
                return "";
            }

  

            using (SQLiteConnection pubConn = new SQLiteConnection())
            {


                pubConn.ConnectionString = "Data Source = " + StaticDB.DBPathName;


                StrSql = "select * from Gengo";
                ClsDbSql2 DbSql2 = new ClsDbSql2(StrSql);
                DbSql2.pConn = pubConn;
                DbSql2.read();
                if (DbSql2.pTable.Rows.Count > 0)
                {
                    for (int i = 0; i < DbSql2.pTable.Rows.Count; i++)
                    {
                        if (DbSql2.pTable.Rows[i].Field<string>("NameAlfa").ToString().Trim() == PWareki.Trim().Substring(0, 1))
                        {
                            string wKizonYear = DbSql2.pTable.Rows[i].Field<long>("StaSeirekiYear").ToString().Trim();
                            string wAddYear = PWareki.Trim().Substring(1);
                            // Returns only the Western year as text: with StaSeirekiYear 2000,
                            // "X05" gives "2005". A non-numeric year part makes int.Parse throw.
                            return ((int.Parse(wKizonYear) + int.Parse(wAddYear)).ToString());
                        }
                    }
                }
                return "";
            }


        }

        public string fncDateFmt(string dd)
        {

            DateTime dtest;

            if (DateTime.TryParse(dd, out dtest))
            {
                // Any date text that DateTime can parse is reformatted with a two-digit year; text
                // that cannot be parsed is returned unchanged rather than emptied.
                return dtest.ToString("yy/MM/dd");
            }
            else
            {
                return dd;
            }

        }



        ///  もしＮｕｌｌだったら空文字を返す
        public string FncStrNullSp(string PStIn)
        {

            // Turns null into "" so callers can call string methods on the result without a null
            // check; other strings, empty ones included, pass through as they are.
            if (PStIn == null)
            {
                return "";
            }

            return (PStIn);

        }


        /// <summary>
        /// アルファベット名から元号と西暦を読み出す
        /// </summary>
        /// <param name="NameAlfa"></param>
        /// <returns></returns>
        public Boolean FncGetWarekiNameYear ( string NameAlfa)
        {

            using (SQLiteConnection con = new SQLiteConnection())

            {
                // An empty letter clears both output fields and returns false without querying;
                // null is not caught here and reaches the query instead.
                if (NameAlfa == "")
                {
                    PpWarekiName = "";
                    PpStaSeirekiYear = 0;
                    return false ;
                }


                con.ConnectionString = @"Data Source =" + StaticDB.DBPathName;


                // The letter goes through FncAddCortStr, so embedded quotes are doubled and the
                // value becomes a quoted SQL literal.
                string nameSql = "select Name,StaSeirekiYear from Gengo where NameAlfa = " + FncAddCortStr(NameAlfa);

                ClsDbSql DbSql = new ClsDbSql(nameSql);
                DbSql.pConn = con;
                DbSql.read();


                // Only the first returned row is used. On success, PpWarekiName and
                // PpStaSeirekiYear are set together; on no match, both are cleared, so stale
                // values never survive a failed lookup.
                if (DbSql.pTable.Rows.Count > 0)

                {
                    PpWarekiName = DbSql.pTable.Rows[0].Field<string>("Name");
                    PpStaSeirekiYear = DbSql.pTable.Rows[0].Field<long>("StaSeirekiYear");
                    return true;
                }
                else
                {
                    PpWarekiName = "";
                    PpStaSeirekiYear = 0;
                    return false;
                }
            }
        }

        /// <summary>
        /// 和暦から、元号記号と西暦の年を返す
        /// </summary>
        /// <param name="WarekiName"></param>
        /// <returns></returns>
        public Boolean FncGetNameAlfaYear(string WarekiName)
        {
            using (SQLiteConnection con = new SQLiteConnection())
            {
                // The reverse of FncGetWarekiNameYear: looks up the letter and start year by the
                // full era name, clearing PpNameAlfa and PpStaSeirekiYear on empty input or no
                // match.
                if (WarekiName == "")
                {
                    PpNameAlfa = "";
                    PpStaSeirekiYear = 0;
                    return false;
                }


                con.ConnectionString = @"Data Source =" + StaticDB.DBPathName;


                // The era name is quoted with FncAddCortStr before it is appended to the WHERE
                // clause.
                string nameSql = "select NameAlfa,StaSeirekiYear from Gengo where Name = " + FncAddCortStr(WarekiName);

                ClsDbSql DbSql = new ClsDbSql(nameSql);
                DbSql.pConn = con;
                DbSql.read();


                if (DbSql.pTable.Rows.Count > 0)

                {
                    PpNameAlfa  = DbSql.pTable.Rows[0].Field<string>("NameAlfa");
                    PpStaSeirekiYear = DbSql.pTable.Rows[0].Field<long>("StaSeirekiYear");
                    return true;
                }
                else
                {
                    PpNameAlfa = "";
                    PpStaSeirekiYear = 0;
                    return false;
                }
            }
        }


        /// <summary>
        /// 和暦文字列（元号記号＋年/月/日、例「H22/10/1」）を西暦に変換する
        /// </summary>
        /// <param name="PWareki"></param>
        /// <returns></returns>
        public string FncWaToSei200(string PWareki)
	    {
            if (string.IsNullOrEmpty(PWareki))
            {
                return "";
            }

            //"/"区切りでサイズ３以外（例えば"080911"）の場合は対処できない・・・
            string[] wDate = PWareki.Split('/');
            // Any text without exactly two slashes, such as "080911", is rejected here.
            if (wDate.Length != 3)
            {
                return "";
            }

            //wDate[0]=:「h22」等々想定
            //先ず月チェック
            int wInt = 0;
            // Only the month and day are checked as integers; wInt just receives the parse and is
            // not used afterwards. The era-year digits after the letter are not checked, so a
            // non-numeric year makes int.Parse throw below.
            if ((wDate[0].Length >= 2 && int.TryParse(wDate[1].Trim(), out wInt))
                && int.TryParse(wDate[2].Trim(), out wInt)
                )
            {
                // Turns the era letter into the full era name through .NET's calendar data, with
                // no use of the Gengo table. An unknown letter shows an error box and yields "",
                // which then makes ParseExact throw.
                string wGengo = GetGengoShortNameToWago(wDate[0].Trim().Substring(0, 1));
                CultureInfo ci = new CultureInfo("ja-JP", false);
                ci.DateTimeFormat.Calendar = new JapaneseCalendar();
                // Builds the full era name followed by zero-padded year/month/day, for example the
                // era name plus "05/04/01", and parses it with the "gy/MM/dd" pattern under the
                // Japanese calendar. The result is DateTime.ToString() in the current culture's
                // default format, so it includes a time part.
                string alpha = wGengo
                    + (int.Parse(wDate[0].Trim().Substring(1)).ToString("00") + "/"
                    + (int.Parse(wDate[1])).ToString("00") + "/"
                    + (int.Parse(wDate[2])).ToString("00"));

                return (DateTime.ParseExact(alpha, "gy/MM/dd", ci).ToString());
            }
            else
            {
                return "";
            }
     	}


        public  string FncSeiToWa200(string PSeireki)
        {
            if (string.IsNullOrEmpty(PSeireki))
            {
                PpKekkaWareki = "";
                PpKekkaWarekiYMD = "";

                return "";
            }

            DateTime dtest;

            // The text must be a parseable date. It is then split on '/', so it must also be
            // written as year/month/day with slashes; other separators pass TryParse but make the
            // index or int.Parse below fail.
            if (!DateTime.TryParse(PSeireki, out dtest))
            {
                PpKekkaWareki = "";
                PpKekkaWarekiYMD = "";

                return "";
            } 
            
            string[] wDate = PSeireki.Split('/');
            JapaneseCalendar jc = new JapaneseCalendar();
            CultureInfo ci = new CultureInfo("ja-JP", false);
            ci.DateTimeFormat.Calendar = jc;
            System.Type type = typeof(DateTimeFormatInfo);
            // Reads the non-public AbbreviatedEnglishEraNames property of DateTimeFormatInfo
            // through reflection to get the one-letter era codes. Array index i maps to era number
            // i+1, which matches the era numbers JapaneseCalendar.GetEra returns.
            PropertyInfo EnglishEgpme = type.GetProperty("AbbreviatedEnglishEraNames", BindingFlags.Instance | BindingFlags.NonPublic);
            string[] eras = (string[])EnglishEgpme.GetValue(ci.DateTimeFormat, null);
            Dictionary<int, string> gengoAbb = new Dictionary<int, string>();
            for (int i = 0; i < eras.Length; i++) gengoAbb.Add(i + 1, eras[i]);
            var date = new DateTime(int.Parse(wDate[0]), int.Parse(wDate[1]), int.Parse(wDate[2]));
            int eraNum = jc.GetEra(date);
            // Returns the era letter plus the zero-padded era year, month and day, for example the
            // letter followed by "05/04/01". On this success path PpKekkaWareki and
            // PpKekkaWarekiYMD are left untouched.
            return gengoAbb[eraNum] +
                jc.GetYear(date).ToString("00") + "/" +
                jc.GetMonth(date).ToString("00") + "/" +
                jc.GetDayOfMonth(date).ToString("00");
        }

        public  string FncWarekiNendo(string PSeirekiBi)
        {

            DateTime dtest;

            if (!DateTime.TryParse(PSeirekiBi, out dtest))
            {
                PpKekkaWareki = "";
                PpKekkaWarekiYMD = "";

                return "";
            }

            // Treats April as the start of the year: a January to March date is moved back one
            // year, so 2024/02/10 is handled as 2023/02/10. Its month and day stay the same, so
            // the returned text still shows February.
            if (dtest.Month < 4)
            {
                dtest = dtest.AddYears(-1);
            }

            string wDate = FncSeiToWa200(dtest.ToString("yyyy/MM/dd"));
            // Relies on FncSeiToWa200 returning one letter followed by a two-digit year. An empty
            // result would make Substring throw, but the date was already checked above.
            PpKekkaWareki = wDate.Substring(0, 1);
            PpKekkaWarekiYMD = wDate.Substring(1, 2);

            return wDate;


        }

        public string FncSeirekiNendo(string PSeirekiBi)
        {

            DateTime dtest;

            if (!DateTime.TryParse(PSeirekiBi, out dtest))
            {
                return "";

            }

            // The same April-start rule as FncWarekiNendo, in Western years only: 2024/03/31 gives
            // "2023", while 2024/04/01 gives "2024".
            if (dtest.Month < 4)
            {
                dtest = dtest.AddYears(-1);
            }

            return dtest.Year.ToString();

        }

        public  string FncDateSpaceCheck(string PSeirekiBi)
        {

            DateTime dtest;

            if (!DateTime.TryParse(PSeirekiBi, out dtest))
            {
                PpKekkaWareki = "";
                PpKekkaWarekiYMD = "";

                return "";
            }

            // Both output slots are cleared even on success, so after this call they never hold
            // values from an earlier conversion.
            PpKekkaWareki = "";
            PpKekkaWarekiYMD = "";

            // Normalizes any parseable date text to yyyy/MM/dd and returns "" for blank or invalid
            // input.
            return dtest.ToString("yyyy/MM/dd");

        }

        public static string FncWaToSe600(string PGengo, string PWaDate)
        {
            JapaneseCalendar jc = new JapaneseCalendar();
            {
                CultureInfo ci = new CultureInfo("ja-JP", false);
                ci.DateTimeFormat.Calendar = jc;
                DateTimeFormatInfo dfi = ci.DateTimeFormat;

                string dt = "";

                // PGengo is matched against the era names and abbreviations that the
                // Japanese-calendar format info knows; -1 means no era matched and gives "".
                int egra = dfi.GetEra(PGengo);
                if (egra == -1) { return ""; }
                ci = GetCultureInfo();

                DateTimeFormatInfo aaa = ci.DateTimeFormat;
                // Swaps whatever form of the era was given for its full era name, so the prefix
                // matches the "gg" part of the parse pattern. PWaDate is then expected as a
                // two-digit year/MM/dd, for example "05/04/01".
                dt = aaa.GetEraName(egra);

                if (DateTime.TryParseExact(dt + PWaDate, "ggyy/MM/dd", GetCultureInfo(), DateTimeStyles.None, out var d))
                {

                    // TryParseExact screens the input first, so an impossible era date such as
                    // month 13 returns "" instead of throwing; the parse is then repeated to get
                    // the value.
                    return DateTime.ParseExact(dt + PWaDate, "ggyy/MM/dd", GetCultureInfo()).ToString("yyyy/MM/dd");
                }
                else
                {
                    return "";
                }
            }
        }

        #region 年号をまたぐ場合の計算について
        /// <summary>
        /// 年号をまたぐ場合の計算について
        /// </summary>
        /// <param name="Tuki"></param>
        /// <param name="Hiduke"></param>
        /// <returns></returns>
        public static System.DateTime KijyunYYMMDD(string Tuki, string Hiduke)
        {
            // The current fiscal year starts on NendoFirstDay, which is April 1 of this year or of
            // last year when today is in January to March.
            System.DateTime _firstDay = ClsUtility.NendoFirstDay();

            // January to March, and April 1 itself, belong to the next calendar year of the fiscal
            // year. For example, with a start of 2024/04/01, month "2" and day "15" give
            // 2025/02/15, while month "5" and day "10" give 2024/05/10. Non-numeric text makes
            // int.Parse throw.
            if (int.Parse(Tuki) <= 3 || (int.Parse(Tuki) == 4 && int.Parse(Hiduke) == 1))
            {
                return DateTime.Parse( _firstDay.AddYears(1).Year.ToString() + "/" + Tuki + "/" + Hiduke);
            }
            else
            {
                return DateTime.Parse(_firstDay.Year.ToString() + "/" + Tuki + "/" + Hiduke);
            }
        }
        #endregion
        public int fncNenreiCal(string BaseDay, string Birthday)
        {
            DateTime baseDay, birthday;
            if (DateTime.TryParse(BaseDay, out baseDay) && DateTime.TryParse(Birthday, out birthday))
            {
                // Subtracts the dates as yyyyMMdd integers and divides by 10000, which counts only
                // whole years. For example, 20240401 minus 20100402 is 139999, which gives 13,
                // because the birthday has not yet come. Either date failing to parse gives 0.
                return (int.Parse(baseDay.ToString("yyyyMMdd")) - int.Parse(birthday.ToString("yyyyMMdd"))) / 10000;
            }
            else { return 0; }
        }

        /// <summary>
        /// 和暦 0000年0m月0d日
        /// 和暦→西暦　各種変換処理にどうぞ
        /// </summary>
        /// <param name="target"></param>
        /// <returns></returns>
        public static DateTime WarekiToSeireki(string target)
        {
            DateTime dt;
            // Expects the full era name followed by yy/MM/dd; text that does not match gives
            // DateTime.MinValue rather than an exception.
            if(DateTime.TryParseExact(target, "ggyy/MM/dd", GetCultureInfo(), DateTimeStyles.None, out dt))
            {
                return DateTime.ParseExact(target, "ggyy/MM/dd", GetCultureInfo());
            }
            else { return DateTime.MinValue; }
        }
        /// <summary>
        /// H1の時に（システムデータ上）今日の日付で計算しても平成元年では計算が微妙なので補正
        /// </summary>
        /// <returns></returns>
        public static DateTime NendoFirstDay()
        {
            DateTime _dt = DateTime.Now;
            // A run date in January to March gives April 1 of the previous year; any other month
            // gives April 1 of the current year. The round trip through ToShortDateString keeps
            // only the date.
            if (DateTime.Now.Month >= 1 && DateTime.Now.Month <= 3)
            {
                _dt = DateTime.Now;
                _dt = new DateTime(_dt.Year - 1, 4, 1);
                return  DateTime.Parse( _dt.ToShortDateString());
            }
            else
            {
                _dt = DateTime.Now;
                _dt = new DateTime(_dt.Year, 4, 1);
                return  DateTime.Parse( _dt.ToShortDateString());
            }
        }
        public static DateTime GetNendoFirstDay(string target)
        {
            DateTime _dt = System.DateTime.Parse(target);
            // This variant returns April 2, and treats April 1 as part of the previous year. For
            // example, "2024/04/01" gives April 2, 2023, while "2024/04/02" gives April 2, 2024.
            // Unparseable input makes DateTime.Parse throw.
            if (_dt.Month <= 3 || (_dt.Month == 4 && _dt.Day == 1))
            {
                return  DateTime.Parse( _dt.AddYears(-1).Year.ToString() + " /04/02");
            }
            else
            {
                return DateTime.Parse( _dt.Year + "/04/02");
            }
        }

        public static string GetNendoFirstDay600(string target)
        {

            DateTime _dt;

            // Validates the text first, so bad input returns "" instead of the exception
            // GetNendoFirstDay would throw, and formats the result as yyyy/MM/dd.
            if (DateTime.TryParse(target, out _dt))
            {

                return GetNendoFirstDay(target).ToString("yyyy/MM/dd");
            }
            else
            {
                return "";
            }
        }

        //年を求める
        public static string GetNendo(string target)
        {
            System.DateTime _dt = System.DateTime.Parse(target);
            CultureInfo ci = new CultureInfo("ja-JP");
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            //出力は和暦年
            return _dt.ToString("yy",ci);
        }
        public static string GetWago(string target)
        {
            System.DateTime _dt = System.DateTime.Parse(target);
            CultureInfo ci = new CultureInfo("ja-JP");
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            //出力は元号
            return _dt.ToString("gg",ci);
        }

        public static string GetKansujiWareki(string target)
        {
            System.DateTime _dt = System.DateTime.Parse(target);
            string _wago = GetWago(target);
            string _nendo = GetNendo(target);
            string _tuki = _dt.Month.ToString();
            string _hiduke = _dt.Day.ToString();

            // Joins the era name with the era year, month and day, each turned into kanji numerals
            // by GetKansuji2 with the year, month and day marks between them. Unparseable input
            // makes DateTime.Parse throw.
            return _wago + GetKansuji2(_nendo) + "年" + GetKansuji2(_tuki) + "月" + GetKansuji2(_hiduke) + "日";
        }
        /// <summary>
        /// 漢数字変換
        /// ちなみに現時点で11月は「十一月」難読漢字：～月や廿日というようなものは意図的にカットしてる。
        /// </summary>
        /// <param name="target"></param>
        /// <returns></returns>
        public static string GetKansuji2(string target)
        {
            string namber = "1234567890";
            string kanji = "一二三四五六七八九〇";
            string kekka = "";

            target = target.Trim();
            // Leading zeros are dropped, so "05" is handled as "5". An all-zero or blank input
            // ends up empty and returns "".
            target = target.TrimStart('0');
            if (target.Length > 0)
            {
                int _numTest;
                if (int.TryParse(target, out _numTest))
                {
                    // Two-digit numbers use the 十 form: "10" gives 十, "12" gives 十2, and "25"
                    // gives 2十5. The digit loop below then turns the remaining digits into kanji,
                    // so "25" ends as 二十五. Only the first two digits are looked at.
                    if (target.Length > 1)
                    {
                        if (target.Substring(0, 1) == "1")
                        {
                            if (target.Substring(1, 1) == "0")
                            {
                                kekka = "十";
                            }
                            else
                            {
                                kekka = "十" + target.Substring(1, 1);
                            }
                        }
                        if (target.Substring(0, 1) != "0" && target.Substring(0, 1) != "1")
                        {
                            if (target.Substring(1, 1) == "0")
                            {
                                kekka = target.Substring(0, 1) + "十";
                            }
                            else
                            {
                                kekka = target.Substring(0, 1) + "十" + target.Substring(1, 1);
                            }
                        }
                    }
                    else
                    {
                        kekka = target;
                    }
                }
                else
                {
                    // Text that is not an integer is returned trimmed and with leading zeros
                    // removed, with no kanji conversion.
                    return target;

                }
            }

            // Replaces each ASCII digit with the kanji at the same position in the second table,
            // so 1 becomes 一 and 0 becomes 〇.
            for (int i = 0; i < namber.Length; i++)
            {
                kekka = kekka.Replace(namber[i], kanji[i]);
            }


            return kekka;
        }

        public static string SeirekiToWarekiKanji(string target)
        {
            DateTime _dt;
            if (!DateTime.TryParse(target, out _dt))
            {
                // Unlike most helpers here, which return "", this one returns null for unparseable
                // input, so callers must check for null.
                return null;
            }
            else
            {
                CultureInfo ci = new CultureInfo("ja-JP");
                ci.DateTimeFormat.Calendar = new JapaneseCalendar();
                // Formats with the era name, two-digit era year and unpadded month and day, plus
                // the year, month and day kanji marks.
                return _dt.ToString("ggyy年M月d日", ci);
            }
        }

        /// <summary>
        /// 日付（省略時は本日）の元号略称（アルファベット１文字）を返します
        /// </summary>
        /// <param name="date"></param>
        /// <returns></returns>
        public static string GetTodayGengoShortName(string date= "")
        {
            DateTime _testDt;
            if(!DateTime.TryParse(date, out _testDt))
            {
                // Bad or missing input falls back to today. The fallback text and any given text
                // must then fit the exact yyyy/MM/dd pattern, or ParseExact throws.
                date = DateTime.Today.ToShortDateString();
            }
            var date1 = DateTime.ParseExact(date, "yyyy/MM/dd", null);
                DateTimeFormatInfo dfi = null;
                JapaneseCalendar jc = new JapaneseCalendar();
                CultureInfo ci = new CultureInfo("ja-JP", false);
                ci.DateTimeFormat.Calendar = jc;
                dfi = ci.DateTimeFormat;


            int eEraNumber = jc.GetEra(date1);

            string alpha = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";

            string eraAlpha = "";

            // Tries the letters A to Z in order and keeps the first one whose era number equals
            // the date's era. If no letter maps to that era, the result is "".
            for(int i = 0; i < alpha.Length; i++)
            {
                if(dfi.GetEra(alpha[i].ToString()) == eEraNumber)
                {
                    eraAlpha = alpha[i].ToString();
                    break;
                }
            }

     
            return eraAlpha;
        }

        /// <summary>
        /// 元号略称（アルファベット１文字）から元号名を返す
        /// </summary>
        /// <param name="shortName"></param>
        /// <returns></returns>
        public static string GetGengoShortNameToWago(string shortName)
        {
            DateTimeFormatInfo dfi = null;
                JapaneseCalendar jc = new JapaneseCalendar();
                CultureInfo ci = new CultureInfo("ja-JP", false);
                ci.DateTimeFormat.Calendar = jc;
                dfi = ci.DateTimeFormat;


            string Gengou = "";

            try{
                // The one-letter code is turned into an era number through the ja-JP
                // Japanese-calendar format info. The number is then turned back into the full era
                // name using a GetCultureInfo instance.
                int eEraNumber = dfi.GetEra(shortName);
                ci = GetCultureInfo();
                DateTimeFormatInfo dfiW = ci.DateTimeFormat;
                Gengou = dfiW.GetEraName(eEraNumber);

            }catch(Exception e){

                // On any failure this shows a modal error box and still returns "", so it must run
                // on a thread that can show UI.
                MessageBox.Show("元号検索に失敗しました。 \n" + e.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);

            }

                return Gengou;
        }

        /// <summary>
        /// 元号略称（アルファベット１文字）から元号名を返す（失敗時もメッセージは出さない）
        /// </summary>
        /// <param name="shortName"></param>
        /// <returns></returns>
        public static string GetGengoShortNameToWagoNotMsg(string shortName)
        {
            DateTimeFormatInfo dfi = null;
                JapaneseCalendar jc = new JapaneseCalendar();
                CultureInfo ci = new CultureInfo("ja-JP", false);
                ci.DateTimeFormat.Calendar = jc;
                dfi = ci.DateTimeFormat;


            string Gengou = "";

            try{
                int eEraNumber = dfi.GetEra(shortName);
                ci = GetCultureInfo();
                DateTimeFormatInfo dfiW = ci.DateTimeFormat;
                Gengou = dfiW.GetEraName(eEraNumber);

            }catch(Exception e){

                // Same lookup as GetGengoShortNameToWago, but the exception message is only stored
                // and dropped, so failure is seen only as an empty result.
                string xxx = e.Message;

            }

                return Gengou;
        }





        /// <summary>
        /// 西暦を和暦（yy/MM/dd）に変換する
        /// 日付に変換できない値の場合は本日の日付を使う
        /// </summary>
        /// <param name="target"></param>
        /// <returns></returns>
        public static string SeirekiToWarekiSlash(string target= "")
        {
            DateTime _dt;
            bool _tryParse = DateTime.TryParse(target, out _dt);
            if (_tryParse)
            {
                // Parses the text again after TryParse succeeds; the value equals the one TryParse
                // already produced.
                _dt = DateTime.Parse(target);
            }
            else
            {
                _dt = DateTime.Today;
            }
            //出力は和暦年
            return _dt.ToString("yy/MM/dd", GetCultureInfo());
        }

        /// <summary>
        /// 今日の日付の元号を返す
        /// </summary>
        /// <returns></returns>
        public static string GetTodayGengo()
        {
            //出力は元号
            return DateTime.Today.ToString("gg",GetCultureInfo());   
        }

        #region 文字列判定

        /// <summary>
        /// 厳密な日付チェック
        /// </summary>
        /// <param name="date">日付</param>
        /// <returns>OKならtrue</returns>
        public static bool WarekiDateChk(string date)
        {
            bool kekkaBool = false;
            CultureInfo ci  = GetCultureInfo();
            DateTimeFormatInfo dtFormat = ci.DateTimeFormat;
            DateTime _dt;
            // Checks that the text fits the era pattern exactly, with one era letter or name, a
            // two-digit year, month and day, and that the date exists in that era. Surrounding
            // spaces are allowed, and nothing is thrown on bad input.
            if (DateTime.TryParseExact(date, "gyy/MM/dd", dtFormat, DateTimeStyles.AllowLeadingWhite | DateTimeStyles.AllowTrailingWhite, out _dt))
            {
                kekkaBool = true;
            }

            return kekkaBool;
        }
        #endregion
        #region プライベート

        /// <summary>
        /// 和暦でも日付チェックを行うためにCultureInfoを指定する処理
        /// </summary>
        /// <returns></returns>
        public static CultureInfo GetCultureInfo()
        {
            // Builds a new ja-JP culture on every call, with user overrides allowed and
            // JapaneseCalendar as its calendar, so that format and parse calls with era patterns
            // such as "gg" and "yy" work against era dates. The other methods here that build
            // their own culture pass false for user overrides instead.
            CultureInfo ci = new CultureInfo("ja-JP", true);
            ci.DateTimeFormat.Calendar = new JapaneseCalendar();
            return ci;
        }
        #endregion

    }

}
