using System;
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;

namespace WebBrowserLibrary.Internals;

internal class BrowserWaiterInternal : IBrowserWaiter
{
    private const int PageLoadTimeoutSeconds = 30;

    // Returns once the page has finished loading (the completion of the browser's own address, not
    // of one of its frames), or after PageLoadTimeoutSeconds; gives the page's HTML.
    public string WaitForPageLoad(WebBrowser browserControl)
    {
        bool loaded = false;
        WebBrowserDocumentCompletedEventHandler completed = (sender, e) => loaded = loaded || e.Url == browserControl.Url;
        browserControl.DocumentCompleted += completed;
        try
        {
            Wait(PageLoadTimeoutSeconds, () => loaded);
        }
        finally
        {
            browserControl.DocumentCompleted -= completed;
        }

        return browserControl.DocumentText;
    }

    // Lets the browser work for the given seconds; gives the page's HTML then.
    public string WaitForSeconds(WebBrowser browserControl, int seconds)
    {
        Wait(seconds, () => false);
        return browserControl.DocumentText;
    }

    // Pumps the UI messages until done or the one-shot timer has fired.
    private static void Wait(int seconds, Func<bool> done)
    {
        bool elapsed = false;
        var timer = new TimerUtilityInternal(seconds, () => elapsed = true);
        try
        {
            while (!elapsed && !done())
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }
        finally
        {
            timer.Timer.Dispose();
        }
    }
}
