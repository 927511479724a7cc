/*
 * Converts lengths by a fixed factor of 1000: 2.5 metres gives 2500 millimetres, and back.
 */
namespace TalvaTia.SET
{
    /// <summary>Unit conversion between metres and millimetres.</summary>
    public class ClsScale
    {
        public static double meterToMM(double m)
        {
            return m * 1000.0;
        }

        public static double mmToMeter(double mm)
        {
            return mm / 1000.0;
        }
    }
}
