// Stand-in for the Office core interop (Microsoft.Office.Core), which is not served: the
// tri-state flag that Excel's calls take.
namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0, msoCTrue = 1, msoTriStateToggle = -3, msoTriStateMixed = -2 }
}
