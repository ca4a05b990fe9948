/*
 * Static class holding one shared PositionHelperInternal, exposed as IPositionHelper through its
 * Instance property.
 */
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;
using WebBrowserLibrary.Internals;

namespace WebBrowserLibrary.Utility
{
    public static class PositionHelper
    {
        static public IPositionHelper Instance { get; } = new PositionHelperInternal();
    }
}
