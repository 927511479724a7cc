/*
 * Holds a GDI LOGFONT description that starts as a 9 by 9 Arial font, and declares the gdi32 calls
 * that turn such a description into a font handle and release it.
 */
using System;
using System.Runtime.InteropServices;

namespace TalvaTia.Fig
{
    /// <summary>
    /// フォントデータクラス
    /// </summary>
    public class ClsLogFont
    {
        public LOGFONT LogFont = new LOGFONT();
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsLogFont()
        {
            Init();
        }
        /// <summary>
        /// CreateFontIndirect returns a GDI font handle built from the LOGFONT; every handle it
        /// returns has to be released with DeleteObject.
        /// </summary>
        [DllImport("gdi32.dll", CharSet = CharSet.Auto)]
        public static extern IntPtr CreateFontIndirect([In, MarshalAs(UnmanagedType.LPStruct)] LOGFONT lplf);
        [DllImport("gdi32.dll")]
        public static extern bool DeleteObject(IntPtr handle);
        /// <summary>
        /// データ初期化
        /// </summary>
        public void Init()
        {
            LogFont.lfHeight = 9;
            LogFont.lfWidth = 9;
            LogFont.lfEscapement = 0;
            LogFont.lfOrientation = 0;
            // A weight of 0 leaves the weight to the GDI font mapper's default.
            LogFont.lfWeight = 0;
            LogFont.lfItalic = 0;
            LogFont.lfUnderline = 0;
            LogFont.lfStrikeOut = 0;
            LogFont.lfCharSet = 0;
            LogFont.lfOutPrecision = 0;
            LogFont.lfClipPrecision = 0;
            LogFont.lfQuality = 0;
            LogFont.lfPitchAndFamily = 0;
            LogFont.lfFaceName = "Arial";
        }
        /// <summary>
        /// フォントデータ取得
        /// </summary>
        /// <returns>フォントデータ</returns>
        public LOGFONT GetLogFont()
        {
            return LogFont;
        }
    }
}
