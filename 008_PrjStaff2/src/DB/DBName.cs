/*
 * Names the tables or data sets by enum member, numbered implicitly from zero in declaration
 * order, so inserting or reordering members shifts every later integer value.
 */
namespace PrjStaff2.DB
{
    public enum DBName
    {
        基本情報,
        職員台帳,
        職員台帳_簡易,
        職員台帳CSV,
        職員台帳年齢,
        学科,
        祝日,
        課程,
        勤務状況,
        勤務整理者,
        校務分掌,
        教科,
        職,
        職_備考,
        続柄,
        扶養台帳,
        扶養台帳CSV,
        在学,
        日換算,
        児童手当額,
        通勤台帳,
        通勤,
        定期券,
        繰越台帳,
        新規採用年休,
        決裁者,
        児童手当,
        住所録,
        学校種別,
    }
}
