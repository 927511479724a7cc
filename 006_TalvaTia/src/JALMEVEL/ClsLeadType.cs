/*
 * Validates lead-circle inputs and turns the resulting status code into a user message. ChkError
 * returns a code from 0 to 3, and ErrMessage maps codes 1 to 3 to text, giving an empty string for
 * 0 or any other value.
 */
namespace TalvaTia.JALMEVEL
{
    /// <summary>
    /// リードタイプチェック
    /// </summary>
    public class ClsLeadType
    {
        /// <summary>
        /// リードタイプ
        /// </summary>
        public int[] LeadType = new int[] { 100, 0, 1100, 1000, 10, 11, 12, 1110, 1111, 1010, 1011 };

        /// <summary>
        /// チェック
        /// </summary>
        public int ChkError(double OutR,double InnR,double LAng,int SkType,int LdType )
        {
            int sts = 0;
            if( OutR > 0 ){
                // A zero inner radius counts as equal to the outer one, so OutR=5, InnR=0,
                // LdType=3 returns 0 rather than 3.
                if( InnR == 0 ) InnR = OutR;
                if( LAng == 0 ){
                    sts = 2;
                }else{
                    if( LdType == 3 ){
                        if( OutR == InnR ){}else{ sts = 3; }
                    }
                }
            }else{
                sts = 1;
            }
            return sts;
        }

        /// <summary>
        /// エラーメッセージ
        /// </summary>
        public string ErrMessage(int cf)
        {
            string str = "";
            switch( cf ){
                case 1:
                    str = "外形円の数値が異常です";
                    break;
                case 2:
                    str = "リード角は0なので内径円を外形円と同じに設定します";
                    break;
                case 3:
                    str = "リードタイプは「C」なので、内径円を外形円と同じに設定します";
                    break;
            }
            return str;
        }

    }
}
