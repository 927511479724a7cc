/*
 * Builds a 53-column INSERT from a wider input row by first rewriting the row array in place.
 * Three date fields are each split into an era value and a converted date using GetWago and
 * GetSeireki. The remaining fields are then shifted left to close the gaps, and the final loop
 * escapes and emits fields 0 to 52 in column order. The shifts read fields up to index 61, so the
 * input needs at least 62 fields. The rewrite steps must keep their order, because later steps
 * read fields that earlier ones have not yet overwritten. ThroughCondition excludes rows whose
 * field 1, written to SyokuCD, is null or empty.
 */
using RenvaRel.YMD;
using StaffEldeniaToDotNetConvert.Lib;
using System;
using System.Linq;
using System.Text;

namespace StaffEldeniaToDotNetConvert.Convert
{
    public class ConvSyokuinDaichoC : AbstractConvert
    {
        /// <summary>
        /// One instance is shared by every row, and CreateSQL calls Init on it per row.
        /// </summary>
        private ClsWagoBList cWagoList = new ClsWagoBList();    // 和暦西暦変換クラス

        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="param">コンストラクタ 説明</param>
        public ConvSyokuinDaichoC(Cls.ClsParameter param)
            : base(param)
        {
        }

        protected override void CreateColumn()
        {
            // These 53 headings match fields 0 to 52 of the row after CreateSQL's in-place
            // rewrite, not the raw input fields.
            columns = new[]{
                "番号",
                "職CD",
                "職名",
                "職員番号",
                "職員名",
                "職年区分",
                "ふりがな",
                "生年和号",
                "生年月日",
                "年齢",
                "教科CD",
                "担当教科",
                "校務分掌CD",
                "校務分掌",
                "組順",
                "クラス担任",
                "採年和号",
                "採年月日",
                "勤続年数",
                "校年和号",
                "校年月日",
                "現在校年数",
                "郵便番号",
                "住所",
                "電話番号",
                "振替金額",
                "免許",
                "A",
                "B",
                "ＦＬＡＧ",
                "ｸﾞﾙｰﾌﾟ",
                "課程",
                "学科CD",
                "担当学科",
                "学年",
                "クラス",
                "有効期限元号",
                "有効期限年",
                "備考",
                "年齢w",
                "勤続年数w",
                "現在校年数w",
                "ＦＬＧ",
                "Flg",
                "休職Flg",
                "転入Flg",
                "印刷Flg1",
                "印刷Flg2",
                "印刷Flg3",
                "印刷Flg4",
                "印刷Flg5",
                "勤務状況入力Flg",
                "課程CD"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            // Runs once per row, before any GetWago or GetSeireki call.
            cWagoList.Init();

            StringBuilder cSQL = new StringBuilder();
            cSQL.Append("Insert into " + _param.TableName + " ( ");
            cSQL.Append("  No ");               //--No
            cSQL.Append(" ,SyokuCD ");          //--職CD
            cSQL.Append(" ,SyokuMei ");         //--職名
            cSQL.Append(" ,SyokuinNo ");        //--職員番号
            cSQL.Append(" ,SyokuinName ");      //--職員名
            cSQL.Append(" ,Syokunenkubun ");    //--職年区分
            cSQL.Append(" ,SyokuinKana ");      //--ふりがな
            cSQL.Append(" ,BirthdayWago ");     //--生年和号
            cSQL.Append(" ,BirthdayYMD ");      //--生年月日
            cSQL.Append(" ,Nenrei ");           //--年齢
            cSQL.Append(" ,KyoukaCD ");         //--教科CD
            cSQL.Append(" ,TantoKyouka ");      //--担当教科
            cSQL.Append(" ,BunsyouCD ");        //--校務分掌CD
            cSQL.Append(" ,Bunsyou ");          //--校務分掌
            cSQL.Append(" ,KumiJun ");          //--組順
            cSQL.Append(" ,ClassTannin ");      //--クラス担任
            cSQL.Append(" ,SainenWago ");       //--採年和号
            cSQL.Append(" ,SainenYMD ");        //--採年月日
            cSQL.Append(" ,KinzokuNensu ");     //--勤続年数
            cSQL.Append(" ,KonenWago ");        //--校年和号
            cSQL.Append(" ,KonenYMD ");         //--校年月日
            cSQL.Append(" ,GenzaiKonensu ");    //--現在校年数
            cSQL.Append(" ,PostCD ");           //--郵便番号
            cSQL.Append(" ,Address ");          //--住所
            cSQL.Append(" ,Tel ");              //--電話番号
            cSQL.Append(" ,Money ");            //--振替金額
            cSQL.Append(" ,License ");          //--免許
            cSQL.Append(" ,A ");                //--A
            cSQL.Append(" ,B ");                //--B
            cSQL.Append(" ,Flg ");              //--ＦＬＡＧ
            cSQL.Append(" ,Groupe ");           //--ｸﾞﾙｰﾌﾟ
            cSQL.Append(" ,Katei ");            //--課程
            cSQL.Append(" ,GakkaCD ");          //--学科CD
            cSQL.Append(" ,Gakka ");            //--担当学科
            cSQL.Append(" ,Gakunen ");          //--学年
            cSQL.Append(" ,Class ");            //--クラス
            cSQL.Append(" ,YukoKigenGengo ");   //--有効期限元号
            cSQL.Append(" ,YukoKigen ");        //--有効期限年
            cSQL.Append(" ,Etc ");              //--備考
            cSQL.Append(" ,NenreiW ");          //--年齢w
            cSQL.Append(" ,KinzokuNenW ");      //--勤続年数w
            cSQL.Append(" ,GenzaikonenW ");     //--現在校年数w
            cSQL.Append(" ,FlgA ");             //--ＦＬＧ
            cSQL.Append(" ,FlgB ");             //--Flg
            cSQL.Append(" ,KyusyokuFlg ");      //--休職Flg
            cSQL.Append(" ,TennyuFlg ");        //--転入Flg
            cSQL.Append(" ,PrintFlg1 ");        //--印刷Flg1
            cSQL.Append(" ,PrintFlg2 ");        //--印刷Flg2
            cSQL.Append(" ,PrintFlg3 ");        //--印刷Flg3
            cSQL.Append(" ,PrintFlg4 ");        //--印刷Flg4
            cSQL.Append(" ,PrintFlg5 ");        //--印刷Flg5
            cSQL.Append(" ,KinmuJyokyoFlg ");   //--勤務状況入力Flg
            cSQL.Append(" ,KateiCD ");          //--課程CD
            cSQL.Append("    )Values( ");
            // Both values come from field 11, which is read here before the first shift loop
            // overwrites it with field 14.
            line[7] = cWagoList.GetWago(line[11]);
            line[8] = cWagoList.GetSeireki(line[11]);
            // Copies fields 12 to 18 down to fields 9 to 15. Ascending order is required: at index
            // 9 the loop reads field 12, which is overwritten only three steps later at index 12.
            // A descending loop would copy values that had already been shifted.
            for (var index2 = 9; index2 < 16; index2++)
            {
                line[index2] = line[index2 + 3];
            }
            // These writes must follow the first loop, which reads fields 16 to 18 as sources for
            // fields 13 to 15. Field 23 still holds its raw value here, because the second shift
            // overwrites it only later.
            line[16] = cWagoList.GetWago(line[23]);
            line[17] = cWagoList.GetSeireki(line[23]);
            // Raw field 24 moves to field 18 without conversion.
            line[18] = line[24];
            // The third date pair comes from field 29, taken before the next loop replaces field
            // 29 with field 38.
            line[19] = cWagoList.GetWago(line[29]);
            line[20] = cWagoList.GetSeireki(line[29]);
            // Moves fields 30 to 61 down to fields 21 to 52. Worked case: index 21 takes field 30,
            // and index 52 takes field 61, the highest field read, so a shorter row throws
            // IndexOutOfRangeException. The source is always nine places ahead, so the ascending
            // order reads each source before it is overwritten.
            for (var index2 = 21; index2 < 53; index2++)
            {
                line[index2] = line[index2 + 9];
            }

            // Emits the rewritten fields 0 to 52 with a separator before every value except the
            // first. Raw values left in fields 53 and above are not written.
            for (var index2 = 0; index2 < 53; index2++)
            {
                var cWk = "";

                if (index2 > 0)
                {
                    cWk += " , ";
                }
                cWk += ClsDbSql.SqlEescape(line[index2]);

                cSQL.Append(cWk);
            }

            cSQL.Append(")");
            return cSQL.ToString();
        }

        /// <summary>
        /// 対象外条件
        /// </summary>
        /// <param name="line">処理対象行データ配列(カラムごと)</param>
        /// <returns>true:対象外 / false:処理対象</returns>
        protected override bool ThroughCondition(string[] line)
        {
            // 職CDは必須
            if (string.IsNullOrEmpty(line[1]))
            {
                // Only the code in field 1 decides exclusion; a missing name or staff number does
                // not.
                return true;
            }

            return false;
        }

    }
}
