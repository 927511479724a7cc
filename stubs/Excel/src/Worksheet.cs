// Stand-in for Microsoft Excel's interop (Microsoft.Office.Interop.Excel), which is not served:
// ranges in A1 form, the position and size of cells in points, and pictures placed over cells,
// on the NPOI sheet of the workbook's file. Interaction.CreateObject("Excel.Application") finds
// Application through its ProgId.
using System.IO;
using System.Runtime.InteropServices;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlPlacement { xlMoveAndSize = 1, xlMove = 2, xlFreeFloating = 3 }

    [ProgId("Excel.Application")]
    public partial class Application
    {
    }

    public partial class Worksheet
    {
        Shapes shapes;

        public Shapes Shapes => shapes ?? (shapes = new Shapes(this));

        /// <summary>A range in A1 form, e.g. "B5:D5".</summary>
        public Range get_Range(object Cell1)
        {
            CellRangeAddress a = CellRangeAddress.ValueOf((string)Cell1);
            Range r = new Range(this, a.FirstRow + 1, a.FirstColumn + 1);
            r.lastRow = a.LastRow + 1;
            r.lastCol = a.LastColumn + 1;
            return r;
        }

        /// <summary>Width of a column (from 1) in points.</summary>
        internal double ColWidth(int col)
        {
            return sheet.GetColumnWidthInPixels(col - 1) * 0.75;
        }

        /// <summary>Height of a row (from 1) in points.</summary>
        internal double RowHeight(int row)
        {
            IRow r = sheet.GetRow(row - 1);
            return r != null ? r.HeightInPoints : sheet.DefaultRowHeightInPoints;
        }

        /// <summary>The column (from 1) at x points from the sheet's left edge, and the rest in pixels.</summary>
        internal int ColAt(double x, out int restPx)
        {
            int c = 1;
            double left = 0;
            while (left + ColWidth(c) <= x + 0.01) { left += ColWidth(c); c++; }
            restPx = (int)((x - left) / 0.75);
            return c;
        }

        internal int RowAt(double y, out int restPx)
        {
            int r = 1;
            double top = 0;
            while (top + RowHeight(r) <= y + 0.01) { top += RowHeight(r); r++; }
            restPx = (int)((y - top) / 0.75);
            return r;
        }
    }

    public partial class Range
    {
        /// <summary>The last row and column of a range of several cells (0: the range is one cell).</summary>
        internal int lastRow, lastCol;

        /// <summary>There is no window to select in; selecting changes nothing.</summary>
        public object Select()
        {
            return true;
        }

        /// <summary>Distance of the range from the sheet's left edge, in points.</summary>
        public object Left
        {
            get
            {
                double x = 0;
                for (int c = 1; c < col; c++) x += ws.ColWidth(c);
                return x;
            }
        }

        public object Top
        {
            get
            {
                double y = 0;
                for (int r = 1; r < row; r++) y += ws.RowHeight(r);
                return y;
            }
        }

        public object Width
        {
            get
            {
                double w = 0;
                for (int c = col; c <= System.Math.Max(col, lastCol); c++) w += ws.ColWidth(c);
                return w;
            }
        }

        public object Height
        {
            get
            {
                double h = 0;
                for (int r = row; r <= System.Math.Max(row, lastRow); r++) h += ws.RowHeight(r);
                return h;
            }
        }
    }

    public class Shapes
    {
        readonly Worksheet ws;

        internal Shapes(Worksheet ws)
        {
            this.ws = ws;
        }

        /// <summary>
        /// Puts the picture file over the cells that the rectangle (in points) covers and writes
        /// the workbook to its file.
        /// </summary>
        public Shape AddPicture(string Filename, Microsoft.Office.Core.MsoTriState LinkToFile,
            Microsoft.Office.Core.MsoTriState SaveWithDocument, float Left, float Top, float Width, float Height)
        {
            string ext = Path.GetExtension(Filename).ToLowerInvariant();
            PictureType type = ext == ".png" ? PictureType.PNG : ext == ".bmp" ? PictureType.BMP : PictureType.JPEG;
            IWorkbook book = ws.owner.book;
            int index = book.AddPicture(File.ReadAllBytes(Filename), type);
            IDrawing drawing = ws.sheet.DrawingPatriarch ?? ws.sheet.CreateDrawingPatriarch();
            IClientAnchor anchor = book.GetCreationHelper().CreateClientAnchor();
            int dx1, dy1, dx2, dy2;
            anchor.Col1 = ws.ColAt(Left, out dx1) - 1;
            anchor.Row1 = ws.RowAt(Top, out dy1) - 1;
            anchor.Col2 = ws.ColAt(Left + Width, out dx2) - 1;
            anchor.Row2 = ws.RowAt(Top + Height, out dy2) - 1;
            anchor.Dx1 = dx1 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dy1 = dy1 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dx2 = dx2 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dy2 = dy2 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.AnchorType = AnchorType.MoveAndResize;
            drawing.CreatePicture(anchor, index);
            ws.owner.Store();
            return new Shape();
        }
    }

    /// <summary>A picture on a sheet. Pictures are placed to move and size with their cells.</summary>
    public class Shape
    {
        public XlPlacement Placement { get; set; } = XlPlacement.xlMoveAndSize;
    }
}
