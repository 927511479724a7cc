/*
 * Mirrors the Win32 LOGFONT font description for native calls; sequential layout keeps the field
 * order, and the face name is marshaled inline as a fixed 32-character buffer.
 */
using System.Runtime.InteropServices;

// フォント情報構造体
[StructLayout(LayoutKind.Sequential)]
public class LOGFONT
{
    public const int LF_FACESIZE = 32;
    public int lfHeight;
    public int lfWidth;
    public int lfEscapement;
    public int lfOrientation;
    public int lfWeight;
    public byte lfItalic;
    public byte lfUnderline;
    public byte lfStrikeOut;
    public byte lfCharSet;
    public byte lfOutPrecision;
    public byte lfClipPrecision;
    public byte lfQuality;
    public byte lfPitchAndFamily;
    [MarshalAs(UnmanagedType.ByValTStr, SizeConst = LF_FACESIZE)]
    public string lfFaceName;

    public LOGFONT()
    {
    }
}
