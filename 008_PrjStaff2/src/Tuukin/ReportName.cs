/*
 * Lists three report layouts, implicitly numbered 0 to 2.
 */
using PrjStaff2;
using PrjStaff2.DB;

namespace PrjStaff2.Tuukin
{
    enum ReportName
    {
        個人確認簿,
        確認簿,
        一覧,
    }
}
