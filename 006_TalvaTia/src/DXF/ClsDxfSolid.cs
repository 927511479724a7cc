/*
 * Holds a DXF SOLID entity as four corner points and turns it into outline lines. While a file is
 * read, DxfSet is called once per group code and value pair, filling the corners from codes 10–13,
 * 20–23 and 30–33. GetSolid then builds three or four ClsLine edges that carry the entity's Em.
 * Affine transforms all four corners.
 */
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    //SOLID
    public class ClsDxfSolid : ClsFig
    {
        /// <summary>
        /// Corners in DXF order: Sp is the first point (codes 10/20/30), Ep the second (11/21/31),
        /// Lp the third (12/22/32) and Mp the fourth (13/23/33).
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ();  //要素
        public ClsXYZ Ep = new ClsXYZ();  //要素
        public ClsXYZ Lp = new ClsXYZ();  //要素
        public ClsXYZ Mp = new ClsXYZ();  //要素

        #region Base
        public ClsDxfSolid()
        {
            Init();
        }
        public void Init()
        {
            Em.Init();
            Em.FigType = ClsElmType.Fig_LINE;

            Sp.Init();
            Ep.Init();
            Lp.Init();
            Mp.Init();
        }
        public void Set(ClsDxfSolid obj)
        {
            Init();
            // Init has already cleared every field, so after this block all of Em and the four
            // corners come from obj.
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            Lp.Set(obj.Lp);
            Mp.Set(obj.Mp);
        }
        public ClsFigList GetSolid()
        {
            ClsFigList solidList = new ClsFigList();
            //Line 1
            ClsLine sl = new ClsLine();
            sl.Em = Em; sl.Sp = Sp; sl.Ep = Ep;
            solidList.Add(sl);
            //Line 2
            ClsLine l2 = new ClsLine();
            // Edges run Sp-Ep, Mp-Ep, Sp-Lp and Lp-Mp, so the outline goes Sp, Ep, Mp, Lp rather
            // than in field order.
            l2.Em = Em; l2.Sp = Mp; l2.Ep = Ep;
            solidList.Add(l2);
            //Line 3
            ClsLine l3 = new ClsLine();
            l3.Em = Em; l3.Sp = Sp; l3.Ep = Lp;
            solidList.Add(l3);
            // The closing edge Lp–Mp is added only when the third and fourth corners differ, as in
            // a triangle whose fourth corner repeats the third. Example: Sp (0,0), Ep (1,0) and Lp
            // = Mp = (0,1) give three lines, while a distinct Mp gives four.
            if (Lp.Distance3D(Mp) > 0)
            {

                ClsLine l1 = new ClsLine();
                l1.Em = Em; l1.Sp = Lp; l1.Ep = Mp;
                solidList.Add(l1);
            }
            return solidList;
        }
        #endregion

        #region DXF Read
        /// <summary>
        /// Takes one group code no and its text value str. The first switch drops handle, subclass
        /// and extended-data codes, and every other code goes on to the coordinate switch.
        /// </summary>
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
                // The value is parsed as a number for every accepted code, including codes with no
                // case below, which are then ignored.
                double d1 = ClsValue.StrToDouble(str);

                switch (no)
                {
                    case 10:   //x
                        Sp.x = d1;
                        break;
                    case 20:   //y
                        Sp.y = d1;
                        break;
                    case 30:   //z
                        Sp.z = d1;
                        break;
                    case 11:   //x
                        Ep.x = d1;
                        break;
                    case 21:   //y
                        Ep.y = d1;
                        break;
                    case 31:   //z
                        Ep.z = d1;
                        break;
                    case 12:   //x
                        Lp.x = d1;
                        break;
                    case 22:   //y
                        Lp.y = d1;
                        break;
                    case 32:   //z
                        Lp.z = d1;
                        break;
                    case 13:   //x
                        Mp.x = d1;
                        break;
                    case 23:   //y
                        Mp.y = d1;
                        break;
                    case 33:   //z
                        Mp.z = d1;
                        break;
                }
            }
        }
        #endregion

        #region アフィン変換
        /// <summary>
        /// Replaces each of the four corners with the result of its own Affine, so a later GetSolid
        /// outlines the transformed shape. Em is left as it is.
        /// </summary>
        public void Affine(ClsAffine dat)
        {
            Sp = Sp.Affine(dat);
            Ep = Ep.Affine(dat);
            Lp = Lp.Affine(dat);
            Mp = Mp.Affine(dat);
        }
        #endregion
    }
}
