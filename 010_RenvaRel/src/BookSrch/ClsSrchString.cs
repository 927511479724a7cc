/*
 * Provides the two steps of title search. GetSrchStr deletes ignored characters from a string, and
 * ChkInStr finds where one string first occurs in another. ClsDataTableList.GetSrch and
 * ClsDataTable.Srch run the first step on both term and title, then the second.
 */
using System;

namespace RenvaRel.BookSrch
{
    public class ClsSrchString
    {
        /// <summary>
        /// 条件文字列をトリムする
        /// </summary>
        /// <param name="str">対象文字列</param>
        /// <param name="strDel">無視する文字</param>
        /// <returns></returns>
        public string GetSrchStr(string str, string strDel)
        {
            // Each character of strDel is removed wherever it occurs in str, one character at a
            // time. An empty strDel returns str unchanged. Example: "A B-C" with " -" gives "ABC".
            string strA = str;
            for (int n = 0, nn = strDel.Length; n < nn; n++)
            {
                char chr = strDel[n];
                string strB = "";
                strB += chr.ToString();
                strA = strA.Replace(strB, "");
            }
            return strA;
        }

        /// <summary>
        /// ある文字列に対象文字列があるかどうか調べる
        /// </summary>
        /// <param name="strData">文字列データ</param>
        /// <param name="strSrc">対象文字列</param>
        /// <returns>-1=ない それ以降はある場所 0以降</returns>
        public int ChkInStr(string strData, string strSrc)
        {
            // 長さを取る
            int nData = strData.Length;
            int nSrc = strSrc.Length;
            int kn = -1;
            // Only start positions where all of strSrc still fits are tried, so a longer strSrc
            // returns -1 at once. strSrc needs at least one character, since strSrc[0] is read.
            // Example: "abcabd" with "abd" fails at 0 on 'c' against 'd', resets kn to -1, then
            // matches at 3.
            for (int n = 0; n < nData - nSrc + 1; n++)
            {
                if (strData[n] == strSrc[0])
                {
                    for (int m = 0; m < nSrc; m++)
                    {
                        if (strData[n + m] == strSrc[m])
                        {
                            kn = n;
                        }
                        else
                        {
                            kn = -1;
                            break;
                        }
                    }
                }
                if (kn > -1)
                {
                    // みつかったら
                    break;
                }
            }
            return kn;
        }
    }
}
