/*
 * Logger that turns each call into a LoggingEvent, hands it to appender lists held by the logger
 * factory, and re-raises each appender's Logged event as its own. The level-named overloads all
 * funnel into Log(level, error). The overloads with a title, and Fatal, also call
 * UnhandledExceptionHandler.DoBreakIfNecessary first and show the shared message box when
 * MessageBoxLogger's timeout is positive. IsGlobat picks the appenders: a global logger writes
 * only to the global list, any other logger writes to the calling thread's list and, for Fatal, to
 * the global one as well.
 */
using System;
using System.Threading;
using CoreLibrary.Extenders.StringManipulation;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Model.Logging;
using CoreLibrary.Logging;
using CoreLibrary.Exceptions;
using CoreLibrary.Interfaces.Events;
using Model = CoreLibrary.Model;

namespace AppUtilities
{
    class DefaultLogger : ILogger
    {
        public DefaultLogger() { }

        public void Dispose()
        {
            // Disposes every appender of the thread that runs Dispose; when reached from the
            // finalizer, that is the finalizer thread rather than a thread the logger served.
            LoggerFactory.Instance.GetAppenders(Thread.CurrentThread)
                .ForEach(appender => appender.Dispose());
            IsDisposed = true;
        }

        public void Debug(string error) => Log(Model.Enums.Level.Debug, error);

        /// <summary>
        /// The message and exception are combined through a string-table format string, with error
        /// as argument 0 and ex as argument 1, then logged at Error level.
        /// </summary>
        public void Error(Exception ex, string error) => Error(string.Format(App.Text.StringTable.GetText13(), error, ex));

        public void Error(string error) => Log(Model.Enums.Level.Error, error);

        public void Fatal(Exception ex, string error) => Fatal(string.Format(App.Text.StringTable.GetText13(), error, ex));

        public void Fatal(string error)
        {
            UnhandledExceptionHandler.Instance.DoBreakIfNecessary();
            Log(Model.Enums.Level.Fatal, error);
            // The box appears only when one is set and the timeout is above zero, with the level
            // name Fatal as its title.
            if (MessageBoxLogger.Instance.StaticMessageBoxTimeout > 0)
                MessageBoxLogger.Instance.StaticMessageBox?.Show(error, Model.Enums.Level.Fatal.ToString());
        }

        public void Info(string error) => Log(Model.Enums.Level.Info, error);

        public event EventHandler<LogEventArgs> Logged;

        #region IDisposable Support
        private bool IsDisposed = false;

        public bool IsGlobat { get; set; }

        /// <summary>
        /// Only the level and rendered message carry over, since each branch builds a fresh event;
        /// Debug and any unlisted level are logged as Info, and a Fatal event goes through Fatal,
        /// so it can break and show the message box.
        /// </summary>
        public void Log(LoggingEvent @event)
        {
            switch (@event.Level)
            {
                case Model.Enums.Level.Info:
                    Info(@event.RenderedMessage);
                    break;
                case Model.Enums.Level.Error:
                    Error(@event.RenderedMessage);
                    break;
                case Model.Enums.Level.Fatal:
                    Fatal(@event.RenderedMessage);
                    break;
                case Model.Enums.Level.Warning:
                    Warn(@event.RenderedMessage);
                    break;
                default:
                    Info(@event.RenderedMessage);
                    break;
            }
        }

        public void Warn(string error) => Log(Model.Enums.Level.Warning, error);

        public void Warn(string error, string title) => Log(Model.Enums.Level.Warning, error, title);

        public void Info(string error, string title) => Log(Model.Enums.Level.Info, error, title);

        public void Debug(string error, string title) => Log(Model.Enums.Level.Debug, error, title);

        public void Error(string error, string title) => Log(Model.Enums.Level.Error, error, title);

        public void Fatal(string error, string title) => Log(Model.Enums.Level.Fatal, error, title);

        public void Log(Model.Enums.Level level, string error)
        {
            var owner = this;
            var loggingEvent = new LoggingEvent(level, error);

            // A thread logger sends Fatal to the global appenders too; a global logger never
            // touches per-thread lists.
            if (!IsGlobat)
            {
                // The list of the thread calling Log is used, not the thread the logger was
                // obtained for; a disposed appender is skipped.
                LoggerFactory.Instance.GetAppenders(Thread.CurrentThread)
                    .ForEach(appender =>
                   {
                       if (!appender.IsDisposed)
                       {
                           // Subscribing only around DoAppend forwards exactly this append's
                           // Logged event to the logger's own subscribers, with the logger as
                           // sender, and leaves no handler attached to the appender afterwards.
                           appender.Logged += owner.Appender_Logged;

                           appender.DoAppend(loggingEvent);

                           appender.Logged -= owner.Appender_Logged;
                       }
                   }
                );

                if(level == Model.Enums.Level.Fatal)
                {
                    LoggerFactory.Instance.GetGlobalAppenders()
                    .ForEach(appender =>
                   {
                       if (!appender.IsDisposed)
                       {
                           appender.Logged += owner.Appender_Logged;

                           appender.DoAppend(loggingEvent);

                           appender.Logged -= owner.Appender_Logged;
                       }
                   }
                );
                }
            }
            else
            {
                LoggerFactory.Instance.GetGlobalAppenders()
                    .ForEach(appender =>
                    {
                        if (!appender.IsDisposed)
                        {
                            appender.Logged += owner.Appender_Logged;

                            appender.DoAppend(loggingEvent);

                            appender.Logged -= owner.Appender_Logged;
                        }
                    });
            }
        }

        public void Log(Model.Enums.Level level, string error, string title)
        {
            UnhandledExceptionHandler.Instance.DoBreakIfNecessary();
            Log(level, error);
            if (MessageBoxLogger.Instance.StaticMessageBoxTimeout > 0)
            {
                // A null or empty title falls back to the level name, for example Warning.
                if (string.IsNullOrEmpty(title)) title = level.ToString();
                MessageBoxLogger.Instance.StaticMessageBox?.Show(error, title);
            }
        }

        void Appender_Logged(object dsender, LogEventArgs e)
        {
            Logged?.Invoke(this, e);
        }

        /// <summary>
        /// The finalizer disposes only if Dispose has not already run.
        /// </summary>
        ~DefaultLogger()
        {
            if (!IsDisposed)
            {
                Dispose();
            }
        }
        #endregion
    }
}
