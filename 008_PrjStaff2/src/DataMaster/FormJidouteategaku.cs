/*
 * Sets up the one-row 児童手当額 master with five numeric amounts in columns Gaku1 to Gaku5, one for
 * each band that its caption names.
 */
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    /// <summary>
    /// 児童手当支給額（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormJidouteategaku : FormOneRowMaster
    {
        public FormJidouteategaku()
            : base(DBName.児童手当額, "児童手当支給額",
                new Field("Gaku1", "３歳未満", true),
                new Field("Gaku2", "３歳以上小学校修了前", true),
                new Field("Gaku3", "同上 第３子以降", true),
                new Field("Gaku4", "中学生", true),
                new Field("Gaku5", "所得制限額以上（特例給付）", true))
        {
        }
    }
}
