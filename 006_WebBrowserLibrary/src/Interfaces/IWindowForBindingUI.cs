/*
 * Imports the COM IWindowForBindingUI interface by its IID, as an IUnknown-based interface.
 */
using System;
using System.Runtime.InteropServices;

namespace WebBrowserLibrary.Interfaces
{
    [Guid("79eac9d5-bafa-11ce-8c82-00aa004ba90b")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport, ComVisible(true)]
    public interface IWindowForBindingUI
    {
        /// <summary>
        /// PreserveSig keeps the HRESULT as the int result, and the window handle comes back
        /// through phwnd.
        /// </summary>
        [PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetWindow([In] ref Guid rguidReason,
             [In, Out]ref IntPtr phwnd);

    }
}
