// TEMPORARY until 006_TalvaTia builds: the one TalvaTia.SYS member that Lib/ClsDbSql calls.
// Delete this file and reference ../006_TalvaTia/TalvaTia.csproj once it builds.
namespace TalvaTia.SYS
{
    internal static class ClsValue
    {
        public static int StrToInt(string str)
        {
            int.TryParse(str, out int i);
            return i;
        }
    }
}
