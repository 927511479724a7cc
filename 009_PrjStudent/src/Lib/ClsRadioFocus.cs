/*
 * Calls the Win32 SystemParametersInfo function to turn on keyboard cues for the whole system, so
 * focus rectangles and access-key underlines are shown. The setting is also written to the user
 * profile, and the change is broadcast.
 */
using System;
using System.Runtime.InteropServices;

namespace PrjStudent.Lib
{
    public class ClsRadioFocus
    {
        private const UInt32 SPI_SETKEYBOARDCUES = 4107;
        private const UInt32 SPIF_UPDATEINIFILE = 0x01;
        private const UInt32 SPIF_SENDWININICHANGE = 0x02;

        [DllImport("user32.dll", EntryPoint = "SystemParametersInfo")]
        public static extern int SystemParametersInfo(UInt32 uiAction, UInt32 uiParam, bool pvParam, UInt32 fWinIni);
        public static int RadioFoucus()
        {
            // Passing true as pvParam enables the cues. The return value is the Win32 result:
            // nonzero on success and zero on failure.
            return SystemParametersInfo(SPI_SETKEYBOARDCUES, 0, true, SPIF_UPDATEINIFILE | SPIF_SENDWININICHANGE);
        }
    }
}
