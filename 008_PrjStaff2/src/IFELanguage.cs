/*
 * Declares a COM interface that is bound by vtable layout, so these signatures and their order
 * must match the native interface exactly.
 */
using System;
using System.Runtime.InteropServices;

namespace PrjStaff2
{
    /// <summary>
    /// The Guid is the interface identifier the runtime uses when it queries the COM object for
    /// this interface.
    /// </summary>
    [ComImport]
    [Guid("019F7152-E6DB-11d0-83C3-00C04FDDB82E")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IFELanguage
    {
        /// <summary>
        /// Methods are dispatched by slot position, so inserting or reordering members would call
        /// the wrong native function.
        /// </summary>
        int Open();
        int Close();
        int GetJMorphResult(uint dwRequest, uint dwCMode, int cwchInput,
            [MarshalAs(UnmanagedType.LPWStr)] string pwchInput, IntPtr pfCInfo, out object ppResult);
        int GetConversionModeCaps(ref uint pdwCaps);
        /// <summary>
        /// start and length select a span of the input text, and the result comes back as a BSTR.
        /// </summary>
        int GetPhonetic([MarshalAs(UnmanagedType.BStr)] string @string, int start,
            int length, [MarshalAs(UnmanagedType.BStr)] out string result);
        int GetConversion([MarshalAs(UnmanagedType.BStr)] string @string, int start,
            int length, [MarshalAs(UnmanagedType.BStr)] out string result);
    }
}
