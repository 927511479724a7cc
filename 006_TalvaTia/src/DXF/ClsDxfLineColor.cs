/*
 * Keeps pairs of a DXF color number and an internal CAD color number and looks either one up from
 * the other. Entries are added in pairs through ClsDxfLineColorList.Add. Both lookups walk the
 * list in insertion order, so the first matching pair wins when a number appears more than once. A
 * miss returns 0 in both directions.
 */
namespace TalvaTia.DXF
{
    /// <summary>
    /// DXFの色とCADの色と連携テーブル
    /// </summary>
    public class ClsDxfLineColor
    {
        public int ColorDXF;
        public int ColorCAD;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLineColor()
        {
            this.Init();
        }
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.ColorDXF = 0;
            this.ColorCAD = 0;
        }

        /// <summary>
        /// Builds a pair in one step; Add(int, int) uses this form.
        /// </summary>
        public ClsDxfLineColor(int colA, int colB)
        {
            this.ColorDXF = colA;
            this.ColorCAD = colB;
        }
        /// <summary>
        /// セットする
        /// </summary>
        /// <param name="colA">DXF線色</param>
        /// <param name="colB">CAD線色</param>
        public void Set(int colA, int colB)
        {
            this.ColorDXF = colA;
            this.ColorCAD = colB;
        }

    }

    //色コンテナ
    public class ClsDxfLineColorList : System.Collections.ArrayList
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLineColorList()
        {
            this.Clear();
        }

        /// <summary>
        /// DXF線色とCAD線色テーブル作成
        /// </summary>
        public void Add(int colA, int colB)
        {
            // Resolves to the inherited Add(object), since the argument is a single object rather
            // than two ints.
            this.Add(new ClsDxfLineColor(colA, colB));
        }

        /// <summary>
        /// 表示色からDXFの線色を取得
        /// </summary>
        /// <param name="colB">線色</param>
        /// <returns>DXFの線色</returns>
        public int GetDxfLineColor(int colB)
        {
            // 0 is returned on a miss, so an entry that maps to 0 cannot be told apart from a
            // missing one.
            int col = 0;
            foreach (ClsDxfLineColor rec in this)
            {
                if (rec.ColorCAD == colB)
                {
                    col = rec.ColorDXF;
                    break;
                }
            }
            return col;
        }

        /// <summary>
        /// DXFの線色を取得
        /// </summary>
        /// <param name="colA">線色</param>
        /// <returns>DXFの線色</returns>
        public int GetLineColor(int colA)
        {
            int col = 0;
            foreach (ClsDxfLineColor rec in this)
            {
                if (rec.ColorDXF == colA)
                {
                    col = rec.ColorCAD;
                    break;
                }
            }
            return col;
        }

        /// <summary>
        /// Parses the DXF color string with StrToInt3 and maps it to the CAD color through
        /// GetLineColor, giving 0 when it is not in the table.
        /// </summary>
        public int GetDxfColorNo(string str)
        {
            return GetLineColor(SYS.ClsValue.StrToInt3(str));
        }
    }
}
