/*
 * Shows a message box through reflection on an already loaded System.Windows.Forms assembly, then
 * closes it after five seconds by posting WM_CLOSE to the first window whose title matches the
 * caption.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Timers;

namespace DataLibrary.WindowsForms
{
    public class MessageBoxHelper
    {
        /// <summary>
        /// Use this function to display a message box autoclosing after 5 seconds
        /// </summary>
        /// <param name="message"></param>
        /// <param name="caption"></param>
        public static void ShowAutoClosingMessageBox(string message, string caption)
        {
            //Autoclosing the popup
            Timer timerMsgBox = new Timer(5000) {AutoReset = false};
            // Runs once on a thread-pool thread because AutoReset is false; if no window with that
            // caption exists, the handle is zero and nothing is posted.
            timerMsgBox.Elapsed += (sender, e) =>
            {
                IntPtr hWnd = FindWindowByCaption(IntPtr.Zero, caption);
                if (hWnd.ToInt32() != 0)
                    PostMessage(hWnd, WM_CLOSE, 0, 0);
            };
            // Started before Show because Show blocks until the box closes, so the five seconds
            // count from here.
            timerMsgBox.Enabled = true;
            
            //Showing the message
            string assemblyName = "System.Windows.Forms";
            Assembly loadedAssembly = GetLoadedAssembly(assemblyName);
            if (loadedAssembly != null)
            {
                Type type = loadedAssembly.GetType(assemblyName + ".MessageBox");
                if (type != null)
                {
                    MethodInfo methodInfo = type.GetMethod("Show", new Type[] {typeof(string), typeof(string)});
                    if (methodInfo != null)
                    {
                        // Show is static, so the target passed to Invoke is ignored.
                        methodInfo.Invoke(type, new object[] {message, caption});
                    }
                }
            }
        }

        private static Assembly GetLoadedAssembly(string assemblyName)
        {
            foreach (var item in AppDomain.CurrentDomain.GetAssemblies())
            {
                // A prefix match on FullName returns the first match; when none is loaded, no box
                // appears but the timer still runs.
                if (item.FullName.StartsWith(assemblyName))
                    return item;
            }
            return null;
        }

        [DllImport("user32.dll", EntryPoint = "FindWindow", SetLastError = true)]
        static extern IntPtr FindWindowByCaption(IntPtr zeroOnly, string lpWindowName);

        [DllImport("user32.Dll")]
        static extern int PostMessage(IntPtr hWnd, UInt32 msg, int wParam, int lParam);

        const UInt32 WM_CLOSE = 0x0010;
    }
}
