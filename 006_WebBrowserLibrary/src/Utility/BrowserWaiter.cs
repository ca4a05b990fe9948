/*
 * Gives static access to one shared BrowserWaiterInternal as IBrowserWaiter; the private
 * constructor blocks creating BrowserWaiter objects.
 */
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;
using WebBrowserLibrary.Internals;

namespace WebBrowserLibrary.Utility
{
    public class BrowserWaiter
    {
        private BrowserWaiter() { }
        static public IBrowserWaiter Instance { get; } = new BrowserWaiterInternal();
    }
}
