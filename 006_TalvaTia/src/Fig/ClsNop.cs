using System;
using System.Collections;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    /// <summary>
    /// 仮想ノードデータクラス
    /// </summary>
    public class ClsNop
    {
        /// <summary>
        /// A static field rather than a constant, so code can reassign it at runtime.
        /// </summary>
        public static int NOP_TYPE_DEL = 1;// 接続後削除
        public int Type = 0;
        public int no = 0;
        public ClsXYZ Sp = new ClsXYZ();
        public ArrayList Adrs = new ArrayList();
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsNop()
        {
            this.Init();
        }
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="typ">ノードタイプ</param>
        /// <param name="no">ノード番号</param> 
        public ClsNop(int typ, int no)
        {
            // Init runs first, so the values passed to Set are not reset afterward.
            this.Init();
            this.Set(typ, no);
        }
        /// <summary>
        /// データ初期化
        /// </summary>
        public void Init()
        {
            this.Type = 0;
            this.no = 0;
            // Init resets Sp in place and clears Adrs, so references held elsewhere see the reset.
            this.Sp.Init();
            this.Adrs.Clear();
        }
        /// <summary>
        /// データセット
        /// </summary>
        /// <param name="typ">ノードタイプ</param>
        /// <param name="no">ノード番号</param> 
        public void Set(int typ, int no)
        {
            Type = typ;
            this.no = no;
        }
        /// <summary>
        /// ノードタイプの取得
        /// </summary>
        /// <returns>ノードタイプ</returns>
        public int Get()
        {
            return this.Type;
        }
        /// <summary>
        /// ノード番号の取得
        /// </summary>
        /// <returns>ノード番号</returns>
        public int GetNo()
        {
            return this.no;
        }
    }
}
