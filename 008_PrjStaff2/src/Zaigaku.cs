/*
 * Orders life stages with explicit values from 0 to 17, ascending one step per stage, so values
 * stay fixed even if members are reordered.
 */
namespace PrjStaff2
{
    enum Zaigaku
    {
        生まれてない = 0,
        誕生年 = 1,
        三歳未満 = 2,
        三歳誕生年 = 3,
        小学入学前 = 4,
        小学１年 = 5,
        小学２年 = 6,
        小学３年 = 7,
        小学４年 = 8,
        小学５年 = 9,
        小学６年 = 10,
        中学１年 = 11,
        中学２年 = 12,
        中学３年 = 13,
        高校１年 = 14,
        高校２年 = 15,
        高校３年 = 16,
        成人 = 17,
    }
}
