/*
 * Offers three choices for picking the day a calculation is based on.
 */
namespace PrjStaff2.Huyou
{
    enum BasicDay
    {
        本日, 年度末,指定日付,
    }
}
