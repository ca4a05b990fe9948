/*
 * A WebBrowserBase subclass that only passes true to the base constructor.
 */
namespace WebBrowserLibrary.ExtendedWebBrowserControl;

public class WebBrowserNoSslErrors : WebBrowserBase
{
    public WebBrowserNoSslErrors() : base(true)
    {
    }
}
