namespace TalvaTia.SET
{
    /// <summary>
    /// Which layers are shown. Every figure's Draw asks ChkLayer(Em.Layer) first.
    /// </summary>
    public class ClsLayer
    {
        public const int LayerMax = 256;
        public bool[] Disp = new bool[LayerMax];   // 表示 ON/OFF

        public ClsLayer()
        {
            for (int i = 0; i < LayerMax; i++) Disp[i] = true;
        }

        /// <summary>表示するレイヤーなら true (範囲外のレイヤーは表示)</summary>
        public bool ChkLayer(int layer)
        {
            if (layer < 0 || layer >= LayerMax) return true;
            return Disp[layer];
        }
    }
}
