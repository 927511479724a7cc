/*
 * Defines the integer color codes (LColor_*) that figures store, the name and System.Drawing.Color
 * tables indexed by those codes, and a shared background color. BackColor, LineColor, BackWidth
 * and ColorNo are static, so every ClsColor instance reads and writes the same values.
 * GetLineColor and SetColor both swap black and white when a line color would match a black or
 * white background. SetColor also records the result in ColorNo. ClsColorSet carries two fixed
 * colors, one for deleted items and one for normal items.
 */
using System.Windows.Forms;

using System.Drawing;
namespace TalvaTia.SET
{
    //===========+========================
    //
    // 図形用色定義Class
    //
    // LColor+0 ～ LColor+18   :   0 Color value
    //
    //=====================================
    public class ClsColor
    {
        //====================================
        //　Line Color数(自分の割当数）
        //==========
        public const int SetColorDELETE = -1;
        /// <summary>
        /// The SetColor* values are negative, so they never clash with an LColor index, all of
        /// which are zero or more.
        /// </summary>
        public const int SetColorBACKCOLOR = -2;
        public const int SetColorNORMAL = 0;


        //===================================
        //　LColor
        //===========
        public const int LColor_MAX = 18;		 	// 18     // 線形色の数 2(数+2)
        public const int LColor_BLACK = 0;       // 黒						   
        public const int LColor_ALICEBLUE = 1;      // AliceBlue
        public const int LColor_BLUE = 2;      // 青
        public const int LColor_BLUEVIOLET = 3;      // 紫
        public const int LColor_GREEN = 4;      // 緑
        public const int LColor_CYAN = 5;      // 水色
        public const int LColor_RED = 6;      // 赤
        public const int LColor_MAGENTA = 7;      // 赤紫
        public const int LColor_YELLOW = 8;      // 黄色
        public const int LColor_WHITE = 9;      // 白
        public const int LColor_LIGHTGRAY = 10;      // 灰白色
        public const int LColor_GRAY = 11;      // 灰色

        public const int LColor_DARKGRAY = 12;      // 暗灰色
        public const int LColor_PINK = 13;      // ピンク色
        public const int LColor_ORANGE = 14;      // 橙色
        public const int LColor_DARKORANGE = 15;      // 暗橙色
        public const int LColor_PALEGREEN = 16;      // 淡緑色
        public const int LColor_BACK = 17;      // 下地色
        public const int LColor_BACKCOLOR = 18;      // 下地色

        /// <summary>
        /// Codes 19 to 21 have entries in DefColor and strDefColor but lie above LColor_MAX.
        /// </summary>
        public const int LColor_DELET = 19;      // 削除用 色(Pink)
        public const int LColor_MYCOLOR1 = 20;      // 自分設定色１
        public const int LColor_MYCOLOR2 = 21;      // 自分設定色２


        /// <summary>
        /// Static, so it holds the last value returned by SetColor on any instance.
        /// </summary>
        public static int ColorNo;                     // ユーザ　色選択　カウンタNo 


        //====================================
        //　初期化　Class
        //
        //====================================
        public ClsColor()
        {
        }

        //====================================
        //　バック色設定
        //
        //====================================
        public void SetBackColor(int Col)
        {
            // This is an instance method, but it writes the static BackColor, so the change
            // affects every instance and every later GetLineColor, SetColor and ClsElm color
            // check.
            BackColor = Col;
        }

        //====================================
        //　色　設定時の使用色（下地色の補正）
        //(下地が黒なら、色指定が黒の時は白にする)
        //(下地が白なら、色指定が白の時は黒にする)
        //（表示がしにくくなるのを　防ぎます）
        //====================================
        public int GetLineColor(int LineCol)
        {
            // The swap is applied only for a black or a white background. With the default
            // BackColor of LColor_BACK (17), the input is returned unchanged.
            int col;

            col = LineCol;

            // Example: BackColor 0 (black) and LineCol 0 gives 9 (white). LineCol 6 (red) stays 6.
            if (BackColor == ClsColor.LColor_BLACK)
            {
                if (col == ClsColor.LColor_BLACK) col = ClsColor.LColor_WHITE;
                // 線色が黒の時は、白にする

            }

            // Both checks are independent ifs, but BackColor cannot equal 0 and 9 at once, so at
            // most one of them can change col.
            if (BackColor == ClsColor.LColor_WHITE)
            {
                if (col == ClsColor.LColor_WHITE) col = ClsColor.LColor_BLACK;
                // 下地を白にしたので、線色が白の時は、黒にする
            }

            return col;
        }

        //====================================
        //　色　設定時の使用色（下地色の補正）
        //(下地が黒なら、色指定が黒の時は白にする)
        //(下地が白なら、色指定が白の時は黒にする)
        //（表示がしにくくなるのを　防ぎます）
        //====================================
        public int SetColor(int Col)
        {
            // Same swap as GetLineColor, applied to the parameter itself.
            if (BackColor == ClsColor.LColor_BLACK)
            {
                if (Col == ClsColor.LColor_BLACK) Col = ClsColor.LColor_WHITE;
                 // 線色が黒の時は、白にする

            }

            if (BackColor == ClsColor.LColor_WHITE)
            {
                if (Col == ClsColor.LColor_WHITE) Col = ClsColor.LColor_BLACK;
                // 下地を白にしたので、線色が白の時は、黒にする
            }

            // Unlike GetLineColor, this stores the corrected code in the static ColorNo before
            // returning it.
            ColorNo = Col;
            return Col;
        }
        /// <summary>
        /// English names indexed by LColor code. It has 22 entries, covering codes 0 to 21. Codes
        /// 17 and 18 both read "BackColor", and 19 to 21 all read "Pink".
        /// </summary>
        public static string[] strDefColor =
        { "Black" ,"AliceBlue" ,"Blue"   , "BlueViolet","Green"  , "Cyan", "Red"    ,  "Magenta" ,
                "Yellow"  , "White", "LightGray", "Gray"      ,   "DarkGray", "Pink","Orange",
                "DarkOrange" ,  "PaleGreen","BackColor","BackColor" , "Pink" , "Pink" , "Pink"  } ;

        /// <summary>
        /// Japanese names hold only 19 entries, so they cover codes 0 to 18.
        /// </summary>
        public static string[] strDefColorJpn = { "黒"   , "濃青" , "青", "青紫", "緑", "シアン", "赤", "マゼンタ", "黄色", "白",   
                        "明灰色"   ,   "灰色", "暗灰色", "ピンク",  "オレンジ", 
                           "暗オレンジ" , "暗緑", "バックカラー", "バックカラー" };

        /// <summary>
        /// Actual drawing colors, 22 entries indexed by LColor code. Code 17 (LColor_BACK) maps to
        /// PowderBlue and 18 to Cornsilk, while the names list calls both of them "BackColor".
        /// </summary>
        public static System.Drawing.Color[] DefColor = {
                        System.Drawing.Color.Black,
                        System.Drawing.Color.AliceBlue,
                        System.Drawing.Color.Blue,
                        System.Drawing.Color.BlueViolet,
                        System.Drawing.Color.Green,
                        System.Drawing.Color.Cyan,
                        System.Drawing.Color.Red,
                        System.Drawing.Color.Magenta,
                        System.Drawing.Color.Yellow,
                        System.Drawing.Color.White,
                        System.Drawing.Color.LightGray,
                        System.Drawing.Color.Gray,
                        System.Drawing.Color.DarkGray,
                        System.Drawing.Color.Pink,
                        System.Drawing.Color.Orange,
                        System.Drawing.Color.DarkOrange,
                        System.Drawing.Color.PaleGreen,
                        System.Drawing.Color.PowderBlue,
                        System.Drawing.Color.Cornsilk,
                        System.Drawing.Color.BlueViolet,
                        System.Drawing.Color.Chocolate,
                        System.Drawing.Color.HotPink
        };

        /// <summary>
        /// Starts at LColor_BACK, which is neither black (0) nor white (9), so no black and white
        /// swapping happens until SetBackColor sets one of those two codes.
        /// </summary>
        public static int BackColor = LColor_BACK;               // 下地　色　教示線色

        public static int LineColor = 0;                 // 線色
        public static int BackWidth = 1;                 // 線巾

    }

    /// <summary>
    /// Holds only static Color values, so it is used through the type and its instance has no
    /// state.
    /// </summary>
    public class ClsColorSet
    {
        public ClsColorSet(){}
        /// <summary>
        /// Pink for deleted items and white for normal ones, the same pair FormTanzo03_05 uses as
        /// the focus and unfocused colors of its text boxes.
        /// </summary>
        public static Color colDelete = Color.Pink;
        public static Color colNormal = Color.White;
        
    }
}
