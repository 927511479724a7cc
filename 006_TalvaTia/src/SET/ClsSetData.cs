using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.SET
{
    /// <summary>
    /// View and drawing settings: where the model is shown on the screen (Fig.ClsXYZ.PosToDisp and
    /// DispToPos hold the formula), the scale, and the layer, colour, line type and width that new
    /// figures take (ClsElm.Init).
    /// </summary>
    public class ClsSetData
    {
        public ClsAffine Affine = new ClsAffine();  // 座標変換
        public ClsXYZ Dp = new ClsXYZ();            // 表示原点(画面)
        public ClsXYZ Mp = new ClsXYZ();            // 移動量
        public ClsXYZ Op = new ClsXYZ();            // 用紙原点
        public ClsXYZ Zp = new ClsXYZ();            // 拡大中心(図形)
        public double Scale = 1.0;                  // 縮尺
        public double ZoomScale = 1.0;              // 表示倍率
        public double srchl = 5.0;                  // 検索範囲(画面)
        public int SwScale = 0;                     // 1:用紙縮尺で表示
        public int BackCol = ClsColor.BackColor;   // 下地色
        public int Layer = 0;
        public int LineCol = ClsColor.LineColor;
        public int LineType = 0;
        public int LineWidth = 1;

        public ClsSetData()
        {
            Init();
        }

        public void Init()
        {
            Affine.Init();
            Dp = new ClsXYZ();
            Mp = new ClsXYZ();
            Op = new ClsXYZ();
            Zp = new ClsXYZ();
            Scale = 1.0;
            ZoomScale = 1.0;
            srchl = 5.0;
            SwScale = 0;
            BackCol = ClsColor.BackColor;
            Layer = 0;
            LineCol = ClsColor.LineColor;
            LineType = 0;
            LineWidth = 1;
        }

        public void Set(ClsSetData obj)
        {
            Affine.Set(obj.Affine);
            Dp.Set(obj.Dp);
            Mp.Set(obj.Mp);
            Op.Set(obj.Op);
            Zp.Set(obj.Zp);
            Scale = obj.Scale;
            ZoomScale = obj.ZoomScale;
            srchl = obj.srchl;
            SwScale = obj.SwScale;
            BackCol = obj.BackCol;
            Layer = obj.Layer;
            LineCol = obj.LineCol;
            LineType = obj.LineType;
            LineWidth = obj.LineWidth;
        }

        /// <summary>画面の1単位あたりの表示倍率</summary>
        public double GetScale()
        {
            return Scale * ZoomScale;
        }

        /// <summary>用紙縮尺の表示にする(PosToDispが座標をScaleで割る)</summary>
        public void SetSheetFmt()
        {
            SwScale = 1;
        }
    }
}
