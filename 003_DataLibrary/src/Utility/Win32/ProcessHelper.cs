using System;
using System.Diagnostics;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Provides helper methods related to the IO.Process class
    /// </summary>
    public static class ProcessHelper
    {
        /// <summary>
        /// Gets the name of the current process.
        /// </summary>
        /// <value>The name of the current process.</value>
        public static string CurrentProcessName
        {
            get
            {
                // Everything after the last dot is dropped, so "App.vshost" becomes "App".
                string symbolsProcessName = Process.GetCurrentProcess().ProcessName;
                int dotIndex = symbolsProcessName.LastIndexOf('.');
                return dotIndex < 0 ? symbolsProcessName : symbolsProcessName.Substring(0, dotIndex);
            }
        }

        /// <summary>
        /// Exits if process is running.
        /// </summary>
        public static void ExitIfProcessRunning()
        {
            Process thisProcess = Process.GetCurrentProcess();
            string currentProcessName = thisProcess.ProcessName;
            // The process ends itself on the first other process with the same name or a name
            // differing by ".vshost"; the check is by name only.
            foreach (Process process in Process.GetProcesses())
                if (process.Id != thisProcess.Id)
                    if (process.ProcessName == currentProcessName ||
                        process.ProcessName + ".vshost" == currentProcessName ||
                        process.ProcessName == currentProcessName + ".vshost")
                        thisProcess.Kill();
        }
    }
}
