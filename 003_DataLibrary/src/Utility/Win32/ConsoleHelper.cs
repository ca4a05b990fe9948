using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using DataLibrary.WebForms;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Helpers for Console programs, i.e. directed Streams
    /// </summary>
    public static class ConsoleHelper
    {
        /// <summary>
        /// The STD_ output_ handle
        /// </summary>
        private const int STD_OUTPUT_HANDLE = -11;

        /// <summary>
        /// The STD_ input_ handle
        /// </summary>
        private const int STD_INPUT_HANDLE = -10;

        /// <summary>
        /// The STD_ error_ handle
        /// </summary>
        private const int STD_ERROR_HANDLE = -12;

        /// <summary>
        /// Gets my code page.
        /// </summary>
        /// <value>My code page.</value>
        public static int MyCodePage
        {
            // The code page is kept in application state and defaults to the system ANSI code page
            // on first read.
            get
            {
                if (HttpContextInternal.Application["MyCodePage"] == null)
                    HttpContextInternal.Application["MyCodePage"] = Encoding.Default.CodePage;
                return (int)HttpContextInternal.Application["MyCodePage"];
            }
            set { HttpContextInternal.Application["MyCodePage"] = value; }
        }

        /// <summary>
        /// Gets the std handle.
        /// </summary>
        /// <param name="nStdHandle">The n std handle.</param>
        /// <returns>
        /// The standard device handle.
        /// </returns>
        [DllImport("kernel32.dll", EntryPoint = "GetStdHandle",
            SetLastError = true, CharSet = CharSet.Auto, CallingConvention = CallingConvention.StdCall)]
        private static extern IntPtr GetStdHandle(int nStdHandle);

        /// <summary>
        /// Sets the std handle.
        /// </summary>
        /// <param name="nStdHandle">The std handle.</param>
        /// <param name="handle">The handle.</param>
        [DllImport("kernel32.dll", EntryPoint = "SetStdHandle")]
        private static extern void SetStdHandle(int nStdHandle, IntPtr handle);

        /// <summary>
        /// Alocs the console.
        /// </summary>
        /// <returns></returns>
        [DllImport("kernel32.dll",
            EntryPoint = "AllocConsole",
            SetLastError = true,
            CharSet = CharSet.Auto,
            CallingConvention = CallingConvention.StdCall)]
        private static extern int AllocConsole();

        /// <summary>
        /// Allocates the console.
        /// </summary>
        public static void AllocateConsole()
        {
            // The AllocConsole result is not checked, so a process that already has a console goes
            // on with its existing handles.
            AllocConsole();
            IntPtr stdHandle = GetStdHandle(STD_INPUT_HANDLE);
            IntPtr defaultHandle = GetStdHandle(STD_OUTPUT_HANDLE);
            IntPtr errorHandle = GetStdHandle(STD_ERROR_HANDLE);
            // Input stays on the native handle; output and error are rewrapped so Console writes
            // reach the new console.
            SetStandardReader(stdHandle);
            Console.SetOut(GetStandardWriter(defaultHandle));
            Console.SetError(GetStandardWriter(errorHandle));
        }

        /// <summary>
        /// Gets the standard writer.
        /// </summary>
        /// <param name="handle">The handle.</param>
        /// <returns></returns>
        private static StreamWriter GetStandardWriter(IntPtr handle)
        {
            // The SafeFileHandle owns the standard handle, so disposing this writer closes it.
            FileStream fileStream = new FileStream(new Microsoft.Win32.SafeHandles.SafeFileHandle(handle, true),
                                                   FileAccess.Write);
            Encoding encoding = Encoding.GetEncoding(MyCodePage);
            // AutoFlush makes each write appear at once with no explicit flush.
            StreamWriter writer = new StreamWriter(fileStream, encoding) {AutoFlush = true};
            return writer;
        }

        /// <summary>
        /// Sets the standard reader.
        /// </summary>
        /// <param name="handle">The handle.</param>
        private static void SetStandardReader(IntPtr handle)
        {
            SetStdHandle(STD_INPUT_HANDLE, handle);
        }
    }
}
