namespace TalvaTia.SYS
{
    /// <summary>ClsValue's lenient parsing as a string extension ("12.5".StrToDouble()).</summary>
    public static class ClsValueExt
    {
        public static double StrToDouble(this string str)
        {
            return ClsValue.StrToDouble(str);
        }
    }
}
