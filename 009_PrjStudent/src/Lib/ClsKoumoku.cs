/*
 * Maps the table name given at construction to the ordered captions of its columns, which
 * GetKoumoku returns as a string array split on commas. Nine table names are recognised. For any
 * other name the caption string stays empty, and splitting it yields a one-element array holding
 * an empty string, not an empty array.
 */
namespace PrjStudent.Lib
{
    class ClsKoumoku
    {
        private string StrTBl;
        public ClsKoumoku(string PStrTblName)
        {
            StrTBl = PStrTblName;
        }
        public string[] GetKoumoku()
        {
            string strKoumoku = "";
            //生徒台帳
            if (StrTBl == "SeitoDaicyo")
            {
                strKoumoku = "生徒コード,学籍番号,学科,学年,クラス,索引番号,出席番号,氏名,ふりがな,"
                             + "性別,生年月日元号,生年月日,年齢,在学CD,入学年元号,入学年,卒業元号,卒業年,出身校,兄弟有無,"
                             + "通学種別,自転車番号,保護者氏名,保護者ふりがな,郵便番号,住所,電話番号,PTA地区名,"
                             + "下宿〒,下宿住所,下宿電話番号,摘要,転退年月日元号,転退年月日,転退年度元号,転退年度,就職・進学先,"
                             + "証書番号,新クラス,担任,名票ヘッダ,年組,組番号,№,FLAG,Dot,元号2,学科CD,クラスCD,性別CD,"
                             + "卒業校,西暦生年月日,西暦卒業年,西暦入学年,西暦転退年月日,西暦転退年度,卒業区分CD,卒業区分名,旧姓";
            }
            //卒業台帳
            if (StrTBl == "Sotugyo")
            {
                strKoumoku = "生徒コード,学籍番号,卒業年月日元号,卒業年月日,卒業元号,卒業年度," 
                             + "証書番号,学科,学年,クラス,出席番号,氏名,ふりがな,性別,生年元号,生年月日,郵便番号,卒業後の連絡先,"
                             + "電話番号,就職・進学先,旧姓名,FLAG,卒業校,SEQ,西暦卒業年月日,西暦生年月日,西暦卒業年度,課程,"
                             + "英字学科";
            }
            //転入転出
            if (StrTBl == "TennyuTensyutu")
            {
                strKoumoku = "年度区分,整理番号,区分,受付元号,受付年月日,生徒コード,学籍番号,"
                             + "氏名,課程,学科,学年,組,転学照会校,照会番号,可否,許可元号,許可年月日,異動元号,異動年月日," 
                             + "転学照会校課程,転学照会校学科,転学照会校学年,西暦受付年月日,西暦許可年月日,西暦異動年月日,"
                             + "年度元号,西暦年度";
            }
            //休学・退学
            if (StrTBl == "TaigakuKyugaku")
            {
                strKoumoku = "年度区分,整理番号,区分,受付元号,受付年月日,生徒コード,学籍番号,"
                             + "氏名,課程,学科,学年,組,理由,可否,休学許可期間始元号,休学許可期間始,休学許可期間終元号,"
                             + "休学許可期間終,許可年月日元号,許可年月日,異動年月日元号,異動年月日,備考,西暦受付日,西暦休学開始日,"
                             + "西暦休学終了日,西暦許可年月日,西暦異動年月日,年度元号,西暦年度";
            }
            //転退者台帳
            if (StrTBl == "TentaiDaicyo")
            {
                strKoumoku = "生徒コード,学籍番号,学科,学年,クラス,氏名,ふりがな,性別,生年元号,生年月日," 
                             + "在学CD,保護者氏名,郵便番号,保護者住所,電話番号,摘要,転退元号,転退年月日,転退年度元号,転退年度,"
                             + "FLAG,西暦転退年月日,西暦転退年度,西暦生年月日,SEQ";
            }
            //学科
            if (StrTBl == "Gakka")
            {
                strKoumoku = "学科CD,設置学科,FLAG,英字学科";
            }
            //クラス
            if (StrTBl == "Class")
            {
                strKoumoku = "学年,クラス,索引番号,担任,副担任";
            }
            //PTA
            if (StrTBl == "PTA")
            {
                // The order matters to callers that pair captions with columns by position. For
                // PTA the result is the three entries 地区CD, 地区名 and FLAG, in that order.
                strKoumoku = "地区CD,地区名,FLAG";
            }
            //出身校
            if (StrTBl == "Syussinko")
            {
                strKoumoku = "CD,出身校";
            }
            // Only commas separate entries, so captions containing other punctuation, such as
            // 就職・進学先, stay whole.
            string[] strKoumokuArr = strKoumoku.Split(',');
            return strKoumokuArr;
        }
    }
}
