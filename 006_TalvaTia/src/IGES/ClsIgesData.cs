/*
 * Holds one 80-column IGES line and turns a parameter line into an entity object. Set must run
 * first: it stores the line, reads the section letter and sequence number, and for lines outside S
 * and G reads the pointer field that ends just before column 73 into NoB. GetData then strips that
 * field and the padding with GetStrDataP and passes the text to ConvertFigC. ConvertFigC picks a
 * class by the first comma field, fills it and tags it with NoB. Type texts it cannot map are
 * collected in ErrList, and null is returned for them.
 */
using System;
using System.Collections;
using TalvaTia.IGES.Data;
using TalvaTia.SYS;
using TalvaTia.IGES;
//****************************************************************
// プログラム名　　　: IgsData.cs
// プログラム説明　　　: IGESへの取り込み
// 機能    : 元クラスの取込
// バージョン　   : Ver.0.0
//****************************************************************
namespace TalvaTia.IGES
{
    /// <summary>
    /// IGESデータ取込クラス
    /// </summary>
    public class ClsIgesData
    {
        /// <summary>
        /// IGESのデータ
        /// </summary>
        public string str = "";
        /// <summary>
        /// Section letter, taken by Set from column 73 (index 72).
        /// </summary>
        public char chr = ' ';
        /// <summary>
        /// Sequence number, taken from column 74 onward.
        /// </summary>
        public int NoA = 0;
        /// <summary>
        /// ＩＧＥＳ通し番号
        /// </summary>
        public int NoB = 0;
        /// <summary>
        /// These hold the comma and semicolon delimiters, the same ones IgsHeaderG declares as 1H,
        /// and 1H;.
        /// </summary>
        public char CharDiv = ',';
        public char CharTrm = ';';
        /// <summary>
        /// Gathers the type text of each record ConvertFigC could not map. It grows across calls on
        /// the same instance.
        /// </summary>
        public ArrayList ErrList = new ArrayList();
        /// <summary>
        /// IGESデータの取込設定
        /// </summary>
        /// <param name="strA">カンマ区切りのデータ</param>
        public void Set(string strA)
        {
            str = strA;
            // strA[72] and Substring(73) both need a line at least 73 characters long, otherwise
            // they throw.
            chr = strA[72];
            string lst = strA.Substring(73);
            NoA = ClsValue.StrToInt(lst);
            // Start and global lines carry no entity pointer, so NoB stays 0 for them.
            if (chr != 'S' && chr != 'G')
            {
                NoB = GetNo(strA);
            }
        }

        /// <summary>
        /// データの後の７桁のナンバ―を取得
        /// </summary>
        /// <param name="strA">編集前のデータ</param>
        /// <returns>No</returns>
        public int GetNo(string strA)
        {
            string strB = "";
            // Reads the space-delimited token that ends at index 71, scanning right to left. For a
            // line ending "...;      13P      2", the scan collects '3' and '1', then stops at the
            // space before them.
            for (int fx = 71; fx > 1; fx--)
            {
                char cX = strA[fx];
                if (cX == ' ')
                {
                    break;
                }
                strB += cX.ToString();
            }
            string str2 = "";
            int ln = strB.Length;
            // The characters were gathered backwards, so they are reversed here: "31" becomes
            // "13".
            for (int fx = ln - 1; 0 <= fx; fx--)
            {
                char cZ = strB[fx];
                str2 += cZ.ToString();
            }
            int resNo = ClsValue.StrToInt(str2);
            return resNo;
        }
        /// <summary>
        /// Pセクションの内容を少し整理して返す予備関数
        /// </summary>
        /// <returns></returns>
        public string GetStrDataP()
        {
            // Finds the end of the data. The first loop stops at the space just left of the
            // pointer digits, and the second loop walks further left past the padding to the last
            // data character. For "110,1.,2.;" followed by padding and pointer "1" at index 71,
            // the first loop gives 70 and the second gives 9.
            int ln = 71;
            for (int fx = 71; fx > 1; fx--)
            {
                char cX = str[fx];
                if (cX == ' ')
                {
                    ln = fx;
                    break;
                }
            }
            for (int fx = ln; fx > 1; fx--)
            {
                char cX = str[fx];
                if (cX != ' ')
                {
                    ln = fx;
                    break;
                }
            }
            // Returns everything up to and including that last data character, so a trailing ";"
            // is kept.
            string strRes = str.Substring(0, ln + 1);
            return strRes;
        }
        /// <summary>
        /// ペア－　Ｐセクションのデータ取り込み
        /// </summary>
        /// <returns>Object</returns>
        public Object GetData()
        {
            string strA = GetStrDataP();
            Object oResult = ConvertFigC(strA);
            return oResult;
        }
        /// <summary>
        /// 要素によって対応するクラスを返してくる
        /// </summary>
        /// <param name="str">対象文字</param>
        /// <returns>Object</returns>
        public Object ConvertFigC(string str)
        {
            // The first comma-separated field is the entity type number, compared as text.
            string[] strList = str.Split(',');
            Object oRes = new Object();
            oRes = null;

            // Only types 100, 102, 106, 110, 124, 126, 128, 314, 402 and 406 get a class. The
            // match is on exact text, so a field such as " 110" is not recognised.
            if (strList[0] == "100")
            {
                Cls100 res100 = new Cls100();
                res100.Set(strList);
                // Each object is tagged with NoB, the pointer read by Set, which links it back to
                // its directory entry.
                res100.No = NoB;
                oRes = res100;
            }
            else if (strList[0] == "102")
            {
                Cls102 res102 = new Cls102();
                res102.Set(strList);
                res102.No = NoB;
                oRes = res102;
            }
            else if (strList[0] == "106")
            {
                Cls106 res106 = new Cls106();
                res106.Set(strList);
                res106.No = NoB;
                oRes = res106;
            }
            else if (strList[0] == "110")
            {
                Cls110 res110 = new Cls110();
                res110.Set(strList);
                res110.No = NoB;
                oRes = res110;
            }
            else if (strList[0] == "124")
            {
                Cls124 res124 = new Cls124();
                res124.Set(strList);
                res124.No = NoB;
                oRes = res124;
            }
            else if (strList[0] == "126")
            {
                Cls126 res126 = new Cls126();
                res126.Set(strList);
                res126.No = NoB;
                oRes = res126;
            }
            else if (strList[0] == "128")
            {
                Cls128 res128 = new Cls128();
                res128.Set(strList);
                res128.No = NoB;
                oRes = res128;
            }
            else if (strList[0] == "314")
            {
                Cls314 res314 = new Cls314();
                res314.Set(strList);
                res314.No = NoB;
                oRes = res314;
            }
            else if (strList[0] == "402")
            {
                Cls402 res402 = new Cls402();
                res402.Set(strList);
                res402.No = NoB;
                oRes = res402;
            }
            else if (strList[0] == "406")
            {
                Cls406 res406 = new Cls406();
                res406.Set(strList);
                res406.No = NoB;
                oRes = res406;
            }
            else
            {
                // The result stays null and the unknown type text is recorded in ErrList.
                ErrList.Add(strList[0]);
            }
            return oRes;
        }
        /// <summary>
        /// Iges要素型取得
        /// </summary>
        /// <param name="str">対象データ</param>
        /// <returns></returns>
        public string GetEntityType(string str)
        {
            string[] strList = str.Split(',');
            return strList[0];
        }
        /// <summary>
        /// Iges要素型取得
        /// </summary>
        /// <param name="str">対象データ</param>
        /// <returns></returns>
        public int GetEntityTypeNo(string str)
        {
            string[] strList = str.Split(',');
            // int.Parse throws a FormatException when the first field is not a plain integer.
            return int.Parse(strList[0]);
        }
        /// <summary>
        /// 要素から同じ文字列の空白付与
        /// </summary>
        /// <param name="str">名前</param>
        /// <param name="ct">要素数</param>
        /// <returns></returns>
        public string GetEntityTypeString(string str, int ct)
        {
            // Right-aligns str by putting 8 spaces in front and keeping the last ct characters.
            // GetEntityTypeString("110", 8) gives "     110". A ct larger than the length of str
            // plus 8 makes Substring throw.
            string strA = "        " + str;
            int ln = strA.Length;
            string strB = strA.Substring(ln - ct);
            return strB;
        }
    }
}
