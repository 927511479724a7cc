/*
 * Parses a comma-separated chart record. It reads scalar parameters and error tolerances from
 * fields 2 to 10, then a run of ChartCount three-component points into XyzList. hVecList is
 * created empty and Set does not touch it.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Geometry
{
    public class Chart
    {
        public int Index = 0;
        public int Id = 0;
        public double BaseParameter = 0.0;
        public double BaseScale = 0.0;
        public int ChartCount = 0;
        public double ChordalError = 0.0;
        public double AngularError = 0.0;
        public double ParameterError1 = 0.0;
        public double ParameterError2 = 0.0;
        public HvecList hVecList = new HvecList();
        public ClsXYZList XyzList = new ClsXYZList();
        public void Set(string str)
        {
            string[] a = str.Split(',');
            Index = ClsValue.StrToInt(a[2]);
            Id = ClsValue.StrToInt(a[3]);
            BaseParameter = ClsValue.StrToDouble(a[4]);
            BaseScale = ClsValue.StrToDouble(a[5]);
            ChartCount = ClsValue.StrToInt(a[6]);
            ChordalError = ClsValue.StrToDouble(a[7]);
            AngularError = ClsValue.StrToDouble(a[8]);
            ParameterError1 = ClsValue.StrToDouble(a[9]);
            ParameterError2 = ClsValue.StrToDouble(a[10]);
            // Clearing first means calling Set again replaces the points instead of adding to
            // them.
            XyzList.Clear();
            for (int i = 0; i < ChartCount; i++)
            {
                ClsXYZ xyz = new ClsXYZ();
                // Each point takes three consecutive fields starting at field 11. Example: with
                // ChartCount 2, point 0 reads fields 11, 12 and 13, and point 1 reads fields 14,
                // 15 and 16. The record therefore needs 11 + 3 × ChartCount fields.
                xyz.x = ClsValue.StrToDouble(a[11 + i * 3]);
                xyz.y = ClsValue.StrToDouble(a[11 + i * 3 + 1]);
                xyz.z = ClsValue.StrToDouble(a[11 + i * 3 + 2]);
                XyzList.Add(xyz);
            }
        }
    }
}
