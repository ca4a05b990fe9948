/*
 * Writes each log message to a console window, coloring the line by level, and reports every
 * append through its Logged event. The constructor attaches a new console when the process has
 * none, so messages can be written even from a windowed process. DoAppend holds a per-instance
 * lock while it saves the colors, writes the line and restores them, so appends through this
 * instance don't interleave their color changes. Dispose only raises a flag; loggers check
 * IsDisposed and skip the appender.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Model.Logging;
using CoreLibrary.Interfaces.Events;
using Model = CoreLibrary.Model;

namespace AppUtilities
{
    internal class ConsoleAppender : IAppender
    {
        private readonly object syncLock = new object();

        private string name;

        public ConsoleAppender()
        {
            // GetConsoleWindow returns IntPtr.Zero when the process has no console attached, and
            // only then is AllocConsole called; its return value is not checked.
            if (GetConsoleWindow() == IntPtr.Zero)
            {
                AllocConsole();
            }
            SetName(App.Text.StringTable.GetText10());

            // All three stay null, so the factory's RemoveAppender finds no callback to run for
            // this appender.
            WrappedObject = null;
            RemoveAppender = null;
            RemoveGlobalAppender = null;
        }

        public string GetName()
        {
            return name;
        }

        public void SetName(string value)
        {
            name = value;
        }

        [DllImport("kernel32.dll", EntryPoint = "AllocConsole", CharSet = CharSet.Auto, SetLastError = true, CallingConvention = CallingConvention.StdCall)]
        static extern Int32 AllocConsole();

        [DllImport("kernel32.dll")]
        static extern IntPtr GetConsoleWindow();

        public void DoAppend(LoggingEvent loggingEvent)
        {
            try
            {
                lock (syncLock)
                {
                    new Action<string>(message =>
                    {
                        var background = Console.BackgroundColor;
                        var foreground = Console.ForegroundColor;

                        // Info is black on green, Warning black on yellow, Error white on red;
                        // every other level, Debug and Fatal included, is white on blue.
                        if (loggingEvent.Level == Model.Enums.Level.Info)
                        {
                            Console.BackgroundColor = ConsoleColor.Green;
                            Console.ForegroundColor = ConsoleColor.Black;
                        }
                        else if (loggingEvent.Level == Model.Enums.Level.Warning)
                        {
                            Console.BackgroundColor = ConsoleColor.Yellow;
                            Console.ForegroundColor = ConsoleColor.Black;
                        }
                        else if (loggingEvent.Level == Model.Enums.Level.Error)
                        {
                            Console.BackgroundColor = ConsoleColor.Red;
                            Console.ForegroundColor = ConsoleColor.White;
                        }
                        else
                        {
                            Console.BackgroundColor = ConsoleColor.Blue;
                            Console.ForegroundColor = ConsoleColor.White;
                        }

                        Console.WriteLine(message);

                        // Restoring the saved colors keeps later console output, from this
                        // appender or elsewhere, in the previous colors.
                        Console.BackgroundColor = background;
                        Console.ForegroundColor = foreground;
                    }).Invoke(loggingEvent.RenderedMessage);
                }
            }
            catch (Exception) { }
            // Any exception from the console is swallowed, and Logged is raised afterwards outside
            // the lock, so subscribers are notified whether or not the write succeeded.
            Logged?.Invoke(this, new LogEventArgs(loggingEvent));
        }

        public event EventHandler<LogEventArgs> Logged;

        #region IDisposable Support

        private bool disposed = false;

        public bool IsDisposed
        {
            get
            {
                return disposed;
            }

            private set
            {
                disposed = value;
            }
        }

        public Action<Thread> RemoveAppender { get; }

        public Action RemoveGlobalAppender { get; }

        public object WrappedObject { get; }

        public void Dispose()
        {
            IsDisposed = true;
        }

        #endregion
    }
}
