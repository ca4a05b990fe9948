using System.Runtime.InteropServices;

namespace DataLibrary.ObjectDumper
{
    public static class Logger
    {
        [DllImport("user32.dll", EntryPoint = "GetProcessWindowStation", ExactSpelling = true)]
        public static extern System.IntPtr GetProcessWindowStation();

        // Get the windows station from the current process and check if it is a user interactive desktop
        public static bool UserInteractive
        {
            get { return LoggerInternal.GetUserInteractive(); }
        }

        // Write to event log
        // if windows station is user interactive an Exception with the given message is thrown instead.
        public static void LogMessage(string message)
        {
            string source = System.Environment.GetCommandLineArgs()[0];
            LogMessage(message, source, null);
        }

        // Write to event log
        // if windows station is user interactive an Exception with the given message is thrown instead.
        public static void LogMessage(string message, object sourceObject)
        {
            string source = System.Environment.GetCommandLineArgs()[0];
            LogMessage(message, source, sourceObject);
        }

        public static void LogMessage(string message, string source, object sourceObject)
        {
            LoggerInternal.LogMessageInternal(ref message, ref source, sourceObject);
        }

    }
}
