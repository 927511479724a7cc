/*
 * Reads a DXF TEXT entity from group code and value pairs and turns it into a ClsText2. DxfSet
 * fills the string, insertion point Sp, alignment point Cp, height, width, angle and alignment
 * values. As codes arrive, it also moves Sp for right, center and vertical alignment, so the
 * result depends on the order of codes in the file. GetText copies the collected values into a
 * ClsText2; the Font, Brush and StringFormat fields are copied by Set but not read by GetText.
 */
using System;
using System.Drawing;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    //Text
    public class ClsDxfText
    {
        /// <summary>
        /// Horizontal alignment values for group code 72. DxfSet acts only on 1 (center) and 2
        /// (right).
        /// </summary>
        public const int HorizonLeft = 0;       //水平方向左寄せ
        public const int HorizonCenter = 1;     //水平方向中央
        public const int HorizonRight = 2;      //水平方向右寄せ
        public const int HorizonEdge = 3;       //水平方向端点
        public const int HorizonMiddle = 4;     //水平方向中点
        public const int HorizonFit = 5;        //水平方向フィット


        public ClsElm Em = new ClsElm();     //要素
        public ClsXYZ Sp = new ClsXYZ();     //要素

        //テキスト表示用プロパティ
        public Font Ft = new Font("ＭＳ ゴシック", 11);
        public Brush Bs = new SolidBrush(Color.Black);
        public StringFormat Df = new StringFormat();

        public String str = "";
        public int hPos = 0;
        public int Dirct = 0;
        public double th = 0;
        public double Height = 1;
        public double Width = 1;
        /// <summary>
        /// Alignment point from codes 11/21/31; while hPos is 1 it replaces Sp.
        /// </summary>
        public ClsXYZ Cp = new ClsXYZ();
        /// <summary>
        /// Vertical alignment value from group code 73.
        /// </summary>
        public int yi = 0;
        #region Base
        public ClsDxfText()
        {
            Init();
        }
        public void Init()
        {
            Em.Init();
            Em.FigType = ClsElmType.Fig_TEXT;
            Sp.Init();
        }
        public void Set(ClsDxfText obj)
        {
            // Copies text, drawing objects, alignment, angle and size from obj; Cp and yi keep
            // their current values.
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            this.str = obj.str;
            this.Ft = obj.Ft;
            this.Bs = obj.Bs;
            this.Df = obj.Df;
            this.hPos = obj.hPos;
            this.Dirct = obj.Dirct;
            this.th = obj.th;
            this.Height = obj.Height;
            this.Width = obj.Width;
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
                switch (no)
                {
                    case 1:      //文字列
                        // Code 1 is the text itself; percent control sequences are converted
                        // before it is stored.
                        this.str = this.CnvertPercentMoji(str);
                        break;
                    case 5:
                        break;
                    case 10:   //x
                        Sp.x = ClsValue.StrToDouble(str);
                        break;
                    case 20:   //y
                        Sp.y = ClsValue.StrToDouble(str);
                        break;
                    case 30:   //z
                        Sp.z = ClsValue.StrToDouble(str);
                        break;
                    case 11:   //x
                        Cp.x = ClsValue.StrToDouble(str);
                        break;
                    case 21:   //y
                        Cp.y = ClsValue.StrToDouble(str);
                        break;
                    case 31:   //z
                        Cp.z = ClsValue.StrToDouble(str);
                        break;
                    case 40:  //字高 height
                        Height = ClsValue.StrToDouble(str);
                        break;
                    case 41:  //字間
                        // Group 41 is a width factor applied to the Height read so far, so it
                        // depends on code 40 coming first. Example with Height 2: 0.8 gives 1.6;
                        // 1.2 gives 2.4, which exceeds Height and becomes 1.0; 0.05 is below 0.1
                        // and also becomes 1.0.
                        double wf = ClsValue.StrToDouble(str);

                        Width = Height * wf;
                        if (wf < 0.1) Width = Height * 0.5;
                        if (Width > Height) Width = Height * 0.5;
                        break;
                    case 50:  //傾き
                        th = ClsValue.StrToDouble(str);
                        break;
                    case 71:   //表示の向き
                        Dirct = ClsValue.StrToInt(str);
                        break;
                    case 72:  //水平方向
                        // The right shift below uses the Width and text read so far. Example:
                        // Width 1.6 with a 5-character string moves Sp.x left by 8.
                        hPos = ClsValue.StrToInt(str);
                        // Right alignment moves left by width times the length of the stored text.
                        if (hPos == 2) Sp.x = Sp.x - (Width * this.str.Length);
                        break;
                    case 73:  //垂直方向
                        this.yi = ClsValue.StrToInt(str);
                        break;
                }
                // Center alignment is applied again after every group code; the right and vertical
                // shifts are applied once, when their group code is read.
                switch (hPos)
                {
                    case 1: //0:Left 1:Center 2:Right
                        Sp.Set(Cp);
                        break;
                }
                // The vertical shift runs only while code 73 itself is being handled. Value 2
                // lowers Sp by half the Height and 3 by the full Height; for example, Height 2
                // with value 3 lowers Sp.y by 2. Other values leave Sp as is.
                switch (no == 73 ? this.yi : 0)
                {
                    case 2:
                        this.Sp.y = this.Sp.y - this.Height * 0.5;
                        break;
                    case 3:
                        this.Sp.y = this.Sp.y - this.Height;
                        break;
                }
            }
        }
        /// <summary>
        /// Text化
        /// </summary>
        public ClsText2 GetText()
        {
            ClsText2 cl = new ClsText2();

            cl.Em     = Em;
            cl.Sp     = Sp;
            cl.str    = str;
            // Height and Width become mh and mw, and th becomes Angle. hPos, Dirct, yi and Cp are
            // not carried over, since their alignment effects are already in Sp.
            cl.mh     = Height;
            cl.mw     = Width;
            cl.Angle  = th;

            return cl;
        }
        /// <summary>
        /// DXFコード文字表記からJIS文字に変更
        /// </summary>
        public string CnvertPercentMoji(string str)
        {
            string s1 =str;
            // Lower- and upper-case %%c, %%d and %%p become the diameter, degree and plus-minus
            // signs; any other %% sequence stays as written.
            s1 = s1.Replace("%%c", "φ");
            s1 = s1.Replace("%%d", "°");
            s1 = s1.Replace("%%p", "±");
            s1 = s1.Replace("%%C","φ");
            s1 = s1.Replace("%%D","°");
            s1 = s1.Replace("%%P", "±");
            return s1;
        }
        #endregion

        #region アフィン変換
        public void Affine(ClsAffine dat)
        {
            // Only Sp is transformed; Cp keeps the values read from the file.
            Sp = Sp.Affine(dat);
        }
        #endregion
    }
}
