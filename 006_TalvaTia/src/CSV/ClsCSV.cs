/*
 * Splits one comma-separated line into fields kept in a shared list, and can wrap a single value
 * in double quotes when it contains a comma. Set keeps quote characters and rejoins the pieces of
 * a quoted field with their commas restored. SetB removes quote characters and rejoins those
 * pieces without commas. GetCsv and GetCsvNonQuaut only read what the last Set or SetB left in the
 * list, so one of those must run first; the overloads that take a string do both steps. Each Set
 * or SetB call clears the list, so the fields of an earlier line are lost.
 */
using TalvaTia.SYS;
using System.Windows.Forms;
using System.Collections;

namespace TalvaTia.CSV
{
    /// <summary>
    /// CSVクラスです。
    /// 課数よけコンマで区切った文字列を分けて、カウントー番目ごとに分けて取り出し、格納します。
    /// また、「"」で括られた部分は「,」を含んでも一つの項目として扱います。
    /// </summary>
    public class ClsCSV
    {
        /// <summary>
        /// Fields from the most recent Set or SetB call, in input order; both GetCsv methods read
        /// from here.
        /// </summary>
        ArrayList strList = new ArrayList();

        public void Set(string str)
        {
            strList.Clear();

            // Splitting on every comma first means a quoted field that contains commas arrives as
            // several pieces, which the loop below joins back together.
            string[] stA = str.Split(new char[] { ',' });
            int len = stA.Length;
            int cc = 0;
            string str1 = "";
            string STR = "";

            cc = 0;
            // cc is 1 while inside a quoted field. Example: a,"b,c",d splits into a, "b, c", d.
            // The piece "b starts a quote, so cc becomes 1 and str1 becomes "b, . Then c" ends
            // with a quote, so "b,c" is added and cc returns to 0, giving three fields.
            foreach (string st in stA)  //CSVの課数分ループ
            {
                //(1byte)文字にクオートが入っている時
                if (st.StartsWith(STR = ("" + (char)34)))  //入力の文字列に"があった場合
                    cc = 1;

                if (cc == 0)  //入力が""で挟まれていない場合
                    strList.Add(st);
                else
                {
                    // A piece such as "x" both starts and ends with a quote, so it is added at
                    // once as one field.
                    if (st.EndsWith(STR)) //入力の最後が"で終わる場合
                    {
                        cc = 0;
                        str1 = str1 + st;
                        strList.Add(str1);  //結合した文字列をstrListに格納
                        str1 = "";  //もう一回はじめから
                    }
                    else
                        str1 = str1 + st + ",";  //閉じる"が来るまで「,」を戻して結合する
                }
            }
        }

        public void SetB(string str)
        {
            strList.Clear();

            string[] stA = str.Split(new char[] { ',' });
            int len = stA.Length;
            int cc = 0;
            string str1 = "";
            string s0 = "";
            string STR = "" + (char)34;

            cc = 0;
            foreach (string st0 in stA)  //CSVの課数分ループ
            {
                s0 = st0;

                //(1byte)文字が入っている時
                if (s0.StartsWith("" + (char)34))  //入力の文字列に"があった場合
                {
                    // Replace removes every quote in the piece, not only the leading one.
                    s0 = s0.Replace("" + (char)34, "");
                    cc = 1;
                }

                if (cc == 0)  //入力が""で挟まれていない場合
                    strList.Add(s0);
                else
                {
                    // The end test uses the unmodified piece st0, because s0 has already lost its
                    // quotes. Example: a,"b,c" gives the two fields a and bc.
                    if (st0.EndsWith(STR)) //入力の最後が"で終わる場合
                    {
                        s0 = s0.Replace("" + (char)34, "");
                        cc = 0;
                        str1 = str1 + s0;
                        strList.Add(str1);  //結合した文字列をstrListに格納
                        str1 = "";  //もう一回はじめから
                    }
                    else
                        str1 += s0;  //閉じる"が来るまで「,」を除いて結合する
                }
            }
        }

        public string[] GetCsv()
        {
            int no = strList.Count;
            string[] st = new string[no];
            int ch = 0;

            // Copies the list into an array in the same order, so index n is the n-th field.
            foreach (string s in strList)
            {
                st[ch] = s;
                ch++;
            }

            return st;
        }

        //"（クオート）を取り除く
        public string[] GetCsvNonQuaut()
        {
            int no = strList.Count;
            string[] st = new string[no];
            int ch = 0;
            const char CQ = (char)34;  //(char)"34:クオート"
            string STR = "" + CQ;

            foreach (string s in strList)
            {
                string s0 = s;
                
                //クオートではじまる場合
                if (s0.StartsWith(STR))  //入力の文字列に"があった場合
                {
                    // Removes one leading quote, and a trailing quote only when a leading one was
                    // there. "x" becomes x, "x becomes x, and x" is left unchanged.
                    s0 = s0.Substring(1);
                    //クオートでおわる場合
                    if (s0.EndsWith(STR)) //入力の最後が"で終わる場合
                    {
                        int len = s0.Length;
                        s0 = s0.Substring(0,len-1);  //最後の"を取り除く
                    }
                }

                st[ch] = s0;
                ch++;
            }

            return st;
        }

        public string[] GetCsv(string str)
        {
            // Set clears the list itself, so this Clear only repeats that step.
            strList.Clear();
            this.Set(str);
            return GetCsv();
        }

        //"（クオート）を取り除く
        public string[] GetCsvNonQuaut(string str)
        {
            strList.Clear();
            this.Set(str);
            return GetCsvNonQuaut();
        }

        /// <summary>
        /// 課数に「,」が入ってもその課数を維持する機能です。
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string[] GetCsvNoComma(string str)
        {
            strList.Clear();
            // SetB drops the commas inside quotes, so "1,000" comes back as 1000 and not as 1,000.
            SetB(str);
            return GetCsv();
        }

        /// <summary>
        /// 文字列中に「,」があれば"で括る
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string GetStr(string str)
        {
            int len = str.Length;
            int cc = 0;

            // Any comma at all causes wrapping, so a count above zero is all that matters. Quotes
            // already in the text are not doubled. Example: 1,000 becomes "1,000", which Set reads
            // back as one field.
            for (int no=0; no<len; no++)
            {
                char ch = str[no];
                if (ch == ',')  //入力の文字列に,があった場合
                    cc++;
            }

            string st = str;
            if (cc > 0)
            {
                st = "\"" + str + "\"";
            }

            return st;
        }
    }
}
