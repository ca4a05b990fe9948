/*
 * Appender that writes each event to the System.Diagnostics Trace listeners as the logger name, a
 * level-specific string-table text and the rendered message, then raises Logged. Error, Warning
 * and Info each have their own text; Debug, Fatal and any other level share one. Dispose only sets
 * IsDisposed, which loggers check before appending, and the removal callbacks stay null.
 */
using System;
using System.Diagnostics;
using System.Threading;
using CoreLibrary.Extenders.StringManipulation;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Model.Logging;
using CoreLibrary.Interfaces.Events;
using Model = CoreLibrary.Model;

namespace AppUtilities
{
    internal class TraceAppender : IAppender
    {
        public TraceAppender()
        {
            WrappedObject = null;
            RemoveAppender = null;
            RemoveGlobalAppender = null;
        }

        public void DoAppend(LoggingEvent loggingEvent)
        {
            if (loggingEvent.Level == Model.Enums.Level.Error)
            {
                Trace.WriteLine(loggingEvent.LoggerName + App.Text.StringTable.GetText14() + loggingEvent.RenderedMessage);
            }
            else if (loggingEvent.Level == Model.Enums.Level.Warning)
            {
                Trace.WriteLine(loggingEvent.LoggerName + App.Text.StringTable.GetText15() + loggingEvent.RenderedMessage);
            }
            else if (loggingEvent.Level == Model.Enums.Level.Info)
            {
                Trace.WriteLine(loggingEvent.LoggerName + App.Text.StringTable.GetText16() + loggingEvent.RenderedMessage);
            }
            else
            {
                Trace.WriteLine(loggingEvent.LoggerName + App.Text.StringTable.GetText17() + loggingEvent.RenderedMessage);
            }
            // With no try/catch here, an exception from a trace listener propagates to the logger
            // and Logged is not raised.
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
