namespace TalvaTia.SYS
{
    /// <summary>Mathematical constants (used through the alias Math in SolidWorks/ClsSteelC.cs).</summary>
    public class ClsMath
    {
        public const double PI = System.Math.PI;
    }
}
