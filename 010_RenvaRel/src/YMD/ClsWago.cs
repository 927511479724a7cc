/*
 * Converts between Japanese era years and Western years using a table of eras. Each ClsWago holds
 * an era name and the Western year just before that era's first year, so era year plus that value
 * gives the Western year. ClsWagoList relies on positions in the table: index 0 is the fallback
 * when no era matches, and Seireki2Wago searches from the last entry down. Several methods leave
 * their results in the list's public fields, which callers such as ClsYMD read right after the
 * call.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;

using TalvaTia.SYS;

namespace RenvaRel.YMD
{
    /// <summary>
    /// 元号文字列を格納するｸﾗｽ
    /// </summary>
    public class ClsWago
    {
        public int Year = 1900; // 元号開始西暦
        public string strWago = ""; // 元号文字列

        /// <summary>
        /// カンマ分けの文字列で格納
        /// </summary>
        /// <param name="str">文字列</param>
        public void Set(string str)
        {
            string[] strList = str.Split(',');

            // Year is the offset added to an era year, so 昭和 stored as 1925 turns 昭和1 into 1926. A
            // line without a comma throws IndexOutOfRangeException.
            Year = ClsValue.StrToInt(strList[0]);
            strWago = strList[1];
        }
    }

    /// <summary>
    /// 元号文字列格納ﾘｽﾄｸﾗｽ
    /// </summary>
    public class ClsWagoList : ArrayList
    {
        public string strWago = ""; // 文字列解析時の元号
        public int Year = 0; // 年
        public int Mont = 0; // 月
        public int Date = 0; // 日

        /// <summary>
        /// 元号ﾘｽﾄを読み込みます
        /// </summary>
        public void Init()
        {
            Clear();
            // The order matters. Index 0 is the Western entry with offset 0 that ChkYMD and
            // GetSeirekiYear fall back to, and Seireki2Wago scans from the last entry down, so
            // later eras must come later.
            Set("   0,西暦");
            Set("1925,昭和");
            Set("1988,平成");
        }

        /// <summary>
        /// 一つの元号文字列を取り込みます
        /// </summary>
        /// <param name="str">1年,昭和</param>
        public void Set(string str)
        {
            ClsWago obj = new ClsWago();
            obj.Set(str);
            Add(obj);
        }
        /// <summary>
        /// ファイルを読み込みます
        /// </summary>
        /// <param name="strFlnm">ファイル名</param>
        public void Load(string strFlnm)
        {
            ArrayList strList;

            // A missing file only shows a message. The current entries are kept because Clear has
            // not run yet.
            if (File.Exists(strFlnm) == false)
            {
                string strErr = string.Format(" File {0}が見つかりませんでした", strFlnm);
                MessageBox.Show(strErr, "確認");
                return;
            }
            Clear();
            strList = ClsSystem.GetStringData(0, strFlnm);
            foreach (string str in strList)
            {
                ClsWago obj = new ClsWago();
                obj.Set(str);
                Add(obj);
            }
        }
        /// <summary>
        /// 該当する元号文字列のﾘｽﾄ番号を返します
        /// </summary>
        /// <param name="strWago">    "昭和"    </param>
        /// <returns>site 1</returns>
        public int Index(string strWago)
        {
            int nRet = -1;
            int nn = 0;
            foreach (ClsWago obj in this)
            {
                // Matches when the argument starts with the entry's name, so 平成11/10/10 finds 平成.
                // The first entry in list order wins, and -1 means no match.
                if (strWago.StartsWith(obj.strWago))
                {
                    nRet = nn;
                    return nRet;
                }
                nn++;
            }
            return nRet;
        }
        /// <summary>
        /// 該当番号の元号文字列を返します
        /// </summary>
        /// <param name="nn">番号</param>
        /// <returns>"平成"</returns>
        public string GetWago(int nn)
        {
            ClsWago obj = (ClsWago)this[nn];
            return obj.strWago;
        }
        /// <summary>
        /// 該当番号の元号開始西暦を返します
        /// </summary>
        /// <param name="nn"></param>
        /// <returns></returns>
        public int GetWagoYear(int nn)
        {
            ClsWago obj = (ClsWago)this[nn];
            return obj.Year;
        }
        /// <summary>
        /// 該当元号文字列の元号開始西暦を返します
        /// </summary>
        /// <param name="strWG">"平成"</param>
        /// <returns>1988</returns>
        public int GetWagoYear(string strWG)
        {
            // An unknown name gives -1, and this[-1] throws ArgumentOutOfRangeException.
            int nn = Index(strWG);
            ClsWago obj = (ClsWago)this[nn];
            return obj.Year;
        }
        /// <summary>
        /// 日付文字列から元号,年,月,日を分解して変数に格納します
        /// </summary>
        /// <param name="str">50年10月10日</param>
        public void ChkYMD(string str)
        {
            str = str.Replace( "年" , "/" );
            str = str.Replace( "月" , "/" );
            str = str.Replace( "日" , "" );
            // Example: 平成11年10月10日 becomes 平成11/10/10, Index gives 2 with Init's table, removing
            // the name leaves 11/10/10, and Year ends as 11 + 1988 = 1999. With no era name index
            // 0 applies, so the numbers are kept as a Western date.
            int nn = Index( str );
            if( nn == -1 )
            {
                nn = 0;
            }
            string wag = GetWago( nn );
            str = str.Replace( wag , "" );
            string [] tmp = str.Split( new char [] { '/' } );
            // short.Parse throws on empty or non-numeric parts and on values above 32767. The
            // results go into the public fields Year, Mont and Date.
            Year = short.Parse( tmp[0] );
            Mont = short.Parse( tmp[1] );
            Date = short.Parse( tmp[2] );
            Year += GetWagoYear( nn );
        }
        /// <summary>
        /// 元号文字列と年数から西暦年数を返します
        /// </summary>
        /// <param name="strWago">"平成"</param>
        /// <param name="strYear">"10"</param>
        /// <returns>1998</returns>
        public int GetSeirekiYear( string strWago , string strYear )
        {
            // Only the text before the first slash is used, so 10/4/1 reads as year 10. An empty
            // year gives 0, and the Year field is overwritten either way.
            string [] strList = strYear.Split( new char [] { '/' } );
            strYear = strList[0];
            int iWago = Index( strWago );
            if( iWago == -1 )
            {
                iWago = 0;
            }
            Year = 0;
            if( strYear.Length > 0 )
            {
                Year = short.Parse( strYear );
                Year += GetWagoYear( iWago );
            }
            return (Year);
        }
        /// <summary>
        /// 西暦を元号に変換し、その年数を返します
        /// </summary>
        /// <param name="Year">1998</param>
        /// <returns>10.. global strWago ="平成"</returns>
        public int Seireki2Wago( int Year )
        {
            // The parameter Year hides the field of the same name. With Init's table, 1998 is
            // above 平成's 1988, so the result is 10 and strWago becomes 平成. 1988 is not above 1988,
            // so it falls to 昭和 and gives 63.
            int rYear = Year;
            int max = Count;
            for( int nn = max - 1 ; nn > 0 ; nn-- )
            {
                int sYear = GetWagoYear( nn );
                if( Year > sYear )
                {
                    rYear = Year - sYear;
                    strWago = GetWago( nn );
                    return(rYear);
                }
            }
            // Index 0 is never checked. A year at or below the earliest era's offset returns 0,
            // and strWago keeps its previous value.
            return 0;
        }
        /// <summary>
        /// 引数文字列が登録元号であるかﾁｪｯｸします
        /// </summary>
        /// <param name="str">"平成"</param>
        /// <returns>true:存在する   false:存在しない</returns>
        public bool ChkExist( string str )
        {
            // Unlike Index, this needs an exact match, so 平成11 is not reported as an era.
            foreach( ClsWago obj in this )
            {
                if( str.Equals( obj.strWago ) )
                {
                    return(true);
                }
            }
            return false;
        }
    }
}
