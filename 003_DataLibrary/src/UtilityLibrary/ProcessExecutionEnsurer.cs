/*
 * Starts an executable only when no process with the same name is running. Creating the instance
 * through the static factory is what performs the check and the launch.
 */
using System.Diagnostics;
using System.IO;
using System.ServiceModel;
using System.Threading;

namespace DataLibrary.UtilityLibrary
{
    public class ProcessExecutionEnsurer
    {
        private readonly string _appToLaunch;

        private readonly string _arguments;

        private ProcessExecutionEnsurer(string appToLaunch, string arguments)
        {
            _appToLaunch = appToLaunch;
            _arguments = arguments;

            _StartApplicationIfNotRunning(_appToLaunch, _arguments);
        }

        public static ProcessExecutionEnsurer StartApplicationIfNotRunning(string appToLaunch, string arguments)
        {
            return new ProcessExecutionEnsurer(appToLaunch, arguments);
        }

        private void _StartApplicationIfNotRunning(string appToLaunch, string arguments)
        {
            // A missing executable is ignored silently: no process is started and no error is
            // raised.
            if (!File.Exists(appToLaunch))
            {
                return;
            }

            string processName = Path.GetFileNameWithoutExtension(appToLaunch);
            // Matching is by file name alone, so a Tool.exe running from any folder counts as
            // running.
            Process[] processes = Process.GetProcessesByName(processName);

            if (processes.Length == 0)
            {
                Process process = new Process();
                process.StartInfo.FileName = appToLaunch;
                process.StartInfo.Arguments = arguments;
                process.Start();

                // After a launch the caller is blocked for five seconds to give the new process
                // time to start.
                Thread.Sleep(5000);
            }
        }

    } // of class ProcessExecutionEnsurer
}
