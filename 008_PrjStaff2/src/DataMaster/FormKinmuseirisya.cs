/*
 * Sets up the one-row 勤務整理者 master with a single text field, the name, stored in column Name.
 */
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    /// <summary>
    /// 勤務整理者の登録（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormKinmuseirisya : FormOneRowMaster
    {
        public FormKinmuseirisya()
            : base(DBName.勤務整理者, "勤務整理者の登録",
                new Field("Name", "勤務整理者名", false))
        {
        }
    }
}
