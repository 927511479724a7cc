namespace TalvaTia.IGES
{
    /// <summary>
    /// IGESのDセクションデータ処理クラス
    /// </summary>
    public class ClsIgesD
    {
        /// <summary>
        /// Directory項目A型　作成記録文字編集
        /// </summary>
        /// <returns>出力データ</returns>
        public string StrIgesDA()
        {
            string resStr = "";
            // Each field is eight columns, right-aligned. Nine of these fields plus the
            // eight-column D-and-number tail make 80 columns.
            resStr += StrNoData(EntityTypeA, 8);
            resStr += StrNoData(Parameter, 8);
            resStr += StrNoData(Structure, 8);
            resStr += StrNoData(LineFont, 8);
            resStr += StrNoData(Level, 8);
            // View, matrix and label-display fields print as blanks when they are zero, instead of
            // showing "0".
            resStr += StrNoDataSpace(View, 8);
            resStr += StrNoDataSpace(TransMatrix, 8);
            resStr += StrNoDataSpace(LabelDisp, 8);
            // The status field is written as a fixed "00000000", and StatusNo is never used.
            resStr += StatusA();
            resStr += StrNoDataD(SequenceNoA, 8);

            return resStr;
        }
        /// <summary>
        /// Directory項目A型　作成記録文字編集
        /// </summary>
        /// <param name="na">ダイレクトリー通し番号（０から）</param>
        /// <param name="nb">パラメータ通し番号</param>
        /// <param name="nc">シーケンス通し番号</param>
        /// <returns>出力データ</returns>
        public string StrIgesDA(int na, int nb, int nc)
        {
            string resStr = "";
            resStr += StrNoData(na, 8);
            resStr += StrNoData(nb, 8);
            resStr += StrNoData(Structure, 8);
            resStr += StrNoData(LineFont, 8);
            resStr += StrNoData(Level, 8);
            resStr += StrNoDataSpace(View, 8);
            resStr += StrNoDataSpace(TransMatrix, 8);
            resStr += StrNoDataSpace(LabelDisp, 8);
            resStr += StatusA();
            resStr += StrNoDataD(nc, 8);
            return resStr;
        }
        /// <summary>
        /// Directory項目B型　作成記録文字編集
        /// </summary>
        /// <returns>出力データ</returns>
        public string StrIgesDB()
        {
            string resStr = "";
            resStr += StrNoData(EntityTypeB, 8);
            resStr += StrNoData(LineWeight, 8);
            resStr += StrNoData(ParaLineCt, 8);
            resStr += StrNoData(FormNo, 8);
            resStr += StrNoData(ReservedA, 8);
            resStr += StrNoDataSpace(ReservedB, 8);
            resStr += StrNoDataSpace(EntityLabel, 8);
            resStr += StrNoDataSpace(EntitySubNo, 8);
            // On the B line the status position is used for a different field, which is
            // right-aligned as "0".
            resStr += StatusB();
            resStr += StrNoDataD(SequenceNoB, 8);
            return resStr;
        }
        /// <summary>
        /// Directory項目B型　作成記録文字編集
        /// </summary>
        /// <param name="na">ダイレクトリー通し番号（１から）</param>
        /// <param name="nb">シーケンス通し番号</param>
        /// <returns>出力データ</returns>
        public string StrIgesDB(int na, int nb)
        {
            string resStr = "";
            resStr += StrNoData(na, 8);
            resStr += StrNoData(LineWeight, 8);
            resStr += StrNoData(ParaLineCt, 8);
            resStr += StrNoData(FormNo, 8);
            resStr += StrNoData(ReservedA, 8);
            resStr += StrNoDataSpace(ReservedB, 8);
            resStr += StrNoDataSpace(EntityLabel, 8);
            resStr += StrNoDataSpace(EntitySubNo, 8);
            resStr += StatusB();
            resStr += StrNoDataD(nb, 8);
            return resStr;
        }
        /// <summary>
        /// データにSPACEを追加
        /// </summary>
        /// <param name="str">対象文字</param>
        /// <param name="ct">付加数</param>
        /// <returns>戻り値</returns>
        public string StrAddSpace(string str, int ct)
        {
            int ln = str.Length;
            for (int fx = ln; fx < ct; fx++)
            {
                str += " ";
            }
            return str;
        }
        /// <summary>
        /// データにSPACEを付加して所定の桁数のものにする
        /// </summary>
        /// <param name="No">整数</param>
        /// <param name="ctA">桁数</param>
        /// <returns></returns>
        public string StrNoData(int No, int ctA)
        {
            string resStr = " ";
            resStr = StrAddSpace(resStr, ctA) + No.ToString();
            int ln = resStr.Length;
            string resStr2 = resStr.Substring(ln - ctA);
            return resStr2;
        }
        /// <summary>
        /// データにSPACEを付加して所定の桁数データに”D”を付加
        /// </summary>
        /// <param name="No">対象データ</param>
        /// <param name="ctA">桁数</param>
        /// <returns></returns>
        public string StrNoDataD(int No, int ctA)
        {
            string resStr = " ";
            resStr = StrAddSpace(resStr, ctA - 1) + No.ToString();
            int ln = resStr.Length;
            string resStr2 = "D" + resStr.Substring(ln - ctA + 1);
            return resStr2;
        }
        /// <summary>
        /// データにSPACEを付加して所定の桁数のものにする
        /// </summary>
        /// <param name="No">整数</param>
        /// <param name="ctA">桁数</param>
        /// <returns></returns>
        public string StrNoDataSpace(int No, int ctA)
        {
            string resStr = " ";
            if (No == 0)
            {
                resStr = StrAddSpace(resStr, ctA);
            }
            else
            {
                resStr = StrAddSpace(resStr, ctA) + No.ToString();
            }
            int ln = resStr.Length;
            string resStr2 = resStr.Substring(ln - ctA);
            return resStr2;
        }
        /// <summary>
        /// Blank status の出力
        /// </summary>
        /// <returns></returns>
        public string StatusA()
        {
            string resStr = "00000000";
            return resStr;
        }
        /// <summary>
        /// Blank status の出力
        /// </summary>
        /// <returns></returns>
        public string StatusB()
        {
            string resStr = "       0";
            return resStr;
        }
        /// <summary>
        /// 要素タイプ
        /// </summary>
        public int EntityTypeA = 0;
        /// <summary>
        /// D要素の通し番号
        /// </summary>
        public int Parameter = 0;
        /// <summary>
        /// 構造
        /// </summary>
        public int Structure = 0;
        /// <summary>
        /// 線フォント定義テンプリートの通し番号
        /// </summary>
        public int LineFont = 0;
        /// <summary>
        /// レベル値⇒符号付整数
        /// </summary>
        public int Level = 0;
        /// <summary>
        /// ビュー
        /// </summary>
        public int View = 0;
        /// <summary>
        /// 変換マトリクス⇒符号付整数
        /// </summary>
        public int TransMatrix = 0;
        /// <summary>
        /// 表示ラベル
        /// </summary>
        public int LabelDisp = 0;
        /// <summary>
        /// ステータス番号
        /// </summary>
        public int StatusNo = 0;
        /// <summary>
        /// シーケンス通し番号
        ///   </summary>
        public int SequenceNoA = 0;
        /// <summary>
        /// 要素型　タイプ
        /// </summary>
        public int EntityTypeB = 0;
        /// <summary>
        /// 線巾インデックス
        /// </summary>
        public int LineWeight = 0;
        /// <summary>
        /// パラメータ線数
        /// </summary>
        public int ParaLineCt = 0;
        /// <summary>
        /// FORM NUMBERS を定める⇒要素の状態
        /// </summary>
        public int FormNo = 0;
        /// <summary>
        /// 予約用フィールド＿１
        /// </summary>
        public int ReservedA = 0;
        /// <summary>
        /// 予約用フィールド＿２
        /// </summary>
        public int ReservedB = 0;
        /// <summary>
        /// 要素ラベル
        /// </summary>
        public int EntityLabel = 0;
        /// <summary>
        /// 要素の二時小分類⇒符号付整数
        /// </summary>
        public int EntitySubNo = 0;
        /// <summary>
        /// シーケンス通し番号
        /// </summary>
        public int SequenceNoB = 0;
    }
}
