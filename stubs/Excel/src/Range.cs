// Stand-in for Microsoft Excel's interop (Microsoft.Office.Interop.Excel), which is not served:
// worksheets and their cells, on the NPOI sheet of the workbook file.
using NPOI.SS.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Worksheet
    {
        internal readonly Workbook owner;
        internal readonly ISheet sheet;

        internal Worksheet(Workbook owner, ISheet sheet)
        {
            this.owner = owner;
            this.sheet = sheet;
            Cells = new Range(this, 1, 1);
        }

        /// <summary>All cells of the sheet: Cells[row, column], counted from 1.</summary>
        public Range Cells { get; }
    }

    /// <summary>A cell of a sheet, and through its indexer the cells below and right of it.</summary>
    public partial class Range
    {
        internal readonly Worksheet ws;
        internal readonly int row, col;

        internal Range(Worksheet ws, int row, int col)
        {
            this.ws = ws;
            this.row = row;
            this.col = col;
        }

        /// <summary>The cell at row, column counted from this one; setting it sets its value.</summary>
        public dynamic this[object RowIndex, object ColumnIndex]
        {
            get => new Range(ws, row + System.Convert.ToInt32(RowIndex) - 1, col + System.Convert.ToInt32(ColumnIndex) - 1);
            set
            {
                Range cell = this[RowIndex, ColumnIndex];
                cell.Value2 = value is Range r ? r.Value2 : (object)value;
            }
        }

        /// <summary>
        /// The cell's value: null when empty, a double for a number, else a string or bool.
        /// Setting it writes the workbook to its file.
        /// </summary>
        public object Value2
        {
            get
            {
                ICell c = ws.sheet.GetRow(row - 1)?.GetCell(col - 1);
                if (c == null) return null;
                CellType type = c.CellType == CellType.Formula ? c.CachedFormulaResultType : c.CellType;
                switch (type)
                {
                    case CellType.Numeric: return c.NumericCellValue;
                    case CellType.String: return c.StringCellValue;
                    case CellType.Boolean: return c.BooleanCellValue;
                    default: return null;
                }
            }
            set
            {
                IRow r = ws.sheet.GetRow(row - 1) ?? ws.sheet.CreateRow(row - 1);
                ICell c = r.GetCell(col - 1) ?? r.CreateCell(col - 1);
                if (value == null) c.SetBlank();
                else if (value is bool b) c.SetCellValue(b);
                else if (value is string s) c.SetCellValue(s);
                else if (value is System.DateTime d) c.SetCellValue(d.ToOADate());
                else c.SetCellValue(System.Convert.ToDouble(value));
                ws.owner.Store();
            }
        }
    }
}
