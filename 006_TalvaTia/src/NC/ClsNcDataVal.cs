/*
 * Keeps 100 numbered NC variables (#0 to #99) as doubles and evaluates simple macro lines against
 * them. An assignment line goes through StrCvtEqual. EqualCheck finds the '=', GetStrList cuts the
 * right side into tokens, Convert swaps each #n token for val[n], ClsMathFormula evaluates the
 * joined text, and Set stores the result under the left-hand #n. StrCvt works the other way and
 * replaces a #n reference in a line with its stored value. Every method reads or writes the one
 * val array, so a value set by an assignment is seen by later StrCvt and Convert calls on the same
 * instance.
 */
using System;
using System.Collections;
using System.Text.RegularExpressions;
using TalvaTia.SYS;

namespace TalvaTia.NC
{
    /// <summary>
    /// NCコードのIF集計用
    /// </summary>
    public class ClsNcDataVal
    {
        /// <summary>
        /// Fixes the number of variables: val is sized from it once, so variable numbers must be 0
        /// to 99, and any other index throws IndexOutOfRangeException wherever val is read or
        /// written.
        /// </summary>
        static int MAX = 100;
        public double[]  val = new double[MAX];
        public ClsNcDataVal()
        {
            Init();
        }

        /// <summary>
        /// Resets every variable to 0. The constructor calls it, and a caller can call it again to
        /// clear all stored values.
        /// </summary>
        public void Init()
        {
            for (int jj = 0; jj < MAX; jj++)
                val[jj] = 0;
        }

        /// <summary>
        /// #1=20.0 
        /// </summary>
        /// <param name="str"></param>
        /// <param name="xx"></param>
        public void Set(string str, double xx)
        {
            //変数代入のみ
            string str2 = str.Trim();
            // Only a left side starting with '#' is stored, and anything else is ignored without
            // error. For example, "#1" with 20.0 sets val[1] = 20.0.
            if (str2.StartsWith("#"))
            {
                string str3 = str2.Substring(1);
                int nn = TalvaTia.SYS.ClsValue.StrToInt(str3);
                val[nn] = xx;
            }
        }

        /// <summary>
        /// ABS( [#1) ] * [ 10.0 / #11 ]
        /// の場合#1を返す
        /// #1 == 1
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int GetNcDataString(string str)
        {
            // Stays 0 when no '#' is found, which is the same result as a reference to #0.
            int no = 0;
            int ChrLen = str.Length;
            for (int i = 0; i < ChrLen; i++)
            {
                // Only the first '#' counts. The text after it goes through ClsValue.strVal before
                // the number is read, and the loop then stops.
                if (str[i] == '#')
                {
                    string str2 = str.Substring(i+1);
                    //ABSが付いていたら省く
                    string str3 = TalvaTia.SYS.ClsValue.strVal(str2);
                    no = TalvaTia.SYS.ClsValue.StrToInt(str3);
                    break;
                }
            }
            return no;
        }

        /// <summary>
        /// NCデータを個別処理用に配列strListに格納
        /// #1 // [ 1 + 10 ] * [2.3 / 3]
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ArrayList GetStrList(string str)
        {
            // Splits text into number tokens and operator tokens. Letters are dropped without
            // splitting, so "ABS" disappears; brackets are tokens of their own, so "[1+10]" gives
            // "[", "1", "+", "10", "]".
            int ChrLen = str.Length;
            ArrayList strList = new ArrayList();
            string strW = "";
            for (int i = 0; i < ChrLen; i++)
            {
                // Digits, '.' and '#' build up the current token. Characters with no case here,
                // such as letters and '=', are skipped and do not end the token.
                if (str[i] == '#') strW += "#";
                if (str[i] == '0') strW += "0";
                if (str[i] == '1') strW += "1";
                if (str[i] == '2') strW += "2";
                if (str[i] == '3') strW += "3";
                if (str[i] == '4') strW += "4";
                if (str[i] == '5') strW += "5";
                if (str[i] == '6') strW += "6";
                if (str[i] == '7') strW += "7";
                if (str[i] == '8') strW += "8";
                if (str[i] == '9') strW += "9";
                if (str[i] == '.') strW += ".";
                // A space ends the current token but adds nothing itself, so repeated spaces yield
                // no empty tokens.
                if (str[i] == ' ')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strW = "";
                }
                // Each operator and bracket first flushes the pending number and then becomes a
                // one-character token. '-' is always its own token, so "-5" gives "-", "5".
                if (str[i] == '+')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add("+");
                    strW = "";
                }
                if (str[i] == '-')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add("-");
                    strW = "";
                }
                if (str[i] == '*')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add("*");
                    strW = "";
                }
                if (str[i] == '/')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add("/");
                    strW = "";
                }

                if (str[i] == '(')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add("(");
                    strW = "";
                }
                if (str[i] == ')')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add(")");
                    strW = "";
                }
                if (str[i] == '[' || str[i] == ']')
                {
                    if (strW.Length > 0) strList.Add(strW);
                    strList.Add(str[i].ToString());
                    strW = "";
                }
            }
            // Flushes the last number when the text ends without a separator, as with "1+10",
            // whose final "10" is added here.
            if (strW.Length > 0) strList.Add(strW);
            return strList;
        }
        /// <summary>
        /// プラス
        /// </summary>
        /// <param name="n1"></param>
        /// <param name="n2"></param>
        /// <returns></returns>
        public double Plus(int n1, int n2)
        {
            // Takes variable numbers, not values: Plus(1, 2) returns val[1] + val[2]. Minus, Multi
            // and Divid work the same way.
            return val[n1] + val[n2];
        }
        /// <summary>
        /// マイナス
        /// </summary>
        /// <param name="n1"></param>
        /// <param name="n2"></param>
        /// <returns></returns>
        public double Minus(int n1, int n2)
        {
            return val[n1] - val[n2];
        }
        /// <summary>
        /// 乗算
        /// </summary>
        /// <param name="n1"></param>
        /// <param name="n2"></param>
        /// <returns></returns>
        public double Multi(int n1, int n2)
        {
            return val[n1] * val[n2];
        }
        /// <summary>
        /// 除算
        /// </summary>
        /// <param name="n1"></param>
        /// <param name="n2"></param>
        /// <returns></returns>
        public double Divid(int n1, int n2)
        {
            // A divisor variable holding 0 gives infinity or NaN under double arithmetic rather
            // than an exception.
            return val[n1] / val[n2];
        }

        /// <summary>
        /// 変数を数値に変換
        /// #1 + 2.0 * #2 = 21.0 + 2.0 * 31
        /// </summary>
        /// <param name="strList"></param>
        /// <returns></returns>
        public string Convert(ArrayList strList)
        {
            int num = strList.Count;
            string wks;

            // Replaces #n tokens in place, so the caller's list changes too. RemoveAt followed by
            // Insert keeps the count, so the index loop stays aligned. With val[1]=21 and
            // val[2]=31, the tokens "#1","+","2.0","*","#2" become "21+2.0*31".
            for (int i = 0; i < num; i++)
            {
                string st1 = (string)strList[i];
                if (st1.StartsWith("#"))
                {
                    string st2 = st1.Substring(1);
                    // Int32.Parse throws FormatException when the text after '#' is not a plain
                    // integer, such as "#1.5", which GetStrList keeps as one token.
                    int n = Int32.Parse(st2);
                    st1 = val[n].ToString();
                    strList.RemoveAt(i);
                    strList.Insert(i, st1);
                }
            }
            wks = "";
            // Tokens are joined with no separators, so spaces from the source line never reach
            // ClsMathFormula.
            foreach (string st in strList)
            { wks += st; }
            return wks;
        }

        /// <summary>
        /// NC変数宣言？
        /// </summary>
        /// <param name="str"></param>
        /// <returns>= --> 0 , なし-->-1</returns>
        public int EqualCheck(string str)
        {
            // Holds the index of the first '=' (2 for "#1=20"), or -1 when there is none.
            // StrCvtEqual takes this index as pos.
            int pos = -1;
            int ChrLen = str.Length;
            for (int i = 0; i < ChrLen; i++)
            {
                if (str[i] == '=')
                {
                    pos = i;
                    break;
                }
            }
            return pos;
        }

        /// <summary>
        /// NC変数処理 対象 #**
        /// </summary>
        /// <param name="str"></param>
        /// <returns>= --> 0 , なし-->-1</returns>
        public int ValCheck(string str)
        {
            // Same scan, but for the first '#'. StrCvt uses the index to cut off the variable
            // text.
            int pos = -1;
            int ChrLen = str.Length;
            for (int i = 0; i < ChrLen; i++)
            {
                if (str[i] == '#')
                {
                    pos = i;
                    break;
                }
            }
            return pos;
        }
        /// <summary>
        /// =で宣言されたNC変数の計算 例　#1 = 30 + 1.3 
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public void StrCvtEqual(string str, int pos)
        {
            // pos must be the '=' index from EqualCheck. A pos of -1 would make Substring throw
            // ArgumentOutOfRangeException.
            string str1 = str.Substring(0, pos);
            string str2 = str.Substring(pos + 1);
            ArrayList ccc = GetStrList(str2);
            str2 = Convert(ccc);
            ClsMathFormula mv = new ClsMathFormula();
            // Calc works out one bracket group a call, innermost first, so it runs until nothing
            // changes; then CalcNonKakko handles the rest, so #1 = 31.3 and "[1+2]*[3+4]" gives 21.
            string str3 = mv.Calc(str2);
            for (string prev = str2; str3 != prev; ) { prev = str3; str3 = mv.Calc(str3); }
            str3 = mv.CalcNonKakko(str3);

            // This local val hides the val field, but Set below still writes into the field. An
            // empty or unparsable result leaves 0, so a failed calculation stores 0 instead of
            // throwing.
            double val = 0;
            if (str3.Length > 0) try { val = Double.Parse(str3); }
                catch { }

            str1 = str1.Trim();
            Set(str1, val);
        }

        /// <summary>
        /// NCと カッコ [30+20] 計算　
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string StrCvtKakko(string str)
        {
            string tmp = str;
            int pos = ChkKakko(tmp);
            // Loops while a '[' is left, including one at the very first character.
            while (pos >= 0)
            {
                ClsMathFormula mv = new ClsMathFormula();
                // GetKakkoString2 picks one bracket group and Calc evaluates it. Replace then
                // swaps every copy of that group's text, so identical groups are resolved in one
                // pass. The loop ends only when no '[' remains.
                string sw = mv.GetKakkoString2(tmp);
                string wks = mv.Calc(sw);

                tmp = tmp.Replace(sw, wks);
                pos = ChkKakko(tmp);
            }
            return tmp;
        }
        /// <summary>
        /// Returns the index of the first '[', or -1. Only '[' is looked for, not ']'.
        /// </summary>
        public int ChkKakko(string str)
        {
            int pos = -1;
            int ChrLen = str.Length;
            for (int i = 0; i < ChrLen; i++)
            {
                if (str[i] == '[')
                {
                    pos = i;
                    break;
                }
            }
            return pos;
        }
        /// <summary>
        /// NC と　#数値を変換 数値が無い場合はそのまま
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string StrCvt(string str)
        {
            // The whole line is uppercased first, and that uppercased text is returned even when
            // it holds no variable.
            string tmp = str.ToUpper();
            int pos = ValCheck(tmp);
            if (pos < 0) return tmp;
            // sw is the text before the '#'. sw is never used afterwards.
            string sw = tmp.Substring(0, pos);
            string strv = tmp.Substring(pos);
            // Only the first variable in the line is resolved. For example, "X#3 Y#3" with
            // val[3]=2.5 gives "X2.5 Y2.5", because ChkDigitNo stops at the space.
            strv = ChkDigitNo(strv);
            // no indexes val directly, so it must be 0 to 99.
            int no = GetValNo(strv);

            string ss = val[no].ToString();
            // Replace changes every copy of this variable's text that is not followed by another
            // digit, so "#1" leaves "#12" alone.
            string newstr = Regex.Replace(tmp, Regex.Escape(strv) + "(?![0-9])", ss);
            return newstr;
        }

        /// <summary>
        /// 数値番号の取得
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string ChkDigitNo(string str)
        {
            int ChrLen = str.Length;
            string wks = "";
            // Collects '#' and digits in order, stopping at '[', ']' or a space and skipping every
            // other character. For example, "#12]*3" gives "#12".
            for (int i = 0; i < ChrLen; i++)
            {
                if (str[i] == '#') wks += "#";
                if (str[i] == '0') wks += "0";
                if (str[i] == '1') wks += "1";
                if (str[i] == '2') wks += "2";
                if (str[i] == '3') wks += "3";
                if (str[i] == '4') wks += "4";
                if (str[i] == '5') wks += "5";
                if (str[i] == '6') wks += "6";
                if (str[i] == '7') wks += "7";
                if (str[i] == '8') wks += "8";
                if (str[i] == '9') wks += "9";
                if (str[i] == '[') { break; }
                if (str[i] == ']') { break; }
                if (str[i] == ' ') { break; }
            }
            return wks;
        }

        /// <summary>
        /// NC変数の取得
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public int GetValNo(string str)
        {
            // -1 marks text that does not start with '#' after trimming; "#7" gives 7.
            int no = -1;
            string str2 = str.Trim();
            if (str2.StartsWith("#"))
            {
                string str3 = str2.Substring(1);
                no = TalvaTia.SYS.ClsValue.StrToInt(str3);
            }
            return no;
        }


    }
}
