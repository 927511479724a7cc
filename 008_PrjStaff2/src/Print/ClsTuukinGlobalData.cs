namespace PrjStaff2.Print
{
    /// <summary>
    /// 通勤報告の印刷用クラス
    /// </summary>
    public class ClsTuukinGlobalData
    {
        /// <summary>
        /// 学校名
        /// </summary>
        public string G_Name { get; set; }

        /// <summary>
        /// 年度
        /// </summary>
        public string G_Nen { get; set; }
    }
}
