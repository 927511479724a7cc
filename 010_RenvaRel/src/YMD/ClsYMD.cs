/*
 * Holds one date as year, month and day numbers and converts dates between Western form, Japanese
 * era form, and the 年月日 and slash string forms. Era lookups go through the cWagoList table, whose
 * public result fields Set and the year conversions read after each call. The string field
 * strGengo carries the era of the last GetYear result into the next call. Many helpers work on
 * strings alone: they clamp month and day values, derive the fiscal year that starts in April, or
 * shift a date to a month boundary.
 */
using System;
using System.Windows;
using System.Windows.Forms;

using TalvaTia.SYS;


namespace RenvaRel.YMD
{
    /// <summary>
    /// ClsYMD の概要の説明です。
    /// </summary>
    public class ClsYMD
    {
        public int yy = 0;
        public int mm = 0;
        public int dd = 0;
        /// <summary>
        /// Starts empty. Init or Load must fill it before Set, GetWago or any era conversion that
        /// uses it, because lookups index into the list and an empty list throws.
        /// </summary>
        public ClsWagoList cWagoList = new ClsWagoList();
        public string strGengo = "西暦";

        public ClsYMD() { }
        public ClsYMD(string str)
        {
            Set(str);
        }
        public void Init()
        {
            cWagoList.Init();
        }
        public void Load(string strFlnm)
        {
            cWagoList.Load(strFlnm);
        }
        /// <summary>
        /// 文字列から年月日を抜き取りｸﾗｽのﾒﾝﾊﾞに格納
        /// </summary>
        /// <param name="str">11年10月10日</param>
        public void Set(string str)
        {
            // ChkYMD leaves the Western year, month and day in the list's public fields, which are
            // read straight back. For example, 平成11年10月10日 sets yy 1999, mm 10 and dd 10.
            cWagoList.ChkYMD(str);
            yy = cWagoList.Year;
            mm = cWagoList.Mont;
            dd = cWagoList.Date;
        }
        /// <summary>
        /// ｻﾝﾌﾟﾙ"平成11年10月10日"
        /// </summary>
        /// <returns>平成11年10月10日</returns>
        public string GetWago()
        {
            string strYmd = "平成";
            // The year is always shown in the 平成 era, and each part is padded to two digits. For
            // example, yy 1999 minus 1988 gives 11, so the result is 平成11年10月10日; yy 1989 with mm
            // 5 and dd 3 gives 平成01年05月03日.
            int nn = yy - cWagoList.GetWagoYear("平成");
            strYmd = strYmd + nn.ToString("00")+"年";
            strYmd = strYmd + mm.ToString("00")+"月";
            strYmd = strYmd + dd.ToString("00")+"日";
            return strYmd;
        }
        public string GetSeireki()
        {
            string strYmd = "";
            // The 00 format pads only up to two digits, so yy 1999 prints as 1999年 and yy 5 as
            // 05年.
            strYmd = strYmd + yy.ToString("00")+"年";
            strYmd = strYmd + mm.ToString("00")+"月";
            strYmd = strYmd + dd.ToString("00")+"日";
            return strYmd;
        }
        public string GetDate()
        {
            string strYmd = "";
            strYmd = strYmd + yy.ToString("0000")+"/";
            strYmd = strYmd + mm.ToString("00")+"/";
            strYmd = strYmd + dd.ToString("00");
            return strYmd;
        }

        public void Set( int ya , int ma , int da )
        {
            yy = ya;
            mm = ma;
            dd = da;
        }
        /// <summary>
        /// 引数の年齢を計算します　今の年度を計算するときは
        ///　　System.DateTime.Now.Year - this.yy; とします
        /// </summary>
        /// <param name="obj">調べたい日付</param>
        /// <returns></returns>
        public int GetYear( ClsYMD obj )
        {
            // Counts full years from obj's date to this date, as for an age. Example: this
            // 2020/05/10 and obj 2000/05/11 start at 20; the month difference is 0, the day
            // difference of -1 makes nm -1, and the result drops to 19. A later month in this date
            // keeps 20, and an earlier one lowers it to 19.
            int nRet = this.yy - obj.yy;
            int nm = this.mm - obj.mm;
            int nd = this.dd - obj.dd;

			if( nm > 0 )
			{
            }
            else if( nm < 0 )
            {
                nRet--;
            }
            else
            {
                if( nd < 0 )
                    nm--;
                if( nm < 0 )
                    nRet--;
            }
            return (nRet);
        }
        /// <summary>
        /// yy年mm月dd日形式の文字列をｾﾊﾟﾚｰﾀ"/"区切りの形式に
        /// 変更します
        /// </summary>
        /// <param name="strYMD">yy年mm月dd日形式の文字列</param>
        /// <returns>yy/mm/dd形式の文字列</returns>
        public string CvtYMD2Slash( string strYMD )
        {
            // Only the unit characters change, so an era name stays at the front: 平成11年10月10日
            // becomes 平成11/10/10. A string that already uses slashes passes through unchanged.
            string strRet = strYMD.Replace( "年" , "/" );
            strRet = strRet.Replace( "月" , "/" );
            strRet = strRet.Replace( "日" , "" );
            return strRet;
        }
        /// <summary>
        /// mm月dd日形式を受け取り
        /// "月"を抜き出して返します
        /// </summary>
        /// <param name="strMD">mm月dd日」形式の文字列</param>
        /// <returns>月の文字列</returns>
        public string GetMonthFromMD( string strMD )
        {
            // Example: 10月5日 becomes 10/5, so the month is 10; GetDayFromMD takes the second part,
            // 5.
            string strRet = CvtYMD2Slash( strMD );

            string [] strList = strRet.Split( '/' );
            return strList[0];
        }
        /// <summary>
        /// mm月dd日形式を受け取り
        /// "日"を抜き出して返します
        /// </summary>
        /// <param name="strMD">mm月dd日」形式の文字列</param>
        /// <returns>日の文字列</returns>
        public string GetDayFromMD( string strMD )
        {
            string strRet = CvtYMD2Slash( strMD );

            string [] strList = strRet.Split( '/' );
            return strList[1];
        }

        /// <summary>
        /// "平成yy年mm月dd日形式" or "yyyy/mm/dd" を受け取り
        /// "年"を抜き出して返します
        /// </summary>
        /// <param name="strYMD"></param>
        /// <returns></returns>
        public string GetYearFromYMD( string strYMD )
        {
            // The first part keeps any era name, so 平成11年10月10日 yields 平成11 while 2001/10/10
            // yields 2001.
            string strRet = CvtYMD2Slash( strYMD );

            string [] strList = strRet.Split( '/' );
            return strList[0];
        }
        /// <summary>
        /// "平成yy年mm月dd日形式" or "yyyy/mm/dd" を受け取り
        /// "月"を抜き出して返します
        /// </summary>
        /// <param name="strYMD"></param>
        /// <returns></returns>
        public string GetMonthFromYMD( string strYMD )
        {
            string strRet = CvtYMD2Slash( strYMD );

            string [] strList = strRet.Split( '/' );
            return strList[1];
        }
        /// <summary>
        /// "平成yy年mm月dd日形式" or "yyyy/mm/dd" を受け取り
        /// "日"を抜き出して返します
        /// </summary>
        /// <param name="strYMD"></param>
        /// <returns></returns>
        public string GetDayFromYMD( string strYMD )
        {
            string strRet = CvtYMD2Slash( strYMD );

            string [] strList = strRet.Split( '/' );
            return strList[2];
        }
        /// <summary>
        /// "月"が適正な値ならそのままを、適正ではなかったら適正値に補正して
        /// 文字列で返します
        /// </summary>
        /// <param name="strM"></param>
        /// <returns></returns>
        public string ChkMonth( string strM )
        {
            // An empty string is returned unchanged. Above 12 becomes 12 and below 0 becomes 1,
            // while 0 stays and comes back as 00; 3 becomes 03.
            if( strM.Length > 0 )
            {
                int mm = ClsValue.StrToInt( strM );
                if( mm < 0 )
                    mm = 1;
                if( mm > 12 )
                    mm = 12;
                strM = mm.ToString( "00" );
            }
            return strM;
        }
        /// <summary>
        ///  "日"が適正な値ならそのままを、適正ではなかったら適正値に補正して
        ///  文字列で返します
        /// 参考：使用例（  "月"が書き込まれたときに書き込まれた値で"日"を補正する  ）
        ///      m_objYMD.ChkDay( m_mfcUndoudai.m_edYear.Text ,
        ///                    m_mfcUndoudai.m_edMonth.Text ,
        ///                    m_mfcUndoudai.m_edDay.Text );
        /// </summary>
        /// <param name="strM"></param>
        /// <param name="strD"></param>
        /// <returns></returns>
        public string ChkDay( string strM , string strD )
        {
            if( strM.Length > 0 )
            {
                int mm = ClsValue.StrToInt( strM );
                int max = 31;
                // With no year given, February allows 29 days, months 4, 6, 9 and 11 allow 30, and
                // all others allow 31. For example, month 4 with day 31 returns 30.
                switch( mm )
                {
                    case 2:
                        max = 29;
                        break;
                    case 4:
                        max = 30;
                        break;
                    case 6:
                        max = 30;
                        break;
                    case 9:
                        max = 30;
                        break;
                    case 11:
                        max = 30;
                        break;
                }
                // An empty month or an empty day returns strD unchanged. A day below 0 becomes 1,
                // while 0 stays and comes back as 00.
                if( strD.Length > 0 )
                {
                    int dd = ClsValue.StrToInt( strD );
                    if( dd < 0 )
                        dd = 1;
                    if( dd > max )
                        dd = max;
                    strD = dd.ToString("00");
                }
            }
            return strD;
        }
        /// <summary>
        /// strY "年"が適正ならそのまま。年がうるう年で strM "月"が2月かどうかを考慮して
        /// strD "日"を補正して返します。
        /// </summary>
        /// <param name="strY"></param>
        /// <param name="strM"></param>
        /// <param name="strD"></param>
        /// <returns></returns>
        public string ChkDay( string strY , string strM , string strD )
        {
            // Converts the three strings with ClsValue.StrToInt and hands them to the int
            // overload, which also clamps the month.
            int yy = ClsValue.StrToInt( strY );
            int mm = ClsValue.StrToInt( strM );
            int dd = ClsValue.StrToInt( strD );
            strD = ChkDay( yy , mm , dd );
            return strD;
        }
        public string ChkDay( int Year , int Month , int DayA )
        {
            // The month is clamped to 1..12 before the length lookup, and further down a day below
            // 1 becomes 1.
            if( Month < 1 )
                Month = 1;
            if( Month > 12 )
                Month = 12;
            int max = 31;
            switch( Month )
            {
                case 2:
                    max = 28;
                    break;
                case 4:
                    max = 30;
                    break;
                case 6:
                    max = 30;
                    break;
                case 9:
                    max = 30;
                    break;
                case 11:
                    max = 30;
                    break;
            }
            // For February the year is incremented before the test, and only the divisible-by-4
            // rule applies. So (2023, 2, 30) tests 2024 and returns 29, while (2024, 2, 30) tests
            // 2025 and returns 28.
            if( Month == 2 )
            {
                if( Month < 4 )
                    Year++;
                int mm = Year % 4;
                if( mm == 0 )
                {
                    if( max == 28 )
                        max++;
                }
            }
            int dd = DayA;
            if( dd < 1 )
                dd = 1;
            if( dd > max )
                dd = max;
            return(dd.ToString("00"));
        }

        public string ChkYear( string strY )
        {
            string str = "西暦";
            int nY = ClsValue.StrToInt( strY );
            // Any value under 100 is treated as an era year and anything else as Western: 30 gives
            // 平成, and 2018 gives 西暦.
            if( nY < 100 )
            {
                str = "平成";
            }
            return str;
        }
        /// <summary>
        /// strGen文字列で始まるか調べて、Seireki変換メソッドを呼ぶ
        /// strY年度 strM月 strD日を文字列変換してします
        /// </summary>
        /// <param name="strGen"></param>
        /// <param name="strY"></param>
        /// <param name="strM"></param>
        /// <param name="strD"></param>
        /// <returns></returns>
        public string GetSeireki( string strGen , string strY , string strM , string strD )
        {
            // Month and day are joined as given, without padding. For any era other than 平成 and 昭和
            // the joined string is returned unconverted. For example, 平成 with 14, 10, 10 gives
            // 2002/10/10.
            string wYMD = string.Format( "{0}/{1}/{2}" , strY , strM , strD );
            if( strGen.Equals( "平成" ) )
            {
                wYMD = CvtHeiseiToSeireki( wYMD );
            }
            else if( strGen.Equals( "昭和" ) )
            {
                wYMD = CvtShowaToSeireki( wYMD );
            }
            return wYMD;
        }
        public string GetYear( string strY , string strGen )
        {
            // The source era is the field strGengo, not strGen; strGen only selects the target.
            // Example: with strGengo 西暦, strY 2020 and strGen 平成, the year stays 2020,
            // Seireki2Wago gives 32, and strGengo becomes 平成, so the next call reads its year as
            // 平成. When strGen is 西暦, strGengo still takes the list's strWago, which only
            // Seireki2Wago changes.
            int n1 = cWagoList.GetSeirekiYear( strGengo , strY );
            int n2 = n1;
            if( !strGen.Equals( "西暦" ) )
            {
                n2 = cWagoList.Seireki2Wago( n1 );
            }
            strGengo = cWagoList.strWago;
            return n2.ToString();
        }
        public string GetNendo( DateTime dt )
        {
            // The fiscal year starts in April, so January to March belong to the previous year:
            // 2024/02/10 gives 2023, and 2024/04/01 gives 2024.
            int nn = dt.Year;
            int mm = dt.Month;
            if( mm < 4 )
                nn--;
            return nn.ToString();
        }
        /// <summary>
        /// 文字列時間を年数文字列に変換
        /// </summary>
        /// <param name="strYMD">2001/10/10</param>
        /// <returns></returns>
        public string GetNendoStrYMD( string strYMD )
        {
            DateTime dt;
            // DateTime.Parse reads the string with the current culture and throws FormatException
            // when it cannot.
            dt = DateTime.Parse( strYMD );
            string strNendo = GetNendo( dt );
            return strNendo;
        }
        public string GetNendo( DateTime dt, string strGengo )
        {
            // The parameter strGengo hides the field. It is passed to GetYear as the target era,
            // while GetYear reads the field as the source era, so the Western fiscal year is read
            // as Western only while the field holds 西暦 or a name that matches no era.
            string wNendo = GetNendo( dt );
            wNendo = GetYear( wNendo ,strGengo );
            return wNendo;
        }
        public string GetNendo( string str )
        {
            int nn = 0 ;
            // Gives the current fiscal year in the named era: in February 2020, 平成 gives 2020 -
            // 1988 = 32, lowered to 31 for January to March. An unknown era name throws, because
            // Index returns -1.
            nn = cWagoList.Index(str);
            int ny = System.DateTime.Now.Year;
            ny -= cWagoList.GetWagoYear(nn);

            int mm = System.DateTime.Now.Month;
            if (mm < 4)
                ny--;
            return ny.ToString();
        }
        public int Gengo(string str)
        {
            // These numbers match the positions of 昭和 and 平成 in the table that ClsWagoList.Init
            // builds; any other name gives 0.
            if (str.Equals("昭和"))
                return (1);
            else if (str.Equals("平成"))
                return (2);
            return (0);
        }
        public string GengoStrNo(string str)
        {
            int nn = 0;
            if (str.Equals("昭和"))
                nn = 1;
            if (str.Equals("平成"))
                nn = 2;
            return nn.ToString();
        }
        /// <summary>
        /// 西暦4桁の今年の年を取得
        /// </summary>
        /// <returns></returns>
        public int GetThisYear()
        {
            int nRet = System.DateTime.Now.Year;
            return nRet;
        }
        public string GetNen( string str )
        {
            int nn = 0;
            // Same as GetNendo(string) but without the April shift, so it gives the current
            // calendar year in the named era.
            nn = cWagoList.Index( str );
            int ny = System.DateTime.Now.Year;
            ny -= cWagoList.GetWagoYear( nn );

            return ny.ToString();
        }

        public string GetThisYear(string str)
        {
            int nn = 0 ;
            // Returns the current calendar year in the named era, as GetNen does.
            nn = cWagoList.Index( str );
            int ny = System.DateTime.Now.Year;
            ny -= cWagoList.GetWagoYear( nn );

            int mm = System.DateTime.Now.Month;
            return ny.ToString();
        }

        /// <summary>
        /// 西暦に変換した文字列を返します
        /// if( strGen.Equals("平成") )   は strYmd=Heisei
        ///                     昭和      は strYmd=Showa
        /// </summary>
        /// <param name="strGen"></param>
        /// <param name="strYmd"></param>
        /// <returns></returns>
        public string GetSeireki( string strGen , string strYmd )
        {
            // Same conversion as the four-part GetSeireki, applied to a slash string that is
            // already joined. Any other era name returns the string unchanged.
            string wkYmd = strYmd;
            if( strGen.Equals( "平成" ) )
            {
                wkYmd = CvtHeiseiToSeireki( wkYmd );
            }
            else if( strGen.Equals( "昭和" ) )
            {
                wkYmd = CvtShowaToSeireki( wkYmd );
            }
            return wkYmd;
        }
        public string GetSeirekiYear( string strGen , string strY , string strM , string strD )
        {
            string wYMD = string.Format( "{0}/{1}/{2}" , strY , strM , strD );
            if( strGen.Equals( "平成" ) )
            {
                wYMD = CvtHeiseiToSeireki( wYMD );
            }
            else if( strGen.Equals( "昭和" ) )
            {
                wYMD = CvtShowaToSeireki( wYMD );
            }
            // Only the year part is kept: 昭和 with 50, 1, 1 becomes 1975/1/1 and returns 1975.
            string [] wk = wYMD.Split( '/' );
            return wk[0];
        }
        /// <summary>
        /// strWagoが指す元号の年数に変更します
        /// </summary>
        /// <param name="strWago"></param>
        /// <param name="strYMD"></param>
        /// <returns></returns>
        public string CvtSeirekiToWago( string strWago , string strYMD )
        {
            string strTmp = CvtYMD2Slash( strYMD );
            string [] strList = strTmp.Split( '/' );
            // The era name is only compared with 西暦; for any other name, Seireki2Wago picks the
            // era from the year itself. Example: 平成 with 2002年10月10日 gives 2002/10/10, then 14,
            // returned as 14/10/10. With 西暦 the year is padded to four digits instead.
            int nn = ClsValue.StrToInt( strList[0] );
            int mm = nn;
            string strRet = (mm.ToString("0000")) + "/" + strList[1] + "/" + strList[2] ;
            if (!strWago.Equals("西暦"))
            {
                mm = cWagoList.Seireki2Wago(nn);
                strRet = mm.ToString("00") + "/" + strList[1] + "/" + strList[2];
            }
            return strRet;
        }
        /// <summary>
        /// 平成の年に変更した文字列を返します
        /// </summary>
        /// <param name="strYmd">2002/10/10</param>
        /// <returns>14/10/10</returns>
        public string CvtSeirekiToHeise( string strYmd )
        {
            string[] str = strYmd.Split( '/' );
            int a = int.Parse( str[0] );
            // The year is padded to four digits: 2002/10/10 gives 0014/10/10. Missing parts
            // default to 01, so 2002 gives 0014/01/01.
            int a2 = a - 1988;
            string r = "";
            if( str.Length < 2 )
            {
                r = string.Format( "{0}/01/01" , a2.ToString( "0000" ) );

            }
            else if( str.Length < 3 )
            {
                r = string.Format( "{0}/{1}/01" , a2.ToString( "0000" ) , str[1] );
            }
            else
            {
                r = string.Format( "{0}/{1}/{2}" , a2.ToString( "0000" ) , str[1] , str[2] );
            }
            return r;
        }

        /// <summary>
        /// 西暦に変更した文字列を返します
        /// </summary>
        /// <param name="strYmd">14/10/10</param>
        /// <returns>2002/10/10</returns>
        public string CvtHeiseiToSeireki(string strYmd)
        {
            // An empty input is not converted; today's Western date is returned as it is.
            if (strYmd.Length < 1)	// 空であれば処理しない
            {
                return DateTime.Today.ToString("yyyy/MM/dd");
            }
            string[] str = strYmd.Split('/');
            // Example: 14/10/10 gives 2002/10/10. Missing parts default to 01, so 14 gives
            // 2002/01/01 and 14/3 gives 2002/3/01, with the given month left unpadded.
            int a = int.Parse(str[0]);
            int a2 = a + 1988;
            string r = "";
            if (str.Length < 2)
            {
                r = string.Format("{0}/01/01", a2.ToString("0000"));

            }
            else if (str.Length < 3)
            {
                r = string.Format("{0}/{1}/01", a2.ToString("0000"), str[1]);
            }
            else
            {
                r = string.Format("{0}/{1}/{2}", a2.ToString("0000"), str[1], str[2]);
            }
            return r;
        }
        /// <summary>
        /// 西暦に変更した文字列を返します
        /// </summary>
        /// <param name="strYmd">14/10/10</param>
        /// <returns>1939/10/10</returns>
        public string CvtShowaToSeireki(string strYmd)
        {
            string[] str = strYmd.Split('/');
            // Needs all three parts: 50/1/1 gives 1975/1/1, while a string without two slashes
            // throws IndexOutOfRangeException.
            int a = int.Parse(str[0]);
            int a2 = a + 1925;
            string r = string.Format( "{0}/{1}/{2}", a2.ToString( "0000" ), str[1], str[2]);
            return r;
        }

        /// <summary>
        /// int 形式の年月日をyyyy/mm/dd形式で返す。月日が0のときは空文字を返す
        /// </summary>
        /// <param name="yy"></param>
        /// <param name="mm"></param>
        /// <param name="dd"></param>
        /// <returns></returns>
        public string GetYmd(int yy, int mm, int dd)
        {
            string strRet = "";
            // Example: (2020, 3, 5) gives 2020/03/05, while a zero or negative month or day gives
            // an empty string.
            if (mm > 0 && dd > 0)
            {
                strRet = yy.ToString("0000") + "/" + mm.ToString("00") + "/" + dd.ToString("00");
            }
            return (strRet);
        }
        /// <summary>
        /// 罹患日が修住日よりも早いとき、修住日に合わせる !!　(１～３月は首をはねちゃった)
        /// </summary>
        /// <param name="strRaisyoYMD"></param>
        /// <param name="strSyujyuYMD"></param>
        /// <returns></returns>
        public string ChkRaisyoDate(string strRaisyoYMD, string strSyujyuYMD)
        {
            string[] strArray = strRaisyoYMD.Split('/');
            string[] strArray2 = strSyujyuYMD.Split('/');
            string strRsyo = strRaisyoYMD;
            int rsMonth = ClsValue.StrToInt(strArray[1]);
            int syMonth = ClsValue.StrToInt(strArray2[1]);

            // When the first date falls in January to March and the second in April or later, the
            // first date takes the second's year and keeps its own month and day: 2020/02/10 with
            // 2019/05/01 gives 2019/02/10. Any other pair returns the first date unchanged.
            if (rsMonth < 4)
            {
                if (syMonth > 3)
                {
                    strRsyo = strArray2[0] + "/" + strArray[1] + "/" + strArray[2];
                }
            }
            return strRsyo;
        }
        public string GetYmd(string strYMD, int month)
        {
            DateTime dt = DateTime.Parse(strYMD);
            DateTime dt2 = dt.AddMonths(month);
            string strRet = "";
            // A negative shift returns the first day of the shifted month. Zero or a positive
            // shift returns the last day of the shifted month, found by going one month further,
            // taking that month's first day and subtracting one day. Example: 2020/05/15 with -2
            // gives 2020/03/01, and 2020/01/31 with 1 gives 2020/02/29 by way of 2020/03/29 and
            // 2020/03/01.
            if (month < 0)
            {
                // The / in the format string is the current culture's date separator, and
                // GetYMFirstDay splits on '/'.
                string strD = dt2.ToString("yyyy/MM/dd");
                strRet = this.GetYMFirstDay(strD);
            }
            else
            {
                dt2 = dt2.AddMonths(1);
                string strD = dt2.ToString("yyyy/MM/dd");
                string strD2 = this.GetYMFirstDay(strD);
                dt2 = DateTime.Parse(strD2);
                dt2 = dt2.AddDays(-1);
                strRet = dt2.ToString("yyyy/MM/dd");
            }
            return strRet;
        }

        public string GetYMFirstDay(string str)
        {
            // Keeps year and month as written and sets the day to 01: 2020/03/29 gives 2020/03/01.
            string[] strArray = str.Split('/');
            string strRet = string.Format("{0}/{1}/01", strArray[0], strArray[1]);
            return (strRet);
        }
        public string ChkYMD(string strYMD)
        {
            // ﾊﾟﾗﾒｰﾀの初期値としておく
            int yy = 2017;
            int mm = 01;
            int dd = 01;
            string strRet = "";

            string[] strList = strYMD.Split(new char[] { '/' });
            // もし３つなかったら日付が抜けているということなので初期値で計算させる
            if (strList.Length < 3)
            {
                if (strList.Length > 0)
                    yy = ClsValue.StrToInt(strList[0]);
                if (strList.Length > 1)
                    mm = ClsValue.StrToInt(strList[1]);

                strRet = yy.ToString("0000") + "/";
                strRet += mm.ToString("00") + "/";
                strRet += dd.ToString("00");
                return strRet;
            }
            yy = ClsValue.StrToInt(strList[0]);
            mm = ClsValue.StrToInt(strList[1]);
            dd = ClsValue.StrToInt(strList[2]);

            // A full date has its month clamped to 1..12 and its day clamped to the length of that
            // month.
            if (mm < 1) mm = 1;
            if (mm > 12) mm = 12;
            // ﾏｯｸｽ日数を求める
            int daycount = 31;
            switch (mm)
            {
                case 2:
                    daycount = 28;
                    break;
                case 4:
                    daycount = 30;
                    break;
                case 6:
                    daycount = 30;
                    break;
                case 9:
                    daycount = 30;
                    break;
                case 11:
                    daycount = 30;
                    break;
            }
            int wyy = yy;
            // うるう年だったら"mm='02'"のとき
            if (mm == 2)
            {
                // 100で割り切れる年は400で割り切れるときだけうるう年
                int hoge = wyy % 100;
                // Gregorian rule: a year divisible by 100 is a leap year only when it is divisible
                // by 400. So 2000 and 2024 allow 29 February, 1900 and 2023 allow 28, and
                // 2023/02/30 comes back as 2023/02/28.
                if (hoge != 0 || wyy % 400 == 0)
                {
                    int ret = wyy % 4;
                    if (ret == 0)
                    {
                        if (daycount == 28)
                            daycount++;
                    }
                }
            }
            if (dd < 1)
                dd = 1;
            if (dd > daycount)
                dd = daycount;

            strRet = yy.ToString("0000") + "/";
            strRet += mm.ToString("00") + "/";
            strRet += dd.ToString("00");
            return strRet;
        }
    }
}
