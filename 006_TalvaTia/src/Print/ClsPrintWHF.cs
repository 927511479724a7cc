using System.Drawing;
using System.Drawing.Printing;

namespace TalvaTia.Print
{
    /// <summary>
    /// Page settings and layout of a list printed on A4 (in 1/100 inch): a heading row from y=80,
    /// then LinesPerPage detail rows down to the bottom of the page.
    /// </summary>
    public class ClsPrintWHF
    {
        /// <summary>Lists print in landscape unless the page setup says otherwise.</summary>
        public PageSettings storedPageSettings = new PageSettings { Landscape = true };

        const int TopY = 80;             // 見出し行の上端
        const int HeightA = 20;          // 見出し行高
        const int BottomYoko = 760;      // A4 横の下端
        const int BottomTate = 1100;     // A4 縦の下端

        /// <summary>見出し・題名の文字</summary>
        public Font PrintFontA()
        {
            return new Font("ＭＳ 明朝", 10);
        }

        /// <summary>明細の文字</summary>
        public Font PrintFontC()
        {
            return new Font("ＭＳ 明朝", 9);
        }

        /// <summary>見出し行高</summary>
        public int GetA4HeightA(int lines)
        {
            return HeightA;
        }

        /// <summary>明細行高: 見出しの下から下端までを lines 行で割る</summary>
        public int GetA4HeightB(int lines)
        {
            int bottom = (storedPageSettings != null && !storedPageSettings.Landscape) ? BottomTate : BottomYoko;
            if (lines < 1) lines = 1;
            return (bottom - TopY - HeightA) / lines;
        }

        /// <summary>罫線の下端</summary>
        public int GetA4EndY(int lines)
        {
            return TopY + GetA4HeightA(lines) + lines * GetA4HeightB(lines);
        }
    }
}
