/*
 * Holds one grid origin point and draws a crosshair marker there onto a System.Drawing surface.
 * Any of the constructors sets OrgP, either cleared through Init() or copied from a given point.
 * Draw then uses only its x and y, so z does not affect the drawing.
 */
using System.Drawing;

using TalvaTia.Fig;
namespace TalvaTia.SET
{
    //=================================
    // クラス　Center(中心)の定義
    //
    //=================================
    public class ClsCenter
    {
        public ClsXYZ OrgP = new ClsXYZ();        // ｸﾞﾘｯﾄﾞ　原点
        /// <summary>
        /// Length of each crosshair arm, in the same units as OrgP's x and y. With the default 50
        /// and an origin at (100, 200), the x arm runs to (150, 200) and the y arm to (100, 150).
        /// </summary>
        public double len = 50;               // クロスヘア　LINE LENGT

        public ClsCenter()
        {
            Init();
        }
        //=================================
        // コンストラクタ　座標指定
        //=================================
        public ClsCenter(ClsXYZ p)
        {
            Init(p);
        }
        //=================================
        // コンストラクタ　座標指定
        //=================================
        public ClsCenter(double x, double y, double z)
        {
            ClsXYZ p = new ClsXYZ(x, y, z);
            // The three values are wrapped in a new ClsXYZ first, so this constructor shares the
            // copy path of Init(ClsXYZ).
            Init(p);
        }
        //==================================
        //　センター　座標の初期化（保存前の数値の初期化）
        //
        //==================================
        public void Init()
        {
            OrgP.Init();
        }
        //==================================
        //　センター　座標の初期化（保存前の数値の初期化）
        //　座標(P)指定
        //==================================
        public void Init(ClsXYZ p)
        {
            OrgP.Set(p);
        }

        //=================================
        // センター　表示（メモリ空間上）
        // クロスヘアの表示
        //=================================
        public void Draw(System.Drawing.Graphics g)
        {
            // Each pen is disposed right after its single line is drawn, so no pen outlives the
            // call.
            Pen p1 = new Pen(Color.Red, 2);
            // The x arm goes from the origin in the +x direction only.
            g.DrawLine(p1, (float)OrgP.x, (float)OrgP.y, (float)(OrgP.x + len), (float)(OrgP.y));   // ｘ軸

            p1.Dispose();
            Pen p2 = new Pen(Color.Green, 2);                    // 緑色でPenを作成
            // Subtracting len makes the y arm point up the screen, because GDI+ y values grow
            // downward.
            g.DrawLine(p2, (float)OrgP.x, (float)OrgP.y, (float)OrgP.x, (float)(OrgP.y - len)); // y軸

            p2.Dispose();
        }
    }
}
