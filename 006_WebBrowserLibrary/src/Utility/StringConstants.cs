/*
 * Holds Win32 window class names: ComboBoxEx32, Edit and Button.
 */
namespace WebBrowserLibrary.Utility
{
    internal static class StringConstants
    {
        internal const string WindowTypeCombo = "ComboBoxEx32";
        internal const string WindowTypeEdit = "Edit";
        internal const string WindowTypeButton = "Button";
    }
}
