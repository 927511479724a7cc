/*
 * Sets up the one-row 日換算 master with two numeric fields, the hours and minutes of a working day,
 * in columns Hour and Minute.
 */
using PrjStaff2.DB;

namespace PrjStaff2.DataMaster
{
    /// <summary>
    /// 時間給の日換算（1行だけのマスタ。登録はClsKinmuseirisyaDB.DB_Proc）
    /// </summary>
    public class FormHikansan : FormOneRowMaster
    {
        public FormHikansan()
            : base(DBName.日換算, "時間給の日換算",
                new Field("Hour", "１日の勤務時間（時間）", true),
                new Field("Minute", "１日の勤務時間（分）", true))
        {
        }
    }
}
