/*
 * Declares how horizontal and vertical offsets are obtained for an HtmlElement.
 */
using System.Windows.Forms;

namespace WebBrowserLibrary.Interfaces
{
    public interface IPositionHelper
    {
        int GetOffsetX(HtmlElement el);
        int GetOffsetY(HtmlElement el);
    }
}
