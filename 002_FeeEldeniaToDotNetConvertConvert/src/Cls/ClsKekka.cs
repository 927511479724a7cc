using System;

namespace FeeEldeniaToDotNetConvert.Cls
{
    /// <summary>
    /// 結果クラス
    /// </summary>
    public class ClsKekka
    {
        /// <summary>
        /// 取込対象件数プロパティ
        /// </summary>
        public int TaisyoCnt { get; set; }

        /// <summary>
        /// 取込件数プロパティ
        /// </summary>
        public int KekkaCnt { get; set; }

        /// <summary>
        /// 取込結果文言プロパティ
        /// </summary>
        public string StrKekka { get; set; }

        /// <summary>
        /// スルー件数プロパティ
        /// </summary>
        public int ThroughCnt { get; set; }

        /// <summary>
        /// 処理番号プロパティ
        /// </summary>
        public int Index { get; set; }

        /// <summary>
        /// 合計金額プロパティ
        /// </summary>
        public string Total { get; set; }

        /// <summary>
        /// ログ表示用メッセージプロパティ
        /// </summary>
        public string LogMsg { get; set; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsKekka()
        {
            TaisyoCnt = 0;
            KekkaCnt = 0;
            // Each result starts as a success with zero counts, and the import updates these
            // fields as it runs.
            StrKekka = "成功";
            Total = "";
            LogMsg = "";
            ThroughCnt = 0;
        }
    }
}
