/*
 * Has the same members as Huyou.BasicDay but is a separate type, so converting between them needs
 * a cast.
 */
using PrjStaff2;

namespace PrjStaff2.Print
{
    enum BasicDay
    {
        本日, 年度末, 指定日付
    }
}
