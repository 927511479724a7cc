using TalvaTia.Fig;
using System.Collections;

namespace TalvaTia.FigList
{
    /// <summary>
    /// VectorNoFigリスト
    /// </summary>
    public class ClsVectorNoFig : ClsFigList
    {
        //buffの座標位置座標からの要素のNo
        public ArrayList No = new ArrayList();

        //コンストラクタ
        public ClsVectorNoFig()
        {
            // Both lists start empty so that No and the element list stay index for index.
            Init();
        }
        /// <summary>
        /// 要素の初期化
        /// </summary>
        public void Init()
        {
            Clear();
            No.Clear();
        }
        /// <summary>
        /// Add　要素追加
        /// </summary>
        /// <param name="no">int</param>
        /// <param name="obj">object</param>
        public void Add(int no, object obj)
        {
            // No and the elements must be added together; adding one without the other breaks the
            // pairing used by GetNearFig and RemoveAtNo.
            No.Add(no);
            Add(obj);
        }
        /// <summary>
        /// search　座標ppの近傍位置にある図形要素
        /// </summary>
        /// <param name="pp">ClsXYZ　座標</param>
        /// <returns>ClsVectorNoFig</returns>
        public ClsVectorNoFig GetNearFig(ClsXYZ pp)
        {
            ClsVectorNoFig vecRet = new ClsVectorNoFig();
            int j = getNearFig(pp);
            // On no hit the returned list is empty.
            if (j >= 0)
            {
                int no = (int)No[j];
                object obj1 = this[j];
                vecRet.Add(no, obj1);
            }
            return vecRet;
        }
        /// <summary>
        /// remove at
        /// </summary>
        /// <param name="no">int</param>
        public void RemoveAtNo(int no)
        {
            // no is a list index, not a value stored in No.
            RemoveAt(no);
            No.RemoveAt(no);
        }
    }
}
