using System.Diagnostics;

namespace DataLibrary.Utility.Win32
{
    /// <summary>
    /// Starts a process with standard output and error redirected and returns what it wrote.
    /// </summary>
    public static class ProcessLauncherRedirector
    {
        /// <summary>
        /// Waits up to waitMilliseconds (-1: until it exits) and returns standard output followed
        /// by standard error.
        /// </summary>
        public static string LaunchProcessRedirectingStandardOutputError(ProcessStartInfo processStartInfo, int waitMilliseconds)
        {
            processStartInfo.UseShellExecute = false;
            processStartInfo.RedirectStandardOutput = true;
            processStartInfo.RedirectStandardError = true;
            using (Process process = Process.Start(processStartInfo))
            {
                System.Threading.Tasks.Task<string> output = process.StandardOutput.ReadToEndAsync();
                System.Threading.Tasks.Task<string> error = process.StandardError.ReadToEndAsync();
                if (!process.WaitForExit(waitMilliseconds))
                {
                    return null;
                }
                return output.Result + error.Result;
            }
        }
    }
}
