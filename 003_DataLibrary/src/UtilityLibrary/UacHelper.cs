using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Principal;
using System.Threading;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Checks whether the process is elevated and starts programs with the "runas" verb.
    /// </summary>
    public class UacHelper
    {
        /// <summary>
        /// WM_SYSCOMMAND sent with SC_MINIMIZE as wParam minimizes a window as its system menu
        /// would.
        /// </summary>
        public const int WmSyscommand = 0x112;
        public const int ScMinimize = 0xF020;

        [DllImport("User32.DLL", SetLastError = false)]
        public static extern int SendMessage(IntPtr hWnd, uint Msg, int wParam, int lParam);


        /// <summary>
        /// Indica se il processo e' gia' elevato
        /// </summary>

        public static bool IsAdministrator()
        {
            var identity = WindowsIdentity.GetCurrent();
            if (identity == null)
                return false;
            var principal = new WindowsPrincipal(identity);
            return principal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        /// <summary>
        /// Se il processo corrente non e' elevato, ne lancia uno nuovo con credenziali elevate
        /// e termina il processo corrente.
        /// Se il new process veniva messo in background erroneamente non li killava con il ctrl+c
        /// 
        /// metodo che e' contenuto nella classe insieme a IsAdministrator
        /// </summary>
        public static void EnsureRunAsAdministrator(string fileName, string[] commandLineArgs, DisplayMessageDelegate displayMessage, bool waitForExit, Dictionary<string, WritableTuplet<string, WritableTuplet<string, string>[]>> clickDictionary)
        {
            // With a debugger attached, execution stops here before any relaunch.
            if (Debugger.IsAttached)
            {
                Debugger.Break();
			}

            if (!IsAdministrator())
            {
                // The current process exits with code 0 only when a child was started; otherwise
                // it carries on without elevation.
                var process = RunAsAdministrator(fileName, true, null, commandLineArgs, clickDictionary);

                if (waitForExit)
                {
                    process.WaitForExit();
                }

                // Exit process only if really needed
				if( process != null )
					Environment.Exit(0);
            }
        }

        public static Process RunAsAdministrator(string fileName, bool dontShowMinimized, string workingPath, string[] commandLineArgs, Dictionary<string, WritableTuplet<string, WritableTuplet<string, string>[]>> clickDictionary, string domain = null, string username = null, string password = null)
        {
            // Replacing ".vshost.exe" starts the real executable when running under the Visual
            // Studio hosting process.
            var startInfo = new ProcessStartInfo(fileName.Replace(".vshost.exe", ".exe"));
            if (dontShowMinimized)
            {
                startInfo.WindowStyle = ProcessWindowStyle.Normal;
            }
            else
            {
                startInfo.WindowStyle = ProcessWindowStyle.Minimized;
            }
            startInfo.UseShellExecute = false;

            var finalCommandLineArgs = commandLineArgs;
            var parent = ProcessExtensions.Parent(Process.GetCurrentProcess());
            var args = new List<string>(finalCommandLineArgs);
            // The first element is dropped as the program path; an empty array makes RemoveAt
            // throw.
            args.RemoveAt(0);
            finalCommandLineArgs = args.ToArray();
            // Arguments are joined with single spaces; those containing a space are quoted. For example
            // {"app.exe","/a","b c"} with parent 1234 gives "/a "b c" /ParentProcess:1234".
            startInfo.Arguments = String.Join(" ", finalCommandLineArgs.Select(a => a.Contains(" ") ? "\"" + a + "\"" : a)) + (parent != null ? " /ParentProcess:" + parent.Id.ToString() : "");

            startInfo.UseShellExecute = true;
            // The "runas" verb asks for elevation and takes effect only with shell execute on.
            startInfo.Verb = "runas";

            if (workingPath != null)
            {
                startInfo.WorkingDirectory = workingPath;
                startInfo.UseShellExecute = true;
                startInfo.WindowStyle = ProcessWindowStyle.Hidden;
            }

            var process = Process.Start(startInfo);

            var securePassword = new SecureString();

            if (!string.IsNullOrEmpty(username) && password != null)
            {
                process.StartInfo.Domain = string.IsNullOrEmpty(domain) ? Environment.GetEnvironmentVariable("COMPUTERNAME") : domain;
                process.StartInfo.UserName = username;
                for (var i = 0; i < password.Length; i++)
                {
                    securePassword.AppendChar(password[i]);
                }
                process.StartInfo.Password = securePassword;
            }

            if (workingPath != null)
            {
                var windowHandle = process.MainWindowHandle;

                ButtonClicker.Start(clickDictionary);
                // The clicker runs for a fixed 500 ms after the start.
                Thread.Sleep(500);
                ButtonClicker.Stop();

                // Questo secondo metodo (DLL User32) anche se chiamato senza nascondere/minimizzare la shell in powershell causa errore se chiamato prima del Console.ReadKey()
                SendMessage(windowHandle, WmSyscommand, ScMinimize, 0);
            }

            return process;
        }
    }

    internal class Win32Helper
    {
        /// <summary>
        /// Style bits to test or mask in the value that GetWindowLong returns for GwlStyle.
        /// </summary>
        public const uint WsBorder = 0x00800000;
        public const uint WsThickframe = 0x00040000;
        public const int GwlId = -12;     //The window identifier
        public const int GwlStyle = -16;  //The window styles. For the possible window styles, see the CreateWindow function. 
        public const int GwlExstyle = -20;  //The extended window styles. For the possible window styles, see the CreateWindowEx  function.

        [DllImport("User32.dll")]
        public static extern bool SetCursorPos(int x, int y);

        [DllImport("user32.dll", SetLastError = true)]
        public static extern uint GetWindowLong(IntPtr hWnd, int nIndex);

        [DllImport("user32.dll", SetLastError = false)]
        public static extern int SetWindowLong(IntPtr hWnd, int nIndex, uint dwNewLong);
    }
}
