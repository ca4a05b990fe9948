/*
 * Imports the COM service-provider interface by its IID. An object can then be asked for a service
 * by service GUID and interface ID.
 */
using System;
using System.Runtime.InteropServices;

namespace WebBrowserLibrary.Interfaces
{
   /// <summary>
   /// PreserveSig returns the HRESULT as an int instead of throwing, and the raw interface pointer
   /// comes back in ppvObject.
   /// </summary>
   [
   ComImport,
   Guid("6D5140C1-7436-11CE-8034-00AA006009FA"),
   InterfaceType(ComInterfaceType.InterfaceIsIUnknown)
]
    public interface UCOMIServiceProvider
    {
        /// <summary>
        /// QueryService
        /// </summary>
        [PreserveSig]
        [return: System.Runtime.InteropServices.MarshalAs(UnmanagedType.I4)]
        int QueryService([In]ref Guid guidService, [In]ref Guid riid, out IntPtr ppvObject);
    }
}
