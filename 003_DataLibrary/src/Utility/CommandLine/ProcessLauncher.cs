using System.Diagnostics;
using System.IO;

namespace CommandLine.Utility
{
    /// <summary>
    /// Starts setup packages (msiexec) and programs for SetupUtility.
    /// </summary>
    public static class ProcessLauncher
    {
        public static int InstallMsi(string msiPath, string arguments)
        {
            return RunMsiExec("/i \"" + msiPath + "\" " + arguments);
        }

        public static int UninstallMsi(string msiPath, string arguments)
        {
            return RunMsiExec("/x \"" + msiPath + "\" " + arguments);
        }

        /// <summary>
        /// Starts fileName with standard input and output redirected; with waitForExit the output
        /// is read to the end and the process waited for, else result is null and the caller reads
        /// from process.
        /// </summary>
        public static void LaunchProcess(string fileName, bool waitForExit, string arguments, bool isProcessHidden,
                                         out StreamWriter stdin, out string result, out Process process)
        {
            ProcessStartInfo startInfo = new ProcessStartInfo(fileName, arguments ?? "")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                CreateNoWindow = isProcessHidden,
                WindowStyle = isProcessHidden ? ProcessWindowStyle.Hidden : ProcessWindowStyle.Normal
            };
            process = Process.Start(startInfo);
            stdin = process.StandardInput;
            result = null;
            if (waitForExit)
            {
                result = process.StandardOutput.ReadToEnd();
                process.WaitForExit();
            }
        }

        private static int RunMsiExec(string arguments)
        {
            using (Process process = Process.Start(new ProcessStartInfo("msiexec", arguments) { UseShellExecute = false }))
            {
                process.WaitForExit();
                return process.ExitCode;
            }
        }
    }
}
