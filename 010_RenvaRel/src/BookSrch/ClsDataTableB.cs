/*
 * Holds one record of 33 fields and fills them by position from a single line in Set, turning
 * fields into dates, numbers or one-character flags as it goes. GetChar does the flag conversion.
 */
using System;
using TalvaTia.SYS;

namespace RenvaRel.BookSrch
{
    /// <summary>
    /// BookTable.csv
    /// </summary>
    public class ClsDataTableB
    {
        public DateTime 受入日 { get; set; }
        public float 登録番号 { get; set; }
        public string 受入先 { get; set; }
        public int 分類 { get; set; }
        public string 分類記号 { get; set; }
        public string 図書記号 { get; set; }
        public string 巻冊記号 { get; set; }
        public string 請番号 { get; set; }
        public float 価格 { get; set; }
        public string 財源 { get; set; }

        public string 保管場所 { get; set; }
        public char 点検フラグ { get; set; }
        public char 不明図書フラグ { get; set; }
        public DateTime 不明日 { get; set; }

        public string 不明理由 { get; set; }
        public float 不明図書回数 { get; set; }
        public string 除籍理由 { get; set; }
        public char 除籍フラグ { get; set; }
        public DateTime 除籍年月日 { get; set; }
        public float 除籍番号 { get; set; }
        public char バーコード印刷済フラグ { get; set; }
        public char 背ラベル印刷済フラグ { get; set; }
        public int ID { get; set; }            // ID
        public char 選択 { get; set; }

        public string  任意項目 { get; set; }
        public string  付記事項{ get; set; }
        public string  注記{ get; set; }
        public string 別置記号 { get; set; }
        public string 媒体種別CD { get; set; }
        public string 媒体種別 { get; set; }
        public string 分類_T { get; set; }
        public char 帯出禁止フラグ { get; set; }
        public string 備考 { get; set; }

        /// <summary>
        /// 入力
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public void Set(string str)
        {
            // A quoted field keeps its commas and loses its quotes. Needs 33 fields.
            string[] strs = new CSV.ClsCSV().GetCsvNonQuaut(str);
            // Dates go through DateTime.Parse with the current culture. An empty or unparseable
            // date field, such as 不明日 or 除籍年月日, throws FormatException, and the fields after it
            // stay unset while those before it keep their new values.
            受入日 = DateTime.Parse(strs[0]);
            // Parsed as double and then narrowed to float, which keeps about seven significant
            // digits: "123456789" is stored as 123456792.
            登録番号 = (float)double.Parse(strs[1]);
            受入先 = strs[2];
            分類 = Int32.Parse(strs[3]);
            分類記号 = strs[4];
            図書記号 = strs[5];
            巻冊記号 = strs[6];
            請番号 = strs[7];
            価格 = (float)Double.Parse(strs[8]);
            財源 = strs[9];
            保管場所 = strs[10];
            点検フラグ = this.GetChar(strs[11]);
            不明図書フラグ = this.GetChar(strs[12]);
            不明日 = DateTime.Parse(strs[13]);
            不明理由 = strs[14];
            // The whole field is parsed as a number, e.g. "5" becomes 5.
            不明図書回数 = (float)double.Parse(strs[15]);
            除籍理由 = strs[16];
            除籍フラグ = this.GetChar(strs[17]);
            除籍年月日 = DateTime.Parse(strs[18]);
            除籍番号 = (float)double.Parse(strs[19]);
            バーコード印刷済フラグ = this.GetChar(strs[20]);
            背ラベル印刷済フラグ = this.GetChar(strs[21]);
            // ID sits at position 22 here, not first as in ClsDataTable, and is parsed with
            // Int32.Parse.
            ID = Int32.Parse(strs[22]);
            選択 = this.GetChar(strs[23]);
            任意項目 = strs[24];
            付記事項 = strs[25];
            注記 = strs[26];
            別置記号 = strs[27];
            媒体種別CD = strs[28];
            媒体種別 = strs[29];
            分類_T = strs[30];
            帯出禁止フラグ = this.GetChar(strs[31]);
            備考 = strs[32];
        }

        /// <summary>
        /// 文字列から文字を持ってくる
        /// </summary>
        /// <returns></returns>
        private char GetChar( string str )
        {
            // An empty string has no index 0, so an empty flag field throws
            // IndexOutOfRangeException. A longer string keeps only its first character, so "1" and
            // "10" both give '1'.
            char chr = str[0];
            return chr;
        }


        /// <summary>
        /// 検索する情報
        /// </summary>
        /// <param name="strSrc"></param>
        /// <returns></returns>
        public bool Srch(string strSrc, string strDel)
        {
            bool fg = false;
            return fg;
        }


    }
}
