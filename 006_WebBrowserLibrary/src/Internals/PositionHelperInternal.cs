using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;

namespace WebBrowserLibrary.Internals;

// An element's offset from the top left of its document: its own offset plus that of each
// offset parent.
internal class PositionHelperInternal : IPositionHelper
{
    public int GetOffsetX(HtmlElement el)
    {
        int x = 0;
        for (var element = el; element != null; element = element.OffsetParent)
            x += element.OffsetRectangle.Left;
        return x;
    }

    public int GetOffsetY(HtmlElement el)
    {
        int y = 0;
        for (var element = el; element != null; element = element.OffsetParent)
            y += element.OffsetRectangle.Top;
        return y;
    }
}
