/*
 * Three strings that ClsPrintSyokuinList adds to global scope as G_name, Nen and Jyunjyo.
 */
namespace PrjStaff2.Print
{
    /// <summary>
    /// 職員一覧関係
    /// </summary>
    public class ClsSyokuinListGlobalData
    {
        public string G_name { get; set; }
        public string G_Nen { get; set; }
        public string Jyunjyo { get; set; } // 20201.30 並び順を追加する。
    }
}
