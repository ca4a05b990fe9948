/*
 * Exposes one shared IBrowserVersionPatcher, created once as a BrowserVersionPatcherInternal,
 * through the static Instance property.
 */
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;
using WebBrowserLibrary.Internals;

namespace WebBrowserLibrary.Utility
{
    public class BrowserVersionPatcher
    {
        public BrowserVersionPatcher()
        {

        }

        static public IBrowserVersionPatcher Instance { get; } = new BrowserVersionPatcherInternal();
    }
}
