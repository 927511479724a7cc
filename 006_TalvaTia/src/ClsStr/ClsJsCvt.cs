/*
 * Reshapes lines of brace-and-semicolon source text held as strings in ArrayLists. Lines are split
 * after '{', after ");" or after a chosen char, and around '}'. Neighbouring lines are then merged
 * back where "}" meets ";" or "else", or where a for header spans three lines, and finally
 * indented by brace depth. Each list method takes a list of lines and returns a new list, so the
 * caller chains them in its own order, and no state is kept between calls. The Ato/Mae helpers
 * split one string, and the list wrappers flatten their pieces into one list.
 */
using System;
using System.Collections;

using System.Windows.Forms;

namespace TalvaTia.ClsStr
{
    public class ClsJsCvt
    {
        //括弧の前に改行を入れる List用
        public ArrayList CvtCrKakkoMae(ArrayList strList)
        {
            // Splits each line after every '{' through AddCrAto and keeps the pieces in order; an
            // empty line yields no pieces, so empty lines drop out of the result.
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                ArrayList rList2 = AddCrAto(str, '{');
                foreach (string str2 in rList2)
                {
                    rList.Add(str2);
                }
            }
            return rList;
        }
        //括弧後に改行を入れる List用
        public ArrayList CvtCrKakkoAto(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                // AddCrMae gives each '}' a piece of its own, keeping a ';' that directly follows
                // it, so "a}b" becomes "a", "}", "b"; its pieces can include empty strings.
                ArrayList rList2 = AddCrMae(str, '}');
                foreach (string str2 in rList2)
                {
                    rList.Add(str2);
                }
            }
            return rList;
        }
        //括弧後に改行を入れる List用
        public ArrayList CvtCrKakkoAto4(ArrayList strList,char cc)
        {
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                // Same as the '{' splitter but with a caller-chosen char; with ';', "a;b;" becomes
                // "a;" and "b;" and no empty tail.
                ArrayList rList2 = AddCrAto(str, cc);
                foreach (string str2 in rList2)
                {
                    rList.Add(str2);
                }
            }
            return rList;
        }

        /// <summary>
        /// Cuts after each cc and keeps cc at the end of its piece: "a{b{c" with '{' gives "a{",
        /// "b{", "c". The trailing piece is added only when non-empty, so an empty string gives an
        /// empty list and a string ending in cc has no empty tail.
        /// </summary>
        public ArrayList AddCrAto(string str, char cc)
        {
            ArrayList rList = new ArrayList();
            string strq = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                char ch = str[ii];
                strq += ch.ToString();
                if (ch == cc)
                {
                    rList.Add(strq);
                    strq = "";
                }
            }
            if (strq.Length > 0)
            {
                rList.Add(strq);
            }
            return rList;
        }
        /// <summary>
        /// Multi-char form of AddCrAto that cuts after each whole occurrence of str2: "f(x);g();y"
        /// with ");" gives "f(x);", "g();", "y". str2 must be non-empty, as str2[0] is read for
        /// every char.
        /// </summary>
        public ArrayList AddCrAto2(string str, string str2)
        {
            ArrayList rList = new ArrayList();
            string strq = "";
            int Max = str.Length;
            int kk = str2.Length;

            for (int ii = 0; ii < Max; ii++)
            {
                char ch = str[ii];
                strq += ch.ToString();
                int fg = 0;
                if (ch == str2[0])
                {
                    fg = 1;
                    for (int jj = 1; jj < kk; jj++)
                    {
                        // A match that would run past the end of str does not count, so a lone ")"
                        // at the very end stays in the tail piece.
                        if ((ii + jj) < str.Length)
                        {
                            if (str[ii + jj] != str2[jj])
                            {
                                fg = 0;
                                break;
                            }
                        }
                        else
                        {
                            fg = 0;
                        }
                    }
                    if (fg == 1)
                    {
                        // ss ends on the last matched char; setting ii to it lets the loop's own
                        // ii++ resume just after the match, so matched chars are not scanned
                        // twice.
                        int ss = ii;
                        for (int jj = 1; jj < kk; jj++)
                        {
                            strq += str[ii + jj].ToString();
                            ss++;
                        }
                        rList.Add(strq);
                        strq = "";
                        ii = ss;
                    }
                }
            }
            if (strq.Length > 0)
            {
                rList.Add(strq);
            }
            return rList;
        }

        /// <summary>
        /// Splits so that each cc starts a new piece and, unless a ';' follows it, also ends one:
        /// "a}b" gives "a", "}", "b" and "x};" gives "x", "};", "". The piece before cc is pushed
        /// even when empty and the final push always runs, so "}}" gives "", "}", "}", "".
        /// </summary>
        public ArrayList AddCrMae(string str, char cc)
        {
            ArrayList rList = new ArrayList();
            string strq = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                int fg = 0;
                char ch = str[ii];
                if (ch == cc)
                {
                    rList.Add(strq);
                    fg = 1;
                    strq = "";
                }
                strq += ch.ToString();
                if (fg == 1)
                {
                    // Reads one char ahead here, so the for loop's own ii++ then moves past it;
                    // another cc is stepped back over so it gets a piece of its own.
                    ii++;
                    if (ii < str.Length)
                    {
                        ch = str[ii];
                        if (ch == ';')
                        {
                            strq += ch.ToString();
                            rList.Add(strq);
                            strq = "";
                        }
                        else if (ch == cc)
                        {
                            ii--;
                        }
                        else
                        {
                            // Any other next char closes the cc piece and starts the next one with
                            // that char, which the lookahead has already consumed.
                            rList.Add(strq);
                            strq = "";
                            strq += ch.ToString();
                        }
                    }
                    else
                    {
                        // cc was the last char; its piece is pushed here, and the final push below
                        // then adds an empty string.
                        rList.Add(strq);
                        strq = "";
                    }
                    fg = 0;
                }
            }
            rList.Add(strq);

            return rList;
        }
        /// <summary>
        /// Like AddCrMae without the lookahead, so each cc becomes a piece alone: "a};" gives "a",
        /// "}", ";". Empty pieces are kept, so "}" by itself gives "", "}", "".
        /// </summary>
        public ArrayList AddCrMae02(string str, char cc)
        {
            ArrayList rList = new ArrayList();
            string strq = "";
            int Max = str.Length;
            for (int ii = 0; ii < Max; ii++)
            {
                int fg = 0;
                char ch = str[ii];
                if (ch == cc)
                {
                    rList.Add(strq);
                    fg = 1;
                    strq = "";
                }
                strq += ch.ToString();
                if (fg == 1)
                {
                    rList.Add(strq);
                    strq = "";
                }
            }
            rList.Add(strq);

            return rList;
        }

        //括弧後に改行を入れる List用
        public ArrayList CvtCrKakkoAto2(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                ArrayList rList2 = AddCrAto2(str, ");");
                foreach (string str2 in rList2)
                {
                    rList.Add(str2);
                }
            }
            return rList;
        }

        //括弧後に改行を入れる List用 Break Continue用
        public ArrayList CvtCrKakkoAto3(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                // AddCrMae02 is used here, so unlike CvtCrKakkoAto a ';' right after '}' ends up
                // on a line of its own.
                ArrayList rList2 = AddCrMae02(str, '}');
                foreach (string str2 in rList2)
                {
                    rList.Add(str2);
                }
            }
            return rList;
        }

        //セミコロン処理 List用
        public ArrayList ChkSemiColon(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            int Max = strList.Count;
            for (int ii = 0; ii < Max; ii++)
            {
                int fnd = 0;
                string str = (string)strList[ii];

                // Each line must be non-empty, since its first char is read. A line starting with
                // '}' followed by one starting with ';' is replaced as a pair by the literal "};",
                // and ii++ skips the consumed line; other text on either line is not carried over.
                if (str[0] == '}')
                {
                    if ((ii + 1) < Max)
                    {
                        string str2 = (string)strList[ii + 1];
                        if (str2[0] == ';')
                        {
                            rList.Add("};");
                            ii++;
                            fnd = 1;
                        }
                    }
                }
                if (fnd == 0)
                {
                    rList.Add(str);
                }
            }

            return rList;
        }

        //セミコロン処理 List用 for()文の対応
        public ArrayList ChkSemiColonFor(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            int Max = strList.Count;
            for (int ii = 0; ii < Max; ii++)
            {
                string str = (string)strList[ii];
                // A line ending in ';' that holds "for" as a whole word absorbs the next two lines
                // with nothing between them: "for(i=0;", "i<n;", "i++){" give "for(i=0;i<n;i++){".
                // The line is left alone when fewer than two lines follow it.
                if (str.EndsWith(";") && (ii + 2) < Max && HasWord(str, "for"))
                {
                    string str2 = (string)strList[ii + 1];
                    string str3 = (string)strList[ii + 2];
                    str = str + str2 + str3;
                    rList.Add(str);
                    ii++;
                    ii++;
                }
                else
                {
                    rList.Add(str);
                }
            }
            return rList;
        }

        /// <summary>
        /// Tries every occurrence of word, not only the first, and accepts one whose neighbours are
        /// string ends or not a letter, digit or '_': "for(" matches "for", while "format" and
        /// "xfor" do not.
        /// </summary>
        private static bool HasWord(string str, string word)
        {
            int pos = str.IndexOf(word, StringComparison.Ordinal);
            while (pos >= 0)
            {
                int end = pos + word.Length;
                bool pre = pos == 0 || !(char.IsLetterOrDigit(str[pos - 1]) || str[pos - 1] == '_');
                bool post = end == str.Length || !(char.IsLetterOrDigit(str[end]) || str[end] == '_');
                if (pre && post) return true;
                pos = str.IndexOf(word, pos + 1, StringComparison.Ordinal);
            }
            return false;
        }

        //インデント追加
        public ArrayList AddIndent(ArrayList strList)
        {
            // tab is the depth carried from line to line. A line with any '}' is dedented before
            // it is written, and a line with any '{' raises the depth afterwards, so "} else {"
            // sits at the outer level and the next line goes back in. Several braces on one line
            // count once, and depth below zero prints no tabs but still offsets later lines.
            int tab = 0;
            ArrayList rList = new ArrayList();
            foreach (string str in strList)
            {
                int fnd = CharInStr(str, '}');
                if (fnd > 0) tab--;
                string str2 = "";
                if (tab > 0)
                {
                    for (int ii = 0; ii < tab; ii++)
                    {
                        str2 += "\t";
                    }
                }
                string str3 = str2 + str;
                rList.Add(str3);

                fnd = CharInStr(str, '{');
                if (fnd > 0)
                {
                    tab++;
                }
            }
            return rList;
        }
        //対象文字の個数
        public int CharInStr(string str, char cc)
        {
            int Max = str.Length;
            int cnt = 0;
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == cc) cnt++;
            }
            return cnt;
        }

        /// <summary>
        /// Gives 1 if chkStr is found in str, else 0. The bound check compares
        /// against str's length.
        /// </summary>
        public int StrInSTr(string str, string chkStr)
        {
            int Max = str.Length;
            int cnt = 0;
            char[] wc = chkStr.ToCharArray();
            int ccc = chkStr.Length;
            // Stops at the first full match; a partial match resets cnt to 0 and the scan goes on
            // from the next char, so "aab" still finds "ab". chkStr must be non-empty, because
            // wc[0] is read.
            for (int ii = 0; ii < Max; ii++)
            {
                if (str[ii] == wc[0])
                {
                    cnt = 1;
                    for (int jj = 1; jj < ccc; jj++)
                    {
                        if ((ii + jj) < Max)
                        {
                            if (str[ii + jj] != wc[jj])
                            {
                                cnt = 0;
                                break;
                            }
                        }
                        else
                        {
                            cnt = 0;
                            break;
                        }
                    }
                    if (cnt == 1) break;
                }
            }
            return cnt;
        }

        //スペース・つながり判断
        public ArrayList ChkElse(ArrayList strList)
        {
            ArrayList rList = new ArrayList();
            int Max = strList.Count;
            for (int ii = 0; ii < Max; ii++)
            {
                string str = (string)strList[ii];
                // A line starting with "}" and a next line starting with "else" are joined with
                // one space, so "}" and "else {" give "} else {", and the "else" line is skipped.
                if(str.StartsWith("}"))
                {
                    int kk = ii + 1;
                    if (kk < Max)
                    {
                        string str2 = (string)strList[kk];
                        if (str2.StartsWith("else"))
                        {
                            str = str + " " + str2;
                            ii++;
                        }
                    }
                }
                rList.Add(str);
            }
            return rList;
        }
    }
}
