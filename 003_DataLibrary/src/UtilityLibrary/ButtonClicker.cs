using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Threading;
using DataLibrary.DataAccess.SimpleDataAccess.Utility;

namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// While started, looks every 50 ms for the windows of the dictionary and clicks their buttons.
    /// Key: window title; Item1: window class (null for any); Item2: the buttons as (class, text).
    /// </summary>
    public static class ButtonClicker
    {
        private const int BmClick = 0x00F5;

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr FindWindowEx(IntPtr hwndParent, IntPtr hwndChildAfter, string lpszClass, string lpszWindow);

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

        private static Thread m_Thread;
        private static volatile bool m_Stop;

        public static void Start(Dictionary<string, WritableTuplet<string, WritableTuplet<string, string>[]>> clickDictionary)
        {
            Stop();
            if (clickDictionary == null)
            {
                return;
            }
            m_Stop = false;
            m_Thread = new Thread(() => ClickLoop(clickDictionary)) { IsBackground = true, Name = "ButtonClicker" };
            m_Thread.Start();
        }

        public static void Stop()
        {
            Thread thread = m_Thread;
            if (thread != null)
            {
                m_Stop = true;
                thread.Join();
                m_Thread = null;
            }
        }

        private static void ClickLoop(Dictionary<string, WritableTuplet<string, WritableTuplet<string, string>[]>> clickDictionary)
        {
            while (!m_Stop)
            {
                try
                {
                    foreach (KeyValuePair<string, WritableTuplet<string, WritableTuplet<string, string>[]>> window in clickDictionary)
                    {
                        IntPtr windowHandle = FindWindow(window.Value.Item1, window.Key);
                        if (windowHandle == IntPtr.Zero || window.Value.Item2 == null)
                        {
                            continue;
                        }
                        foreach (WritableTuplet<string, string> button in window.Value.Item2)
                        {
                            IntPtr buttonHandle = FindWindowEx(windowHandle, IntPtr.Zero, button.Item1, button.Item2);
                            if (buttonHandle != IntPtr.Zero)
                            {
                                SendMessage(buttonHandle, BmClick, IntPtr.Zero, IntPtr.Zero);
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // No window functions here: nothing to click.
                    return;
                }
                Thread.Sleep(50);
            }
        }
    }
}
