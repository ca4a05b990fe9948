using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.Utility;

namespace KeyboardHooker
{
    public class WindowsShell
    {
        #region Static Fields

        private static readonly ILogger Log = LoggerFactory.Instance.GetLogger();
        /// <summary>
        /// Modifier flags and the hotkey message id as used by RegisterHotKey in user32.
        /// </summary>
        public static int ModAlt = 0x0001;
        public static int ModControl = 0x0002;
        public static int ModShift = 0x0004;
        public static int ModWin = 0x0008;
        public static int WmHotKey = 0x0312;

        /// <summary>
        /// The most recently registered id; every registered id is also kept in _keyIds so that
        /// UnregisterHotKey frees all of them.
        /// </summary>
        private static int _keyId;
        private static readonly HashSet<int> _keyIds = new HashSet<int>();

        #endregion

        #region User32.DLL

        [DllImport("user32.dll")]
        private static extern bool RegisterHotKey(IntPtr hWnd,
                                                 int id,
                                                 int fsModifiers,
                                                 int vlc);

        [DllImport("user32.dll")]
        private static extern bool UnregisterHotKey(IntPtr hWnd,
                                                   int id);

        #endregion

        #region Static Methods

        /// <summary>
        /// Registers a hotkey in the system.
        /// </summary>
        /// <param name="handle"></param>
        /// <param name="key"></param>
        public static void RegisterHotKey(IntPtr handle,
                                          Keys key)
        {
            int modifier = 0;

            // Modifier bits are mapped to the native flags and then stripped, so only the key code
            // goes through as vlc.
            if ((key & Keys.Alt) == Keys.Alt)
            {
                modifier |= ModAlt;
            }

            if ((key & Keys.Control) == Keys.Control)
            {
                modifier |= ModControl;
            }

            if ((key & Keys.Shift) == Keys.Shift)
            {                
                modifier |= ModShift;
            }

            Keys keyType = key & ~Keys.Control & ~Keys.Shift & ~Keys.Alt;
            // The id is the window handle plus the full key value, including modifiers, truncated
            // to int.
            _keyId = (int) ((long) handle + (int) key);
            _keyIds.Add(_keyId);

            // The native boolean result is ignored, so a key already taken elsewhere fails
            // silently.
            RegisterHotKey(handle,
                           _keyId,
                           modifier,
                           (int) keyType);
        }

        public static void RegisterPrintScreenHotKey(IntPtr handle)
        {
            // Registers PrintScreen with several modifier combinations; each id is kept so all
            // combinations can be unregistered.
            Keys key;
            //In order to register PrintScreen key you need to register ALT+PrintScreen and SHIFT+PrintScreen
            //and ALT+SHIFT+PrintScreen and CTRL+ALT+PrintScreen and CTRL+ALT+SHIFT+PrintScreen
            key = (Keys) (262188);
            RegisterHotKey(handle, key);

            key = (Keys) (65580);
            RegisterHotKey(handle, key);

            key = (Keys) (327724);
            RegisterHotKey(handle, key);

            key = (Keys) (393260);
            RegisterHotKey(handle, key);

            key = (Keys) (458796);
            RegisterHotKey(handle, key);
        }

        /// <summary>
        /// Unregisters a hotkey in the system.
        /// </summary>
        /// <param name="handle"></param>
        public static void UnregisterHotKey(IntPtr handle)
        {
            try
            {
                // Uses every registered id, whatever handle is passed.
                foreach (int keyId in _keyIds)
                {
                    UnregisterHotKey(handle,
                                     keyId);
                }
                _keyIds.Clear();
            }
            catch (Exception ex)
            {
                Log.Error(ExceptionLogger.GetExceptionMessage(MethodInfo.GetCurrentMethod()) + " - " + ex);
            }
        }
        #endregion
    }
}
