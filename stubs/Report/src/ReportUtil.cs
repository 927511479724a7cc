// Stand-in for the report library (jp.co.systembase.report): unit conversion and rounding.
using System;

namespace jp.co.systembase.report
{
    public static class ReportUtil
    {
        /// <summary>Points per unit: 1 mm = 72/25.4 pt, 1 inch = 72 pt, 1 pixel (96 dpi) = 0.75 pt.</summary>
        public static decimal PointsPer(Report.EScaleUnit unit)
        {
            switch (unit)
            {
                case Report.EScaleUnit.MM: return 72m / 25.4m;
                case Report.EScaleUnit.INCH: return 72m;
                case Report.EScaleUnit.PIXCEL: return 0.75m;
                default: return 1m;
            }
        }

        public static decimal ToPoint(Report.EScaleUnit unit, decimal v) => v * PointsPer(unit);
        public static decimal PointTo(Report.EScaleUnit unit, decimal v) => v / PointsPer(unit);

        static decimal Scale(int digits) => (decimal)Math.Pow(10, digits);

        /// <summary>Rounds half away from zero to a multiple of 10^digits (digits -2: two decimals).</summary>
        public static decimal Round5(decimal v, int digits) => Math.Round(v / Scale(digits), MidpointRounding.AwayFromZero) * Scale(digits);
        public static decimal RoundUp2(decimal v, int digits) => Math.Ceiling(v / Scale(digits)) * Scale(digits);
        public static decimal RoundDown(decimal v, int digits) => Math.Floor(v / Scale(digits)) * Scale(digits);
    }
}
