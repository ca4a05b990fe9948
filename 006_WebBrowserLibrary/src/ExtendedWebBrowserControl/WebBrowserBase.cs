using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;

namespace WebBrowserLibrary.ExtendedWebBrowserControl;

/// <summary>
/// A WebBrowser whose site answers the browser's IHttpSecurity and IWindowForBindingUI service
/// queries; with ignoreSslErrors true every certificate problem is let through.
/// </summary>
public class WebBrowserBase : WebBrowser
{
    private readonly bool _ignoreSslErrors;

    public WebBrowserBase(bool ignoreSslErrors)
    {
        _ignoreSslErrors = ignoreSslErrors;
    }

    protected override WebBrowserSiteBase CreateWebBrowserSiteBase()
    {
        return new SecurityWebBrowserSite(this);
    }

    private class SecurityWebBrowserSite(WebBrowserBase host) : WebBrowserSite(host), UCOMIServiceProvider, IHttpSecurity, IWindowForBindingUI
    {
        private const int S_OK = 0;
        private const int S_FALSE = 1;
        private const int E_NOINTERFACE = unchecked((int)0x80004002);

        public int QueryService(ref Guid guidService, ref Guid riid, out IntPtr ppvObject)
        {
            foreach (var service in new[] { typeof(IHttpSecurity), typeof(IWindowForBindingUI) })
            {
                if (guidService == service.GUID && riid == service.GUID)
                {
                    ppvObject = Marshal.GetComInterfaceForObject(this, service);
                    return S_OK;
                }
            }

            ppvObject = IntPtr.Zero;
            return E_NOINTERFACE;
        }

        public int GetWindow(ref Guid rguidReason, ref IntPtr phwnd)
        {
            phwnd = host.Handle;
            return S_OK;
        }

        // S_OK ignores the problem; S_FALSE leaves it to the browser's default handling.
        public int OnSecurityProblem(uint dwProblem)
        {
            return host._ignoreSslErrors ? S_OK : S_FALSE;
        }
    }
}
