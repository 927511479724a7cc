/*
 * Names the attendance columns, implicitly numbered from zero, so reordering changes each later
 * column's integer.
 */
namespace PrjStaff2.KinmuJyokyou
{
    public enum ColName
    {
        職ID,
        職名,
        職員名,
        年,
        月,
        職員ID,
        出勤日数,
        出勤数, 
        出張日数,
        研修_日数,
        研修_時間,
        年休_日数,
        年休_時間,
        公災_日数,
        公災_時間,
        傷病_日数,
        傷病_時間,
        その他_日数,
        その他_時間,
        欠勤_日数,
        欠勤_時間,
    }
}
