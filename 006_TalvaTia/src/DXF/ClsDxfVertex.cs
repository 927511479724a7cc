/*
 * Holds one vertex of a DXF polyline: its point, its start and end widths, and an angle value
 * derived from the bulge. DxfSet is fed group code and value pairs while reading. Set copies
 * either another vertex or just a point, and Affine transforms the point.
 */
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    //POLYLINE
    public class ClsDxfVertex : ClsFig
    {
        public ClsXYZ Sp = new ClsXYZ();  //要素
        /// <summary>
        /// Angle value computed from group code 42 in DxfSet.
        /// </summary>
        public double fk = 0;
        public double sw = 0;             //ポリライン始幅
        public double ew = 0;             //ポリライン終幅

        #region Base
        public ClsDxfVertex()
        {
            Init();
        }
        public ClsDxfVertex(ClsDxfVertex Pt)
        {
            Init();
            // Init runs first, then every field is taken from Pt.
            Set(Pt);
        }
        public void Init()
        {
            // Resets Em, Sp and fk; sw and ew are not reset here.
            Em.Init();
            Em.FigType = ClsElmType.Fig_POINT;
            Sp.Init();
            fk = 0;
        }
        public void Set(ClsDxfVertex Dat)
        {
            // Em is taken from Dat, and its FigType is then set to point.
            this.Em = Dat.Em;
            this.Em.FigType = ClsElmType.Fig_POINT;
            this.Sp.Set(Dat.Sp);
            this.fk = Dat.fk;
            this.sw = Dat.sw;
            this.ew = Dat.ew;
        }
        public void Set(ClsXYZ sp)
        {
            Sp.Set(sp);
        }
        #endregion

        #region DXF Read
        public void DxfSet(int no, string str)
        {
            int il = 0;

            switch (no)
            {
                case 5:      //Entity
                case 100:   //Subclass Marker
                case 330:  //ソフトポインタ参照(id)
                case 1000://文字列
                case 1001://登録アプリケーション名
                case 1002://カスタムデータ("{"スタートカッコ開始 "}"スタートカッコ終了)
                case 1005://対象オブジェクトハンドル参照文字列(大文字形式)
                    break;
                case 1003://レイヤー名
                case 1004://バイナリ
                default:
                    il = 1;
                    break;
            }
            if (il > 0)
            {
                // The value is parsed as a number for every accepted code; codes with no case
                // below are ignored.
                double d1 = ClsValue.StrToDouble(str);
                switch (no)
                {
                    case 10:   //x 
                        Sp.x = d1;
                        break;
                    case 20:   //y
                        Sp.y = d1;
                        break;
                    case 30:    //z
                        Sp.z = d1;
                        break;
                    case 40:   //sw
                        sw = d1;
                        break;
                    case 41:    //ew
                        ew = d1;
                        break;
                    case 42:    //fk
                        // Group 42 is the DXF bulge, the tangent of a quarter of the arc's
                        // included angle. fk stores four times aTan3 of the bulge and 1, scaling a
                        // quarter angle back up to the full included angle.
                        fk = 4 * ClsXYZ.aTan3(d1, 1);
                        break;
                }
            }
        }
        #endregion

        #region アフィン変換
        public void Affine(ClsAffine dat)
        {
            // Only the point is transformed; the widths and fk are unchanged.
            Sp = Sp.Affine(dat);
        }
        #endregion
    }
}
