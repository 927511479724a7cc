/*
 * Accumulates SQL WHERE conditions in one StringBuilder per instance. The first DbSetuzokusi call
 * opens the clause with where, and each later call joins its condition with and. GetWhere reads
 * the text and Clear starts over. The static overload returns only the connective, chosen from a
 * flag the caller keeps.
 */
using System.Linq;
using System.Text;

namespace PrjStudent.Print
{
    /// <summary>
    /// 印刷用共通メソッドクラス
    /// 
    /// 個別画面に存在している共通汎用メソッドをクラス化したもの。
    /// コードを単純にクラス化しただけで、コード変更は最小化するように努める
    /// </summary>
    public class ClsPrintUtility
    {
        //SQLのwhereデータを格納するフィールド
        private StringBuilder where = new StringBuilder();

        /// <summary>
        /// 条件をWHEREでつなぐかANDでつなぐか判断して追加する
        /// </summary>
        /// <param name="value">追加する条件</param>
        public void DbSetuzokusi(string value)
        {
            // An empty builder means no condition has been added yet. For example, adding "a=1"
            // and then "b=2" gives " where a=1 and b=2", with each value appended as given.
            if (where.Length == 0)
            {
                where.Append(" where " + value);
            }
            else
            {
                where.Append(" and " + value);
            }
        }

        /// <summary>
        /// where句を文字列で返す
        /// </summary>
        /// <returns></returns>
        public string GetWhere()
        {
            return where.ToString();
        }

        /// <summary>
        /// whereの中身をクリアする
        /// </summary>
        public void Clear()
        {
            where.Clear();
        }

        /// <summary>
        /// staticで動作させるように
        /// </summary>
        /// <param name="DbChkFlg"></param>
        /// <returns></returns>
        public static string DbSetuzokusi(int DbChkFlg)
        {
            string DbSetuzokusiRTN;

            // Zero selects " where " and any other value selects " and ". Both results carry
            // spaces on each side so they can be concatenated directly.
            if (DbChkFlg == 0)
            {

                DbSetuzokusiRTN = " where ";
                DbChkFlg = 1;
            }
            else
            {
                DbSetuzokusiRTN = " and ";
            }

            return DbSetuzokusiRTN;
        }
    }
}
