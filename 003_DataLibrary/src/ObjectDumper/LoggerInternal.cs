/*
 * Writes messages to the Windows Application event log after appending a dump of an optional
 * source object. When the process counts as interactive, the message is thrown as an exception
 * instead of being logged. Interactivity depends on the OS platform, the process window station
 * and whether an HTTP context exists.
 */
using System;
using System.Diagnostics;
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.ObjectDumper
{
    public static class LoggerInternal
    {
        private static readonly EventLog m_EventLog;

        static LoggerInternal()
        {
            // create event logger
            m_EventLog = new EventLog();
            // The single log instance is configured once, in the type initializer.
            m_EventLog.BeginInit();
            m_EventLog.Log = "Application";
            m_EventLog.MachineName = Environment.MachineName;
            m_EventLog.EndInit();
        }

        internal static bool LogMessageInternal(ref string message, ref string source, object sourceObject)
        {
            // The dump is appended before the interactive check, so a thrown exception carries it
            // too.
            message += "\n\n" + DataLibrary.Logger.Dumper.DumpObject(sourceObject);
            if (Logger.UserInteractive)
            {
                throw ExceptionThrower.CreateException(message);
            }
            // A null or empty source falls back to a fixed name.
            if (string.IsNullOrEmpty(source))
                source = "Dumping Application";
            // The shared instance's Source is overwritten on every call.
            m_EventLog.Source = source;
            try
            {
                m_EventLog.WriteEntry(message);
            }
            catch (Exception)
            {
                // Write failures are reported as false instead of being thrown.
                return false;
            }
            return true;
        }

        internal static bool GetUserInteractive()
        {
            bool result = false;
            // Platforms other than Windows NT count as interactive.
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                result = true;
            }
            else if (Logger.GetProcessWindowStation() != IntPtr.Zero)
            {
                // On Windows we have to check the window station
                result = HttpContextInternal.Current == null;
                // if HttpContext.Current is null it is interactive
            }

            // On Windows NT, a zero window-station handle leaves the result false.
            return result;
        }
    }
}
