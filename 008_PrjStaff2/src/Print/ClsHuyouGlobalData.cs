using System;

namespace PrjStaff2.Print
{
    /// <summary>
    /// 扶養データの印刷用クラス
    /// </summary>
    public class ClsHuyouGlobalData
    {
        /// <summary>
        ///基準日
        /// </summary>
        public DateTime Kijyunbi { get; set; }

    }
}
