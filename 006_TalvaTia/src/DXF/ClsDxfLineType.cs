/*
 * Holds a user-filled table that maps DXF line type names to internal line type numbers, with
 * lookups in both directions. Entries go in through ClsDxfLineTypeList.Add. Each lookup scans in
 * insertion order and stops at the first match. A number with no entry gives an empty string, and
 * a name with no entry gives -1.
 */
using System;

namespace TalvaTia.DXF
{
    /// <summary>
    /// CADの線種テーブル
    /// </summary>
    public class ClsDxfLineType
    {
        public string strLineType;
        public int LineType;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLineType()
        {
            this.Init();
        }

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.strLineType = "";
            this.LineType = 0;
        }
        /// <summary>
        /// インスタンスを保持要素を指定して初期化
        /// </summary>
        /// <param name="str">線種文字列</param>
        /// <param name="Lt">内部線種番号</param>
        public ClsDxfLineType(string str, int Lt)
        {
            this.strLineType = str;
            this.LineType = Lt;
        }

        /// <summary>
        /// DXF線種文字列と内部線種番号登録
        /// </summary>
        /// <param name="str">DXF線種文字列</param>
        /// <param name="Lt">内部線種番号</param>
        public void Set(string str, int Lt)
        {
            this.strLineType = str;
            this.LineType = Lt;
        }

    }
    //線種コンテナ
    public class ClsDxfLineTypeList : System.Collections.ArrayList
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLineTypeList()
        {
            this.Clear();
        }

        /// <summary>
        /// DXF線種文字列と内部線種番号テーブル作成（ユーザ自身でカスタマイズ必要）
        /// </summary>
        public void Add(string str, int No)
        {
            // Names are stored as given, while GetLineType compares against an upper-cased input,
            // so only names stored in upper case can be found.
            this.Add(new ClsDxfLineType(str, No));
        }

        /// <summary>
        /// 内部線種番号からDXFの線種文字列を取得
        /// </summary>
        /// <param name="No">内部線種番号</param>
        /// <returns>DXF線種文字列</returns>
        public string GetDxfLineType(int No)
        {
            // An empty string signals that no entry has this number.
            string v = "";
            foreach (ClsDxfLineType rec in this)
            {
                if (rec.LineType == No)
                {
                    v = rec.strLineType;
                    break;
                }
            }
            return v;
        }
        /// <summary>
        /// DXFの指定文字列から内部線種番号を取得
        /// </summary>
        /// <param name="str">線種文字列</param>
        /// <returns>内部線種番号</returns>
        public int GetLineType(string str)
        {
            // -1 is returned when no stored name matches.
            int No = -1;
            // Upper-casing lets the file's text be in any case, and a null str throws here. Equals
            // is still case-sensitive: input "Dashed" becomes "DASHED" and matches a stored
            // "DASHED" but not a stored "Dashed".
            str = str.ToUpper();
            int ct = str.Length;

            foreach (ClsDxfLineType rec in this)
            {
                if (str.Equals(rec.strLineType))
                {
                    No = rec.LineType;
                    break;
                }
            }
            return No;
        }

    }
}
