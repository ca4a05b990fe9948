/*
 * Declares waits on a WinForms WebBrowser control, for page load or a given number of seconds.
 */
using System.Windows.Forms;

namespace WebBrowserLibrary.Interfaces
{
    public interface IBrowserWaiter
    {
        string WaitForPageLoad(WebBrowser browserControl);

        string WaitForSeconds(WebBrowser browserControl, int seconds);
    }
}
