/*
 * Lists the report layouts that can be produced, numbered from zero.
 */
using PrjStaff2;
using PrjStaff2.DB;

namespace PrjStaff2.Jidouteate
{
    enum ReportName
    {
        受給台帳表,受給台帳表_職員,受給台帳表_児童,
        受給台帳_裏,
        計算書,
        内訳書,
        内訳書_臨時,
        支払通知書,
        支払通知書_臨時,
    }
}
