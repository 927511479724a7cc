/*
 * Holds one static ClsSetData for the whole program; each new instance calls Init on it again.
 */
namespace TalvaTia.SYS
{
    using TalvaTia.SET;

    public class ClsBasicSetData
    {
        public ClsBasicSetData()
        {
            BasicSetData.Init();
        }
        public static ClsSetData BasicSetData = new ClsSetData();
    }
}
