/*
 * Slices strings around a marker char or substring and pulls number runs out of them. SetDivide,
 * MakeNcStr and the static Divide all write the static strFwd, strNum and strBck fields, so each
 * call overwrites the previous one's results, even across instances. Most helpers scan by hand and
 * answer -1, 0 or an empty string when nothing is found. The number checks accept different chars:
 * IsNcNum takes digits, '.' and '-'; IsNum adds '+'; IsIntNum takes digits and space. The comma
 * helpers format numbers with grouping or strip the commas before parsing with ClsValue.
 */
using System;
using System.Collections;

using TalvaTia.SYS;

namespace TalvaTia.ClsStr
{
    public class ClsString
    {
        public static string strFwd = "";
        public static string strNum = "";
        public static string strBck = "";

        public void Init()
        {
            strFwd = "";
            strNum = "";
            strBck = "";
        }

        //  対象文字$以降、数値以外の文字を削除 　　　　strF$nnn$strB $以降数値をstrN
        public int SetDivide(char cc, string str)
        {
            // With '$' and "ab$123xy", strFwd is "ab$" (cc kept) and strBck first "123xy". strNum
            // becomes "123", and StrBackRemoveNum then leaves strBck as "xy". The count of cc is
            // returned, and a count of 0 leaves all three fields empty.
            Init();
            int ci = ChkChar(cc, str);
            if (ci > 0)
            {
                strFwd = GetStrForward(cc, str);
                strBck = GetStrBack(cc, str);
                strNum = GetStrNumber(cc, str);
                strBck = StrBackRemoveNum();

            }
            return ci;
        }
        public static int Divide(string str, string  chkStr)
        {
            strFwd = "";
            strNum = "";
            strBck = "";
            // Splits at the first index of chkStr: strFwd gets the chars before it and strBck the
            // rest, match included, so "abXYc" with "XY" gives "ab" and "XYc". A match at index 0
            // returns 0 and, like no match, leaves both fields empty.
            int ci = ChkInStr(str,chkStr);
            if (ci > 0)
            {
                for (int ii = 0; ii < ci; ii++) strFwd += str[ii].ToString();
                int Max = str.Length;
                for (int ii = ci; ii < Max; ii++) strBck += str[ii].ToString();

            }
            return ci;
        }
        public static string Divide(string str, int pos)
        {
            string rstr = "";
            int Max = str.Length;
            // Tail of str from pos on; a pos at or past the end gives "".
            for (int ii = pos; ii < Max; ii++) rstr += str[ii].ToString();
            return rstr;
        }
        public static string RemoveTilSemocolon(string str)
        {
            // Drops everything up to and including the first ';', so "a;b;c" gives "b;c"; with no
            // ';', str comes back unchanged.
            int ci = -1;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == ';')
                {
                    ci = ii;
                    break;
                }
            }
            string str2 = str;
            if (ci > -1)
            {
                ci++;
                str2 = str.Substring(ci);
            }
 
            return str2;
        }

        public static string ReplaceSemicolonString(string str,string chkStr)
        {
            string str2 = str;
            // Takes the text from chkStr up to and including the next ';' (or to the end) and
            // removes every copy of it: "x=1;FOO a;y" with "FOO" gives "x=1;y". The upper-case
            // form of chkStr is tried only when chkStr itself is absent.
            int ci = ChkInStr(str, chkStr);
            if (ci >= 0)
            {
                string str0 = Divide(str, ci);
                string str1 = GetTilSemocolon(str0);
                str2 = str.Replace(str1, "");
            }
            if (ci == -1)
            {
                chkStr = chkStr.ToUpper();
                ci = ChkInStr(str, chkStr);
                if (ci >= 0)
                {
                    string str0 = Divide(str, ci);
                    string str1 = GetTilSemocolon(str0);
                    str2 = str.Replace(str1, "");
                }
            }
            return str2;
        }
        public static string GetTilSemocolon(string str)
        {
            int Max = str.Length;
            string rstr = "";
            for (int ii = 0; ii < Max; ii++)
            {
                rstr += str[ii].ToString();
                if (str[ii] == ';')
                {
                    break;
                }
            }
            return rstr;
        }

        //対象文字の個数
        public int ChkChar(char cc, string str)
        {
            int ci = 0;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc) ci++;
            }
            return ci;
        }
        //対象文字の個数
        public static int CtChar(string str, char cc)
        {
            int ci = 0;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc) ci++;
            }
            return ci;
        }

        // cc迄の文字列 strN cc以降数字
        public string MakeNcStr(char cc, string str, string strN)
        {
            // Swaps the number run after the first cc for strN and keeps cc: "ab$123xy" with "9"
            // gives "ab$9xy". With no cc, str is returned as it is; the shared static fields are
            // overwritten either way.
            string rstr = str;
            int ci =SetDivide(cc, str);
            if (ci > 0)
            {
                rstr = strFwd + strN + strBck;
            }
            return rstr;
        }

        /// <summary>
        /// cc以降の文字列の数値部分をGet
        /// </summary>
        /// <param name="cc"></param>
        /// <param name="str"></param>
        /// <returns></returns>
        public static string GetStrNumber(char cc, string str)
        {
            //str = "450,000一般機械" cc='0'
            string wstrB = GetStrBack(cc, str);
            // str = ",000一般機械"
            int Max = wstrB.Length;
            // Takes the leading run of IsNcNum chars from the tail. If every char qualifies the
            // whole tail is returned, and with no cc the tail is "". In the example above the tail
            // starts with ',', so the result is "".
            string rstr = wstrB;
            int ci = -1;
            for (int ii = 0; ii < Max; ii++)
            {
                if (IsNcNum(wstrB[ii]) == 0)
                {
                    ci = ii;
                    break;
                }
            }
            if (ci != -1) rstr = wstrB.Substring(0, ci);
            return rstr;
        }
        public static string GetStrNumber(string str)
        {
            // Stops at the first char ClsValue.IsDigitVal rejects, even when accepted chars come
            // later.
            string rstr = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                char cc = str[ii];
                if (ClsValue.IsDigitVal(cc) == 1)
                {
                    rstr += cc.ToString();
                }
                else
                {
                    break;
                }
            }
            return rstr;
        }

        /// <summary>
        /// 正規化数値チャック 123.343
        /// </summary>
        /// <param name="cc"></param>
        /// <returns></returns>
        public static int IsNcNum(char cc)
        {
            int rt = 0;
            if (cc == '0') rt = 1;
            if (cc == '1') rt = 1;
            if (cc == '2') rt = 1;
            if (cc == '3') rt = 1;
            if (cc == '4') rt = 1;
            if (cc == '5') rt = 1;
            if (cc == '6') rt = 1;
            if (cc == '7') rt = 1;
            if (cc == '8') rt = 1;
            if (cc == '9') rt = 1;
            if (cc == '.') rt = 1;
            if (cc == '-') rt = 1;
            return rt;
        }
        /// <summary>
        /// 整数チャック
        /// </summary>
        /// <param name="cc"></param>
        /// <returns></returns>
        public int IsIntNum(char cc)
        {
            // Space counts here, so IsNumber passes "1 2" and NumberString keeps spaces; '.' and
            // '-' do not count.
            int rt = 0;
            if (cc == '0') rt = 1;
            if (cc == '1') rt = 1;
            if (cc == '2') rt = 1;
            if (cc == '3') rt = 1;
            if (cc == '4') rt = 1;
            if (cc == '5') rt = 1;
            if (cc == '6') rt = 1;
            if (cc == '7') rt = 1;
            if (cc == '8') rt = 1;
            if (cc == '9') rt = 1;
            if (cc == ' ') rt = 1;
            return rt;
        }
        public static int IsNum(char cc)
        {
            int rt = 0;
            if (cc == '0') rt = 1;
            if (cc == '1') rt = 1;
            if (cc == '2') rt = 1;
            if (cc == '3') rt = 1;
            if (cc == '4') rt = 1;
            if (cc == '5') rt = 1;
            if (cc == '6') rt = 1;
            if (cc == '7') rt = 1;
            if (cc == '8') rt = 1;
            if (cc == '9') rt = 1;
            if (cc == '.') rt = 1;
            if (cc == '-') rt = 1;
            if (cc == '+') rt = 1;
            return rt;
        }

        /// <summary>
        /// cc以降の文字列
        /// </summary>
        /// <returns></returns>
        public static string GetStrBack(char cc, string str)
        {
            // Text after the first cc, cc excluded: "a,b,c" with ',' gives "b,c". No cc, or cc as
            // the last char, gives "".
            int Max = str.Length;
            string rstr = "";
            int ci = -1;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc)
                {
                    ci = ii;
                    break;
                }
            }
            if (ci != -1)
            {
                rstr = str.Substring(ci + 1);
            }
            return rstr;
        }

        //数字を除く文字列
        public string StrBackRemoveNum()
        {
            // Relies on strNum being a prefix of strBck, as SetDivide leaves them, and cuts that
            // many chars off the front.
            int Max = strNum.Length;
            string rstr = strBck.Substring(Max);
            return rstr;
        }

        public static string GetStrForward(char cc, string str)
        {
            // Text up to and including the first cc: "a,b" gives "a,"; with no cc the result is
            // "", not the whole string.
            int Max = str.Length;
            string rstr = "";
            int ci = -1;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc)
                {
                    ci = ii;
                    break;
                }
            }
            if (ci != -1)
            {
                rstr = str.Substring(0, ci + 1);
            }
            return rstr;
        }

        //文字が存在するかを文字位置により
        public static int ChkStrInChar(string str, char cc)
        {
            int ci = -1;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                char c2 = str[ii];
                if (c2 == cc)
                {
                    ci = ii;
                    break;
                }
            }

            return ci;
        }

        //指定文字列が存在する位置
        public static int ChkInStr(string strData, string strSrc)
        {
            // strSrc must be non-empty. The outer loop stops where strSrc would no longer fit, so
            // a strSrc longer than strData gives -1. ci is set on each matching char and reset on
            // the first mismatch, so it keeps i only after a full match.
            int Max = strData.Length;
            int iMax = strSrc.Length;
            int ci = -1;

            for (int i = 0; i < Max - iMax + 1; i++)
            {
                if (strData[i] == strSrc[0])
                {
                    for (int l = 0; l < iMax; l++)
                    {
                        if (strData[i + l] == strSrc[l])
                        {
                            ci = i;
                        }
                        else
                        {
                            ci = -1;
                            break;
                        }
                    }
                }
                if (ci > -1) break;
            }
            return ci;
        }

        public static string NumToStrComma(int no)
        {
            // Groups thousands only past three digits and handles the sign separately: 1234 gives
            // "1,234", -1234 gives "-1,234", and 999 stays "999". The separator follows the
            // current culture.
            string bstr = no.ToString();
            if (no < 0)
            {
                no = -no;
                bstr = no.ToString();
                if (bstr.Length > 3)
                {
                    bstr = no.ToString("0,000");
                }
                bstr = "-" + bstr;
            }
            else
            {
                if (bstr.Length > 3)
                {
                    bstr = no.ToString("0,000");
                }
            }
            return bstr;
        }

        public static string NumToStrComma(string strNo)
        {

            int no = ClsValue.StrToInt(strNo);
            string bstr = NumToStrComma(no);
            return bstr;
        }

        /// <summary>
        /// 数値かどうか
        /// </summary>
        /// <returns></returns>
        public bool IsNumber(string str)
        {
            // An empty string passes, since the loop never runs; spaces pass too through IsIntNum.
            bool rb = true;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                char cc = str[ii];
                int ij = IsIntNum(cc);
                if (ij == 0)
                {
                    rb = false;
                    break;
                }
            }
            return rb;
        }

        public string NumberString(string str)
        {
            // Keeps only the chars IsIntNum accepts, wherever they are: "a1 b2" gives "1 2".
            string rstr = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                char cc = str[ii];
                int ij = IsIntNum(cc);
                if (ij == 1)
                {
                    rstr += cc.ToString();
                }
            }
            return rstr;
        }

        /// <summary>
        /// ccで区切った文字列を抽出
        /// </summary>
        /// <param name="str"></param>
        /// <param name="cc"></param>
        /// <returns></returns>
        public static ArrayList DivideChar(string str, char cc)
        {
            ArrayList rList = new ArrayList();
            // Splits on cc and drops empty parts: ",a,,b," gives "a" and "b". fg marks that the
            // current part has at least one char.
            int fg = 0; string wstr = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc)
                {
                    if (fg > 0)
                    {
                        rList.Add(wstr);
                        fg = 0; wstr = "";
                    }
                    
                }
                else
                {
                    fg = 1;
                    wstr += str[ii].ToString();
                }
            }
            if (fg > 0)
            {
                rList.Add(wstr);
            }

            return rList;
        }

        //文字が存在するかを文字位置により
        public static int ChkNoChar(string strA, char cc)
        {
            // Parses the run GetNumData collects right after the first cc; -1 comes back only when
            // cc is absent.
            int rt = -1;

            int Max = strA.Length;
            for (int i = 0; i < Max; i++)
            {
                char c2 = strA[i];
                if (cc == c2)
                {
                    string wstr = GetNumData(i, strA);
                    rt = ClsValue.StrToInt(wstr);
                    break;
                }
            }

            return rt;
        }
        public static double ChkValueChar(string strA, char cc)
        {
            // Same as ChkNoChar but parsed as a double, giving 0 when cc is absent.
            double rt = 0;

            int Max = strA.Length;
            for (int i = 0; i < Max; i++)
            {
                char c2 = strA[i];
                if (cc == c2)
                {
                    string wstr = GetNumData(i, strA);
                    rt = ClsValue.StrToDouble(wstr);
                    break;
                }
            }

            return rt;
        }
        //文字列が存在するか
        public static int ChkNoStr(string strA, string strSrc)
        {
            int rt = 0;

            int p = ChkInStr(strA, strSrc);
            if (p > -1)
            {
                // p moves to the last char of the match, so GetNumData starts just after strSrc
                // rather than inside it; 0 is returned when strSrc is absent.
                p += strSrc.Length - 1;
                string wstr = GetNumData(p, strA);
                rt = ClsValue.StrToInt(wstr);
            }
            return rt;
        }

        /// <summary>
        /// 文末以降の数値文字に変換
        /// </summary>
        /// <param name="pp"></param>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static string GetNumData(int pp, string buf)
        {
            // Collects the run of chars in the accepted code set, starting at pp + 1 and stopping
            // at the first other char; pp itself is skipped, so callers pass the index of the
            // marker.
            string s = "";
            int Max = buf.Length;
            for (int i = pp + 1; i < Max; i++)
            {
                int IsNum = 0;
                int ii = buf[i];
                if (ii == 48) IsNum = 1;
                else if (ii == 49) IsNum = 1;
                else if (ii == 50) IsNum = 1;
                else if (ii == 51) IsNum = 1;
                else if (ii == 52) IsNum = 1;
                else if (ii == 53) IsNum = 1;
                else if (ii == 54) IsNum = 1;
                else if (ii == 55) IsNum = 1;
                else if (ii == 56) IsNum = 1;
                else if (ii == 57) IsNum = 1;
                else if (ii == 46) IsNum = 1;
                else if (ii == 45) IsNum = 1;

                if (IsNum == 1) s += buf[i].ToString();
                if (IsNum == 0)
                {
                    break;
                }
            }

            return s;
        }

        /// <summary>
        /// 後ろ抽出 
        /// </summary>
        /// <param name="str"></param>
        /// <param name="cc"></param>
        /// <returns></returns>
        public static string GetBackStrChar(string str, char cc)
        {
            // Text from the first cc to the end with cc included, so "a,b,c" gives ",b,c";
            // GetStrBack leaves cc out.
            string wstr = "";
            int fg = 0;
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc) fg = 1;
                if (fg == 1)
                {
                    wstr += str[ii].ToString();
                }

            }
            return wstr;
        }


        public static double StrCommaToNum(string str)
        {
            string wstr = str.Replace(",", "");
            return ClsValue.StrToDouble(wstr);
        }

        public static string StrCommaToNoComma(string str)
        {
            string wstr = str.Replace(",", "");
            return wstr;
        }
        public static string NumToStrComma(double nn)
        {
            // The fraction is rounded away, so 1234.4 shows as "1,234", and zero prints as "0".
            string wstr = nn.ToString("#,##0");
            return wstr;
        }
        public static string StrCommaToComma(string str)
        {
            // Strips any commas, parses through ClsValue.StrToDouble and formats again with
            // grouping and no decimals.
            string wstr = str.Replace(",", "");
            wstr = ClsValue.StrToDouble(wstr).ToString("#,##0");
            return wstr;
        }
        //cc以後の数値文字列作成
        public static string SrchStrNumber(string str,char cc)
        {
            // Returns cc plus the IsNcNum run after its first occurrence, so "v=1.5;" with '='
            // gives "=1.5"; "" when cc is absent.
            string str2 = "";
            int ipos = ChkStrInChar(str, cc);
            if (ipos >= 0)
            {
                // With no number after cc the tail is empty, so the result is cc alone.
                string wstr = ClsString.GetStrNumber(cc, str);
                str2 = cc.ToString() + wstr;
            }

            return str2;
        }
        public string GetZenToHan(string str)
        {
            string rtstr = "";
            return rtstr;
        }

    }
}
