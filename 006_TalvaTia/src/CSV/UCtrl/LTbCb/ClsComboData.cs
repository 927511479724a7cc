/*
 * Holds a number and a list of display strings taken from comma-separated text. Init resets both.
 * Either Set overload fills them, and the one-argument form reads the number from the first field.
 */
using System;
using System.Collections;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    /// <summary>
    /// コンボボックス用データ
    /// </summary>
    public class ClsComboData
    {
        public int no = 0;                  // 番号
        public ArrayList DtList             // 表示データリスト
            = new ArrayList();

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            no = 0;
            DtList.Clear();
        }

        /// <summary>
        /// 番号とデータリストを登録
        /// </summary>
        /// <param name="nn"></param>
        /// <param name="str"></param>
        public void Set(int nn, string str)
        {
            no = nn;
            // Items are appended without clearing DtList, so call Init first to drop the items
            // from an earlier Set; "a,b" adds "a" and "b".
            string[] items = str.Split(',');
            int MaxNo = items.Length;
            for (int i = 0; i < MaxNo; i++)
            {
                DtList.Add(items[i]);
            }
        }

        /// <summary>
        /// 番号とデータリストを登録
        /// </summary>
        /// <param name="str"></param>
        public void Set(string str)
        {
            string[] items = str.Split(',');
            int MaxNo = items.Length;
            for (int i = 0; i < MaxNo; i++)
            {
                if (i == 0)
                {
                    // For "3,A,B", no becomes 3 and DtList gains "A" and "B". short.Parse throws
                    // if the first field is empty or is not a whole number in the short range.
                    no = short.Parse(items[i]);
                }
                else
                {
                    DtList.Add(items[i]);
                }
            }
        }
    }
}
