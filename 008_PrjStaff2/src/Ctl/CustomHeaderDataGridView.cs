/*
 * A grid whose column header area is split into ColumnHeaderRowCount rows of equal height.
 * HeaderCells spanning rows and columns are drawn over that area. Painting takes two passes.
 * OnCellPainting first draws each column's own caption, but only in the header rows no merged cell
 * covers. OnPaint then draws every merged cell on top, clipped to the header band. Both passes go
 * through DrawCell, so borders and alignment match. Changing a column's width or scrolling
 * repaints the whole grid, because a merged cell spans several columns and its rectangle must be
 * rebuilt.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PrjStaff2.Ctl
{
    /// <summary>
    /// 列ヘッダーを複数行にし、HeaderCellでセルを結合して表示するデータ グリッド ビュー
    /// </summary>
    class CustomHeaderDataGridView : Converter.Ctl.DataGridViewEx
    {
        /// <summary>
        /// ヘッダーセルの罫線
        /// </summary>
        public enum HeaderCellBorderStyle
        {
            SingleLine,
            None,
        }

        private int _columnHeaderRowCount = 1;
        private int _columnHeaderRowHeight = 17;
        private readonly List<HeaderCell> _headerCells = new List<HeaderCell>();

        public CustomHeaderDataGridView()
        {
            this.DoubleBuffered = true;
        }

        /// <summary>ヘッダーセルの罫線</summary>
        [Category("列ヘッダー")]
        public HeaderCellBorderStyle ColumnHeaderBorderStyle { get; set; } = HeaderCellBorderStyle.SingleLine;

        /// <summary>列ヘッダーの行数</summary>
        [Category("列ヘッダー")]
        public int ColumnHeaderRowCount
        {
            get { return _columnHeaderRowCount; }
            // Both setters keep the value at 1 or more and set ColumnHeadersHeight to rows times
            // row height. For example, 3 rows of 17 px give 51.
            set { _columnHeaderRowCount = Math.Max(1, value); ColumnHeadersHeight = _columnHeaderRowCount * _columnHeaderRowHeight; }
        }

        /// <summary>列ヘッダー1行の高さ</summary>
        [Category("列ヘッダー")]
        public int ColumnHeaderRowHeight
        {
            get { return _columnHeaderRowHeight; }
            set { _columnHeaderRowHeight = Math.Max(1, value); ColumnHeadersHeight = _columnHeaderRowCount * _columnHeaderRowHeight; }
        }

        /// <summary>結合ヘッダーセル</summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<HeaderCell> HeaderCells
        {
            get { return _headerCells; }
        }

        /// <summary>
        /// 列ヘッダーは、結合セルに覆われない行にその列の見出しを描く
        /// </summary>
        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            base.OnCellPainting(e);
            // Only column header cells are taken over, and only once merged cells exist; in every
            // other case the base drawing stands.
            if (e.Handled || e.RowIndex != -1 || e.ColumnIndex < 0 || _headerCells.Count == 0) return;

            e.PaintBackground(e.CellBounds, false);
            // These are the header rows of this column that no merged cell covers. For example,
            // with 3 header rows and a merged cell over row 0, free is {1, 2}.
            int[] free = Enumerable.Range(0, _columnHeaderRowCount).Where(r => !_headerCells.Any(h => Covers(h, r, e.ColumnIndex))).ToArray();
            if (free.Length > 0)
            {
                // The caption fills from the first free row to the last. A covered row in between,
                // as in free {0, 2}, is painted over later by OnPaint.
                Rectangle rect = new Rectangle(e.CellBounds.X, e.CellBounds.Y + free.Min() * _columnHeaderRowHeight,
                    e.CellBounds.Width, (free.Max() - free.Min() + 1) * _columnHeaderRowHeight);
                DrawCell(e.Graphics, rect, Convert.ToString(e.FormattedValue), e.CellStyle.BackColor, e.CellStyle.ForeColor, e.CellStyle.Font, e.CellStyle.Alignment, e.CellStyle.WrapMode);
            }
            // Marking the cell handled stops the default header drawing, which would otherwise
            // draw over the whole header height.
            e.Handled = true;
        }

        /// <summary>
        /// 結合セルを列ヘッダーの上に描く
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!ColumnHeadersVisible) return;
            DataGridViewCellStyle style = ColumnHeadersDefaultCellStyle;
            foreach (HeaderCell h in _headerCells)
            {
                Rectangle rect = Rectangle.Empty;
                // The merged cell's rectangle is the union of its columns that are visible and on
                // screen. A span running past the last column is cut short, and hidden or
                // scrolled-off columns, whose display width is zero, are skipped.
                for (int c = h.Column; c < h.Column + h.ColumnSpan && c < Columns.Count; c++)
                {
                    if (c < 0 || !Columns[c].Visible) continue;
                    Rectangle r = GetCellDisplayRectangle(c, -1, false);
                    if (r.Width == 0) continue;
                    rect = rect.IsEmpty ? r : Rectangle.Union(rect, r);
                }
                // A merged cell with none of its columns on screen is not drawn.
                if (rect.IsEmpty) continue;
                // Its vertical place comes from Row and RowSpan times the row height. For example,
                // Row 1 and RowSpan 2 at 17 px start 17 px down and are 34 px high.
                rect = new Rectangle(rect.X, rect.Y + h.Row * _columnHeaderRowHeight, rect.Width, h.RowSpan * _columnHeaderRowHeight);
                // The clip keeps the merged cell inside the column header band and off the row
                // headers.
                e.Graphics.SetClip(new Rectangle(RowHeadersVisible ? RowHeadersWidth : 0, 0, ClientSize.Width, ColumnHeadersHeight));
                DrawCell(e.Graphics, rect, h.Text,
                    h.BackgroundColor.IsEmpty ? style.BackColor : h.BackgroundColor,
                    h.ForeColor.IsEmpty ? style.ForeColor : h.ForeColor,
                    style.Font ?? Font,
                    h.TextAlign == DataGridViewContentAlignment.NotSet ? style.Alignment : h.TextAlign,
                    h.WrapMode);
                e.Graphics.ResetClip();
            }
        }

        /// <summary>
        /// Monoは行の継承スタイルにフォントを入れないので、行番号を描くハンドラーのためにグリッドのフォントを入れる
        /// </summary>
        protected override void OnRowPostPaint(DataGridViewRowPostPaintEventArgs e)
        {
            if (e.InheritedRowStyle.Font == null)
            {
                e.InheritedRowStyle.Font = DefaultCellStyle.Font ?? Font;
            }
            base.OnRowPostPaint(e);
        }

        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            Invalidate();
        }

        protected override void OnScroll(ScrollEventArgs e)
        {
            base.OnScroll(e);
            Invalidate();
        }

        private static bool Covers(HeaderCell h, int row, int column)
        {
            // Row and column ranges are half-open: a cell at Row 1 with RowSpan 2 covers rows 1
            // and 2.
            return row >= h.Row && row < h.Row + h.RowSpan && column >= h.Column && column < h.Column + h.ColumnSpan;
        }

        private void DrawCell(Graphics g, Rectangle rect, string text, Color back, Color fore, Font font, DataGridViewContentAlignment align, DataGridViewTriState wrap)
        {
            using (Brush brush = new SolidBrush(back.IsEmpty ? SystemColors.Control : back))
            {
                g.FillRectangle(brush, rect);
            }
            if (ColumnHeaderBorderStyle == HeaderCellBorderStyle.SingleLine)
            {
                using (Pen pen = new Pen(GridColor))
                {
                    // The border is drawn one pixel up and to the left, so neighbouring cells
                    // share lines rather than doubling them.
                    g.DrawRectangle(pen, rect.X - 1, rect.Y - 1, rect.Width, rect.Height);
                }
            }
            // WrapMode True wraps words; NotSet or False keep one line and end with an ellipsis.
            TextFormatFlags flags = TextFormatFlags.EndEllipsis | (wrap == DataGridViewTriState.True ? TextFormatFlags.WordBreak : TextFormatFlags.SingleLine);
            string alignName = align.ToString();
            // Vertical and horizontal flags come from the start and end of the alignment's name.
            // NotSet matches neither, so it is centred both ways, like MiddleCenter.
            flags |= alignName.StartsWith("Top") ? TextFormatFlags.Top : alignName.StartsWith("Bottom") ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter;
            flags |= alignName.EndsWith("Left") ? TextFormatFlags.Left : alignName.EndsWith("Right") ? TextFormatFlags.Right : TextFormatFlags.HorizontalCenter;
            TextRenderer.DrawText(g, text, font ?? Font, rect, fore.IsEmpty ? ForeColor : fore, flags);
        }
    }
}
