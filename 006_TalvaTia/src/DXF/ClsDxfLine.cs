namespace TalvaTia.DXF
{
    /// <summary>
    /// DXFのライン情報
    /// </summary>
    public class ClsDxfLine : Fig.ClsFig
    {
        public TalvaTia.Fig.ClsXYZ Sp = new Fig.ClsXYZ();
        public TalvaTia.Fig.ClsXYZ Ep = new Fig.ClsXYZ();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsDxfLine()
        {
            this.Init();
        }

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.Em.Init();
            // Set to Fig_LINE after Em.Init, so every line read from the file carries the same figure
            // type as leader segments.
            this.Em.FigType = SET.ClsElmType.Fig_LINE;
            this.Sp.Init();
            this.Ep.Init();
        }

        public void Set(ClsDxfLine obj)
        {
            this.Em.Set(obj.Em);
            this.Sp.Set(obj.Sp);
            this.Ep.Set(obj.Ep);
        }

        /// <summary>
        /// DXF読込むの単位でセット
        /// </summary>
        /// <param name="no">インデックス</param>
        /// <param name="str">数値（文字列）</param>
        /// <param name="scale">スケール</param>
        public void DxfSet(int no, string str, double scale)
        {
            int ret = 0;
            switch (no)
            {
                case 5: break;                   //一行は無視させます
                case 100: break;                 //一行は無視させます
                case 1000: break;                //一行無視させます
                case 1001: break;                //一行無視させます
                case 1002: break;                //一行は無視させます
                case 1005: break;                //一行は無視させます
                case 330: break;                 //一行は無視させます
                default: ret = 1; break;
            }

            if (ret > 0)
            {
                // Scale is applied to every kept value before the code is checked. Codes other
                // than the six coordinates are scaled too, but then ignored. Example: scale 0.5
                // and "200" give 100.
                double d = SYS.ClsValue.StrToDouble(str) * scale;
                switch (no)
                {
                    // Codes 10, 20 and 30 fill the start point, and 11, 21 and 31 the end point.
                    // Any other code leaves both points unchanged.
                    case 10: Sp.x = d; break;    //X座標
                    case 20: Sp.y = d; break;    // Y座標
                    case 30: Sp.z = d; break;    // Z座標
                    case 11: Ep.x = d; break;    //  X座標
                    case 21: Ep.y = d; break;    //Y座標
                    case 31: Ep.z = d; break;    //  Z座標
                }
            }
        }

        /// <summary>
        /// カスタム描画型ラインに変換
        /// </summary>
        /// <returns>カスタムライン型
        /// </returns>
        public TalvaTia.Fig.ClsLine GetLine()
        {
            TalvaTia.Fig.ClsLine line = new Fig.ClsLine();
            line.Em = this.Em;
            line.Sp = this.Sp;
            line.Ep = this.Ep;
            return line;
        }

        /// <summary>
        /// DXFラインデータを設定
        /// </summary>
        /// <param name="strA">インデックス（文字列）</param>
        /// <param name="strB">数値（文字列）</param>
        /// <param name="Scale">スケール</param>
        public void SetDxfData(string strA, string strB, double Scale)
        {
            int no = SYS.ClsValue.StrToInt(strA);
            // Group code 0 is never passed on to DxfSet.
            if (no == 0) return;
            double d = SYS.ClsValue.StrToDouble(strB);

            DxfSet(no, strB, Scale);
        }
        /// <summary>
        /// アフィン変換に使うかメソッド
        /// </summary>
        /// <param name="dat">アフィン変換値</param>
        public void Affine(ClsAffine dat)
        {
            // Both ends are replaced by the points Affine returns, using the same transform.
            this.Sp = Sp.Affine(dat);
            this.Ep = Ep.Affine(dat);
        }

    }
}
