/*
 * Holds one catalogue record of 19 fields. Set fills it from a comma-separated line, GetCSV writes
 * it back in the same field order, and Srch matches a search term against it. Set treats a first
 * field of "ID" as the header line and returns false for it, which is how ClsDataTableList.Load
 * leaves the header out. Srch looks only at the title field 書名.
 */
using System;
using TalvaTia.SYS;
using RenvaRel.CSV;

namespace RenvaRel.BookSrch
{
    /// <summary>
    /// BookTable.csv
    /// </summary>
    public class ClsDataTable
    {
        public int ID { get; set; }            // ID
        public string 著者名 { get; set; }      // 著者名
        public string 著者名かな { get; set; }  // 著者名かな
        public string 書名 { get; set; }       // 書名
        public string 書名かな { get; set; }    // 書名かな
        public string 副書名 { get; set; }      // 副書名
        public string 副書名かな { get; set; }    // 副書名かな
        public string 叢書名等 { get; set; }      // 叢書名等
        public string 叢書名等かな { get; set; }   // 叢書名等かな
        public string 出版社 { get; set; }      // 出版社
        public int 版年 { get; set; }         // 版年(出版者)
        public int 本体価格 { get; set; }       // 本体価格
        public string 頁数 { get; set; }       // 頁数
        public string 内容紹介 { get; set; }    // 内容紹介
        public string 件名 { get; set; }       // 件名
        public string 判型 { get; set; }       // 判型
        public string ISBN { get; set; }  // ISBN
        public string TRCMARCNO { get; set; } // TRCMARCNO
        public string キーワード { get; set; }   // キーワード

        /// <summary>
        /// One ClsCSV instance per record, used both by Set to split the line and by GetCSV for
        /// each text field.
        /// </summary>
        CSV.ClsCSV cCSV = new CSV.ClsCSV();
        /// <summary>
        /// 入力
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public bool Set(string str)
        {
            bool fg = false;
            string[] strs = cCSV.GetCsv(str);
            // A first field equal to "ID" marks the header line: the properties keep their
            // previous values and false is returned. Any other line must yield at least 19 fields,
            // or indexing past the end of the array throws.
            if (strs[0] != "ID")
            {
                // ID, 版年 and 本体価格 go through Int32.Parse, so an empty or non-numeric value at
                // position 0, 10 or 11 throws FormatException rather than returning false.
                ID = Int32.Parse(strs[0]);            // ID
                著者名 = strs[1];        // 著者名
                著者名かな = strs[2];     // 著者名かな
                書名 = strs[3];       // 書名
                書名かな = strs[4];       // 書名かな
                副書名 = strs[5];       // 副書名
                副書名かな = strs[6];       // 副書名かな
                叢書名等 = strs[7];       // 叢書名等
                叢書名等かな = strs[8];      // 叢書名等かな
                出版社 = strs[9];       // 出版社
                版年 = Int32.Parse(strs[10]);          // 版年(出版者)
                本体価格 = Int32.Parse(strs[11]);        // 本体価格
                頁数 = strs[12];         // 頁数
                内容紹介 = strs[13];         // 内容紹介
                件名 = strs[14];        // 件名
                判型 = strs[15];         // 判型
                ISBN = strs[16];   // ISBN
                TRCMARCNO = strs[17];     // TRCMARCNO
                キーワード = strs[18];        // キーワード
                fg = true;
            }
            return fg;

        }

        /// <summary>
        /// 検索する情報
        /// </summary>
        /// <param name="strSrc"></param>
        /// <returns></returns>
        public bool Srch(string strSrc, string strDel)
        {
            bool fg = false;
            // The characters in strDel are stripped from 書名, and strSrc is then looked for as a
            // substring; a hit at any position from 0 up counts. Example: 書名 "A-B C" with strDel
            // "- " becomes "ABC", so strSrc "BC" is found at 1 and true is returned.
            string str = 書名;
            ClsSrchString cClsSrchString = new ClsSrchString();
            str = cClsSrchString.GetSrchStr(str, strDel);
            int nn = cClsSrchString.ChkInStr(str, strSrc);
            if (nn > -1) fg = true;
            return fg;
        }

        /// <summary>
        /// CSVに変換
        /// </summary>
        /// <returns></returns>
        public string GetCSV()
        {
            // Fields come out in the order Set reads them. Numbers are written with ToString and
            // text goes through cCSV.GetStr. Every field, the last included, is followed by a
            // comma, so the line ends with one.
            string str = "";
            str += ID.ToString() + ",";
            str += cCSV.GetStr(著者名) + ",";
            str += cCSV.GetStr(著者名かな) + ",";
            str += cCSV.GetStr(書名) + ",";
            str += cCSV.GetStr(書名かな) + ",";
            str += cCSV.GetStr(副書名) + ",";
            str += cCSV.GetStr(副書名かな) + ",";
            str += cCSV.GetStr(叢書名等) + ",";
            str += cCSV.GetStr(叢書名等かな) + ",";
            str += cCSV.GetStr(出版社) + ",";
            str += 版年.ToString() + ",";
            str += 本体価格.ToString() + ",";
            str += cCSV.GetStr(頁数) + ",";
            str += cCSV.GetStr(内容紹介) + ",";
            str += cCSV.GetStr(件名) + ",";
            str += cCSV.GetStr(判型) + ",";
            str += cCSV.GetStr(ISBN) + ",";
            str += cCSV.GetStr(TRCMARCNO) + ",";
            str += cCSV.GetStr(キーワード) + ",";
            return str;
        }


    }
}
