// Stand-in for the report library (jp.co.systembase.report.component): the paper of a report
// ("paper": type, landscape, width/height for "custom", margin, scale_unit).
using System.Collections;
using System.Collections.Generic;

namespace jp.co.systembase.report.component
{
    public class PaperDesign : DescWrapper
    {
        /// <summary>Paper sizes in millimetres (portrait).</summary>
        static readonly Dictionary<string, decimal[]> Sizes = new Dictionary<string, decimal[]>
        {
            {"a3", new[]{297m, 420m}}, {"a4", new[]{210m, 297m}}, {"a5", new[]{148m, 210m}},
            {"b4", new[]{257m, 364m}}, {"b5", new[]{182m, 257m}}, {"letter", new[]{215.9m, 279.4m}},
            {"legal", new[]{215.9m, 355.6m}}, {"postcard", new[]{100m, 148m}},
        };

        public PaperMarginDesign Margin { get; }

        public PaperDesign(Hashtable desc) : base(desc)
        {
            Margin = new PaperMarginDesign(Child("margin"));
        }

        public Report.EScaleUnit ScaleUnit
        {
            get
            {
                switch ((Desc["scale_unit"] as string ?? "point").ToLower())
                {
                    case "mm": return Report.EScaleUnit.MM;
                    case "inch": return Report.EScaleUnit.INCH;
                    default: return Report.EScaleUnit.POINT;
                }
            }
        }

        public string Type => Desc["type"] as string ?? "a4";
        public bool Landscape => B("landscape");

        /// <summary>The paper's size in the scale unit, turned for landscape.</summary>
        public PaperSizeDesign GetActualSize()
        {
            var s = Size;
            return Landscape ? new PaperSizeDesign(s.Height, s.Width) : s;
        }

        /// <summary>The paper's size in the scale unit, upright.</summary>
        public PaperSizeDesign Size
        {
            get
            {
                decimal w, h;
                if (Sizes.TryGetValue(Type.ToLower(), out var mm))
                {
                    w = ReportUtil.PointTo(ScaleUnit, ReportUtil.ToPoint(Report.EScaleUnit.MM, mm[0]));
                    h = ReportUtil.PointTo(ScaleUnit, ReportUtil.ToPoint(Report.EScaleUnit.MM, mm[1]));
                }
                else
                {
                    w = D("width", ReportUtil.PointTo(ScaleUnit, 595m));
                    h = D("height", ReportUtil.PointTo(ScaleUnit, 842m));
                }
                return new PaperSizeDesign(ReportUtil.Round5(w, -2), ReportUtil.Round5(h, -2));
            }
        }

        /// <summary>The printable region, from the margin's top left, in the scale unit.</summary>
        public Region GetRegion()
        {
            var s = GetActualSize();
            return new Region(0, 0, s.Height - Margin.Top - Margin.Bottom, s.Width - Margin.Left - Margin.Right);
        }
    }

    public class PaperSizeDesign
    {
        public decimal Width, Height;
        public PaperSizeDesign(decimal width, decimal height) { Width = width; Height = height; }
        public PaperSizeDesign ToPoint(PaperDesign paperDesign) =>
            new PaperSizeDesign(ReportUtil.ToPoint(paperDesign.ScaleUnit, Width), ReportUtil.ToPoint(paperDesign.ScaleUnit, Height));
    }

    public class PaperMarginDesign
    {
        public decimal Top, Left, Bottom, Right;
        public PaperMarginDesign(Hashtable desc)
        {
            Top = DescWrapper.Dec(desc["top"], 20m);
            Left = DescWrapper.Dec(desc["left"], 20m);
            Bottom = DescWrapper.Dec(desc["bottom"], 20m);
            Right = DescWrapper.Dec(desc["right"], 20m);
        }
        PaperMarginDesign() { }
        public PaperMarginDesign ToPoint(PaperDesign p)
        {
            var u = p.ScaleUnit;
            return new PaperMarginDesign
            {
                Top = ReportUtil.ToPoint(u, Top), Left = ReportUtil.ToPoint(u, Left),
                Bottom = ReportUtil.ToPoint(u, Bottom), Right = ReportUtil.ToPoint(u, Right)
            };
        }
    }
}
