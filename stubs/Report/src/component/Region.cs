// Stand-in for the report library (jp.co.systembase.report.component): a rectangle of the page
// in the design's unit, with limits for growing contents.
using System;

namespace jp.co.systembase.report.component
{
    public class Region
    {
        public decimal Top, Left, Bottom, Right;
        public decimal MaxBottom, MaxRight;

        public Region() { }

        public Region(decimal top, decimal left, decimal bottom, decimal right)
        {
            Top = top; Left = left; Bottom = bottom; Right = right;
            MaxBottom = bottom; MaxRight = right;
        }

        public Region(Region r)
        {
            Top = r.Top; Left = r.Left; Bottom = r.Bottom; Right = r.Right;
            MaxBottom = r.MaxBottom; MaxRight = r.MaxRight;
        }

        public decimal GetWidth() => Right - Left;
        public decimal GetHeight() => Bottom - Top;

        public Region GetMergedRegion(Region r)
        {
            var m = new Region(Math.Min(Top, r.Top), Math.Min(Left, r.Left), Math.Max(Bottom, r.Bottom), Math.Max(Right, r.Right));
            m.MaxBottom = Math.Max(MaxBottom, r.MaxBottom);
            m.MaxRight = Math.Max(MaxRight, r.MaxRight);
            return m;
        }

        /// <summary>The region in points, for drawing.</summary>
        public Region ToPointScale(ReportDesign reportDesign)
        {
            var u = reportDesign.PaperDesign.ScaleUnit;
            var r = new Region(ReportUtil.ToPoint(u, Top), ReportUtil.ToPoint(u, Left), ReportUtil.ToPoint(u, Bottom), ReportUtil.ToPoint(u, Right));
            r.MaxBottom = ReportUtil.ToPoint(u, MaxBottom);
            r.MaxRight = ReportUtil.ToPoint(u, MaxRight);
            return r;
        }

        public override string ToString() => "(" + Left + "," + Top + ")-(" + Right + "," + Bottom + ")";
    }
}
