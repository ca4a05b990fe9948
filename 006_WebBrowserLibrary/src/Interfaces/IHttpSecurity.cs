using System;
using System.Runtime.InteropServices;

namespace WebBrowserLibrary.Interfaces
{
    /// <summary>
    /// The public method names for this interface must be as they  
    /// appear the Platform SDK not as they appear in MSHTMLHOST.H.
    /// </summary>
    [Guid("79eac9d7-bafa-11ce-8c82-00aa004ba90b")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport, ComVisible(true)]
    public interface IHttpSecurity
    {
        /// <summary>
        /// GetWindow is declared first because COM vtable order must match; PreserveSig returns the
        /// HRESULT as int instead of throwing.
        /// </summary>
        [PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetWindow([In] ref Guid rguidReason, [In, Out] ref IntPtr phwnd);
        [PreserveSig]
        int OnSecurityProblem([In, MarshalAs(UnmanagedType.U4)] uint dwProblem);
    }
}
