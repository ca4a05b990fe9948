using System;
using System.Collections.Generic;
using System.Management;
using System.Runtime.InteropServices;

namespace DataLibrary.UtilityLibrary
{
    public class WindowHelper
    {
        /// <summary>
        /// Values are passed straight to ShowWindow as nCmdShow. ShowMaximized and Maximize share
        /// 3. Hide hides the window and activates another.
        /// </summary>
        public enum WindowShowStyle : uint
        {
            Hide = 0,

            /// <summary>Activates and displays the window.</summary>
            ShowNormal = 1,

            /// <summary>Activates the window and displays it as a minimized window.</summary>
            ShowMinimized = 2,

            /// <summary>Activates the window and displays it as a maximized window.</summary>
            ShowMaximized = 3,

            /// <summary>Maximizes the specified window.</summary>
            Maximize = 3,

            /// <summary>Displays a window in its most recent size and position.</summary>
            ShowNormalNoActivate = 4,

            /// <summary>Activates the window and displays it in its current size and position.</summary>
			Show = 5,

            /// <summary>Minimizes the specified window.</summary>
            Minimize = 6,

            /// <summary>Displays the window as a minimized window.</summary>
            ShowMinNoActivate = 7,

            /// <summary>Displays the window in its current state.</summary>
            ShowNoActivate = 8,

            /// <summary>Activates and displays a window.</summary>
            Restore = 9,

            /// <summary>Sets the show state based on the flags specified in the STARTUPINFO structure that is specified by the caller when the process is created by the CreateProcess function. For more information, see Remarks.</summary>
            ShowDefault = 10,

            /// <summary>Minimizes a window, even if the thread that owns the window is not responding.</summary>
            ForceMinimized = 11
        }


        /// <summary>
        /// SetLastError lets Marshal.GetLastWin32Error report why a false result happened.
        /// </summary>
        [DllImport("user32.dll", SetLastError = true)]
        public static extern bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int X, int Y, int cx, int cy, uint uFlags);

        [DllImport("user32.dll", SetLastError = false)]
        public static extern IntPtr SetFocus(IntPtr hWnd);

        [DllImport("user32.dll")]
        public static extern bool ShowWindow(IntPtr hWnd, WindowShowStyle nCmdShow);


        /// <summary>
        /// Reads the first Win32_ComputerSystem instance through WMI.
        /// </summary>
        public class HwInfo
        {
            public static readonly string WMI_MANUFACTURER = "Manufacturer";
            public static readonly string WMI_MODEL = "Model";
            public static readonly string WMI_NAME = "Name";

            private readonly Dictionary<string, string> otherInfo = new Dictionary<string, string>();

            public HwInfo()
            {
                try
                {
                    ManagementObjectSearcher searcher = new ManagementObjectSearcher(new ObjectQuery("Select * from Win32_ComputerSystem"));
                    foreach (ManagementObject obj in searcher.Get())
                    {
                        foreach (PropertyData prop in obj.Properties)
                        {
                            // Property names are matched case-insensitively. A null value for one
                            // of these three properties throws, which sends control to the catch
                            // with otherInfo possibly partly filled.
                            if (string.Compare(WMI_MANUFACTURER, prop.Name, true) == 0)
                            {
                                Manufacturer = prop.Value.ToString();
                            }
                            else if (string.Compare(WMI_MODEL, prop.Name, true) == 0)
                            {
                                Model = prop.Value.ToString();
                            }
                            else if (string.Compare(WMI_NAME, prop.Name, true) == 0)
                            {
                                DeviceName = prop.Value.ToString();
                            }
                            // Only non-null values are stored, so getHWInfo returns null both for
                            // unknown names and for null properties. Lookups there are
                            // case-sensitive.
                            if (prop.Value != null)
                            {
                                otherInfo.Add(prop.Name, prop.Value.ToString());
                            }
                        }
                        // Only the first instance is read.
                        break;
                    }
                }
                catch (Exception)
                {
                    // On any failure all three properties become "<na>", even those already read.
                    Manufacturer = "<na>";
                    Model = "<na>";
                    DeviceName = "<na>";
                    LogToFile("Impossibile determinare le informazioni HW della macchina");
                }
            }

            public String Manufacturer { get; set; }
            public String Model { get; set; }
            public String DeviceName { get; set; }

            public string getHWInfo(string name = "")
            {
                // A null or empty name returns a three-line summary separated by "\n".
                if (string.IsNullOrEmpty(name))
                    return string.Format("Manufacturer: {0}\nModel: {1}\nDevice Name: {2}", Manufacturer, Model, DeviceName);
                else
                {
                    string val;
                    otherInfo.TryGetValue(name, out val);
                    return val;
                }
            }
        }

        /// <summary>
        /// Created on first use and then reused. There is no locking, so concurrent first calls may
        /// each run the WMI query.
        /// </summary>
        private static HwInfo hwInfo;

        public static string getHWInfo(string name = "")
        {
            if (hwInfo == null)
            {
                hwInfo = new HwInfo();
            }
            return hwInfo.getHWInfo(name);
        }


        public static void LogToFile(string s = "")
        {
        }

        public static void Maximize(IntPtr windowHandle)
        {
            ShowWindow(windowHandle, WindowShowStyle.Maximize);
        }
    }
}
