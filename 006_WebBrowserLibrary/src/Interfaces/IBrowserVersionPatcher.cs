/*
 * Declares disposable operations for patching the Internet Explorer version, ending a browser
 * session and suppressing cookie persistence.
 */
using System;
using WebBrowserLibrary.Model;

namespace WebBrowserLibrary.Interfaces
{
    public interface IBrowserVersionPatcher : IDisposable
    {
        void PatchInternetExplorerVersion();

        /// <summary>
        /// Overload that takes an explicit IeVersion value instead of choosing one itself.
        /// </summary>
        void PatchInternetExplorerVersion(IeVersion regVal);
        bool EndBrowserSession();
        bool SupressCookiePersist();
    }
}
