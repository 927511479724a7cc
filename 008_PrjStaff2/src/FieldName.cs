/*
 * Lists the staff record's 45 fields as implicitly numbered members.
 */
namespace PrjStaff2
{
    /// <summary>
    /// The trailing index comments mark checkpoints; each matches the member's implicit position
    /// (for example 教科ID is the ninth member, so 8).
    /// </summary>
    enum FieldName
    {
        職員番号,//0
        職名ID,
        職名,
        職員名,
        職員かな,
        誕生日付,
        採用日付,
        現校日付,
        教科ID,//8
        教科,
        学科ID,
        学科,
        校務分掌ID,
        校務分掌,
        課程ID,//14
        課程,
        学年,
        クラス,
        免許,//18
        免許有効期限元号,
        免許有効期限年,
        郵便番号,
        住所,
        電話番号,
        備考,
        勤務状況入力フラグ,//25
        特例給付フラグ,
        学校種別ID,//27
        学校種別,//28
        年齢,
        採用年数,
        現校年数,
        /// <summary>
        /// ソートID is 32, and adding a member above it would renumber it and every field below.
        /// </summary>
        ソートID,//32
        誕生日元号,//33
        誕生年,
        誕生月,
        誕生日,
        採用日元号,//37
        採用年,
        採用月,              
        採用日,
        現校日元号,//41                    
        現校年,
        現校月,
        現校日,         
    }
}
