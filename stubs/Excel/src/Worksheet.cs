// Stand-in for Microsoft Excel's interop (Microsoft.Office.Interop.Excel), which is not served:
// a worksheet, its cells and ranges (value and position in points), and pictures placed over
// cells, on the NPOI sheet of the workbook's file.
using System.IO;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    public class Worksheet
    {
        internal readonly Workbook Owner;
        internal readonly ISheet sheet;

        internal Worksheet(Workbook owner, ISheet sheet)
        {
            Owner = owner;
            this.sheet = sheet;
            Cells = new CellsAccessor(this);
            Shapes = new Shapes(this);
        }

        public CellsAccessor Cells { get; }

        public Shapes Shapes { get; }

        public string Name => sheet.SheetName;

        /// <summary>A range in A1 form, e.g. "B5:D5".</summary>
        public Range get_Range(object Cell1)
        {
            CellRangeAddress a = CellRangeAddress.ValueOf((string)Cell1);
            return new Range(this, a.FirstRow, a.FirstColumn, a.LastRow, a.LastColumn);
        }

        /// <summary>Left edge of a column (0-based) in points.</summary>
        internal double ColLeft(int col)
        {
            double x = 0;
            for (int c = 0; c < col; c++) x += ColWidth(c);
            return x;
        }

        internal double ColWidth(int col)
        {
            return sheet.GetColumnWidthInPixels(col) * 0.75;
        }

        internal double RowTop(int row)
        {
            double y = 0;
            for (int r = 0; r < row; r++) y += RowHeight(r);
            return y;
        }

        internal double RowHeight(int row)
        {
            IRow r = sheet.GetRow(row);
            return r != null ? r.HeightInPoints : sheet.DefaultRowHeightInPoints;
        }

        /// <summary>The column (0-based) at x points from the left edge.</summary>
        internal int ColAt(double x, out int offsetPx)
        {
            int c = 0;
            double left = 0;
            while (left + ColWidth(c) <= x + 0.01) { left += ColWidth(c); c++; }
            offsetPx = (int)((x - left) / 0.75);
            return c;
        }

        internal int RowAt(double y, out int offsetPx)
        {
            int r = 0;
            double top = 0;
            while (top + RowHeight(r) <= y + 0.01) { top += RowHeight(r); r++; }
            offsetPx = (int)((y - top) / 0.75);
            return r;
        }
    }

    /// <summary>Cells[row, column], both numbered from 1.</summary>
    public class CellsAccessor
    {
        readonly Worksheet ws;

        internal CellsAccessor(Worksheet ws)
        {
            this.ws = ws;
        }

        public Range this[object row, object column]
        {
            get
            {
                int r = System.Convert.ToInt32(row) - 1;
                int c = System.Convert.ToInt32(column) - 1;
                return new Range(ws, r, c, r, c);
            }
        }
    }

    /// <summary>A block of cells (0-based inside; Excel's numbering from 1 outside).</summary>
    public class Range
    {
        readonly Worksheet ws;
        readonly int row1, col1, row2, col2;

        internal Range(Worksheet ws, int row1, int col1, int row2, int col2)
        {
            this.ws = ws;
            this.row1 = row1;
            this.col1 = col1;
            this.row2 = row2;
            this.col2 = col2;
        }

        /// <summary>There is no window to select in; selecting changes nothing.</summary>
        public object Select()
        {
            return true;
        }

        /// <summary>The first cell's value: null when empty, a double for a number, else text.</summary>
        public object Value2
        {
            get
            {
                ICell cell = ws.sheet.GetRow(row1)?.GetCell(col1);
                if (cell == null) return null;
                CellType t = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
                switch (t)
                {
                    case CellType.Numeric: return cell.NumericCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Blank: return null;
                    default: return cell.ToString();
                }
            }
        }

        public object Left => ws.ColLeft(col1);
        public object Top => ws.RowTop(row1);

        public object Width
        {
            get
            {
                double w = 0;
                for (int c = col1; c <= col2; c++) w += ws.ColWidth(c);
                return w;
            }
        }

        public object Height
        {
            get
            {
                double h = 0;
                for (int r = row1; r <= row2; r++) h += ws.RowHeight(r);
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
        /// the workbook back to its file.
        /// </summary>
        public Shape AddPicture(string Filename, Microsoft.Office.Core.MsoTriState LinkToFile,
            Microsoft.Office.Core.MsoTriState SaveWithDocument, float Left, float Top, float Width, float Height)
        {
            string ext = Path.GetExtension(Filename).ToLowerInvariant();
            PictureType type = ext == ".png" ? PictureType.PNG : ext == ".bmp" ? PictureType.BMP : PictureType.JPEG;
            int index = ws.Owner.book.AddPicture(File.ReadAllBytes(Filename), type);
            IDrawing drawing = ws.sheet.DrawingPatriarch ?? ws.sheet.CreateDrawingPatriarch();
            IClientAnchor anchor = ws.Owner.book.GetCreationHelper().CreateClientAnchor();
            int dx1, dy1, dx2, dy2;
            anchor.Col1 = ws.ColAt(Left, out dx1);
            anchor.Row1 = ws.RowAt(Top, out dy1);
            anchor.Col2 = ws.ColAt(Left + Width, out dx2);
            anchor.Row2 = ws.RowAt(Top + Height, out dy2);
            anchor.Dx1 = dx1 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dy1 = dy1 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dx2 = dx2 * NPOI.Util.Units.EMU_PER_PIXEL;
            anchor.Dy2 = dy2 * NPOI.Util.Units.EMU_PER_PIXEL;
            IPicture picture = drawing.CreatePicture(anchor, index);
            ws.Owner.Save();
            return new Shape(ws, anchor);
        }
    }

    public class Shape
    {
        readonly Worksheet ws;
        readonly IClientAnchor anchor;

        internal Shape(Worksheet ws, IClientAnchor anchor)
        {
            this.ws = ws;
            this.anchor = anchor;
        }

        /// <summary>How the picture follows its cells when they are resized.</summary>
        public XlPlacement Placement
        {
            get
            {
                return anchor.AnchorType == AnchorType.MoveAndResize ? XlPlacement.xlMoveAndSize
                    : anchor.AnchorType == AnchorType.MoveDontResize ? XlPlacement.xlMove : XlPlacement.xlFreeFloating;
            }
            set
            {
                anchor.AnchorType = value == XlPlacement.xlMoveAndSize ? AnchorType.MoveAndResize
                    : value == XlPlacement.xlMove ? AnchorType.MoveDontResize : AnchorType.DontMoveAndResize;
                ws.Owner.Save();
            }
        }
    }
}
