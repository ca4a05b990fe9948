using System;
using System.Runtime.InteropServices;

namespace DataLibrary.UtilityLibrary
{
    public class NativeMessageBox
    {
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern MessageBoxResult MessageBox(IntPtr hWnd, String text, String caption, uint options);

        private const uint MbTopmost = 0x00040000;
        private static bool _isShowing;

        /// <summary>
        /// Shows a native messagebox which is always on top.
        /// </summary>
        /// <param name="hWnd">Handle of the parent window. Can be null.</param>
        /// <param name="text">Text of the messagebox</param>
        /// <param name="caption">Caption of the messagebox</param>
        /// <returns></returns>
        public static MessageBoxResult ShowMessageBox(IntPtr hWnd, String text, String caption)
        {
            if (_isShowing)
                return MessageBoxResult.Ok;

            _isShowing = true;
            MessageBoxResult result = MessageBox(hWnd, text, caption, MbTopmost); 
            _isShowing = false;

            return result;
        }
    }
}
