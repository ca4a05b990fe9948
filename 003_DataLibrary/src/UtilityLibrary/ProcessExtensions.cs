using System;
using System.Diagnostics;
using System.IO;
using System.Management;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// The parent of a process (/proc on Linux, WMI Win32_Process on Windows); null when it can't
    /// be found or has ended.
    /// </summary>
    public static class ProcessExtensions
    {
        public static Process Parent(this Process process)
        {
            try
            {
                return Process.GetProcessById(ParentId(process.Id));
            }
            catch (Exception)
            {
                return null;
            }
        }

        private static int ParentId(int processId)
        {
            string statFile = "/proc/" + processId + "/stat";
            if (File.Exists(statFile))
            {
                // The fields after the command name, which is in parentheses: state, then ppid.
                string stat = File.ReadAllText(statFile);
                string[] fields = stat.Substring(stat.LastIndexOf(')') + 2).Split(' ');
                return int.Parse(fields[1]);
            }
            using (ManagementObject process = new ManagementObject(string.Format("win32_process.handle='{0}'", processId)))
            {
                process.Get();
                return Convert.ToInt32(process["ParentProcessId"]);
            }
        }
    }
}
