/*
 * Keeps loggers and appender lists in ThreadProperty storage, one set per thread and one global,
 * creating each on first request. Per-thread and global appender lists share the key GetText12,
 * and loggers share GetText02. Loggers it creates are DefaultLogger instances, which read these
 * lists when they log; the global one is marked IsGlobat so it uses only the global list. Message
 * box settings are forwarded to the MessageBoxLogger singleton.
 */
using System.Collections.Generic;
using System.Threading;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using System.Linq;
using CoreLibrary.Threads.Utility;

namespace CoreLibrary.Internals.Logging
{
    public class LoggerFactoryInternal : ILoggerFactory
    {
        /// <summary>
        /// Setting these changes the box and timeout that DefaultLogger uses for Fatal and titled
        /// messages; a timeout of zero or less suppresses the box.
        /// </summary>
        public Interfaces.Alerts.IMessageBox MessageBox
        {
            get
            {
                return MessageBoxLogger.Instance.StaticMessageBox;
            }
            set
            {
                MessageBoxLogger.Instance.StaticMessageBox = value;
            }
        }

        public int MessageBoxTimeout
        {
            get
            {
                return MessageBoxLogger.Instance.StaticMessageBoxTimeout;
            }
            set
            {
                MessageBoxLogger.Instance.StaticMessageBoxTimeout = value;
            }
        }

        public IAppender AddAppender(IAppender appender, Thread thread = null)
        {
            // The list itself is the lock object, so adds here and removals in RemoveAppender on
            // the same list are serialized.
            lock (GetAppenders(thread))
            {
                GetAppenders(thread).Add(appender);
            }
            return appender;
        }

        public IAppender AddGlobalAppender(IAppender appender)
        {
            var collection = GetGlobalAppenders();
            lock (collection)
            {
                collection.Add(appender);
            }
            return appender;
        }

        public List<IAppender> GetAppenders(Thread thread = null, bool ensure = true)
        {
            // Whenever the lookup yields null, a new empty list is stored for that thread, so the
            // result is never null, even with ensure false.
            var appenders = ThreadProperty.Instance.GetThreadProperty<List<IAppender>>(App.Text.StringTable.GetText12(), thread, ensure);
            if (appenders == null)
            {
                appenders = new List<IAppender>();

                ThreadProperty.Instance.SetThreadProperty(App.Text.StringTable.GetText12(), appenders, thread);
            }
            return appenders;
        }

        public List<IAppender> GetGlobalAppenders()
        {
            var appenders = ThreadProperty.Instance.GetGlobalThreadProperty<List<IAppender>>(App.Text.StringTable.GetText12());
            if (appenders == null)
            {
                appenders = new List<IAppender>();

                // A new global list starts with one appender from TraceAppender.CreateAppender().
                appenders.Add(TraceAppender.CreateAppender());

                ThreadProperty.Instance.SetGlobalThreadProperty(App.Text.StringTable.GetText12(), appenders);
            }
            return appenders;
        }

        public ILogger GetGlobalLogger()
        {
            var logger = ThreadProperty.Instance.GetGlobalThreadProperty<ILogger>(App.Text.StringTable.GetText02());
            if (logger == null)
            {
                logger = GetLoggerPrivate();

                ThreadProperty.Instance.SetGlobalThreadProperty(App.Text.StringTable.GetText02(), logger);

                // The flag makes this logger write only to the global appenders.
                logger.IsGlobat = true;
            }
            return logger;
        }

        public ILogger GetLogger(Thread thread = null)
        {
            // A logger fetched for another thread still logs to the appenders of whichever thread
            // calls it, because DefaultLogger looks up Thread.CurrentThread.
            var logger = ThreadProperty.Instance.GetThreadProperty<ILogger>(App.Text.StringTable.GetText02(), thread, true);
            if (logger == null)
            {
                logger = GetLoggerPrivate();

                ThreadProperty.Instance.SetThreadProperty(App.Text.StringTable.GetText02(), logger, thread);
            }
            return logger;
        }

        public ILogger GetLoggerPrivate()
        {
            return new AppUtilities.DefaultLogger();
        }

        public void RemoveAppender(IAppender appender)
        {
            // The thread set is copied with ToArray before iterating. Removal from the global list
            // and its callback sit inside the loop, so they run once per thread in the copy and
            // not at all when no thread has data; the appender is disposed in every case.
            foreach (var dataThread in ThreadProperty.Instance.AllThreadsWithData.ToArray())
            {
                var threadAppenders = GetAppenders(dataThread, false);

                if (threadAppenders != null)
                {
                    lock (threadAppenders)
                    {
                        threadAppenders.Remove(appender);

                        // The callback runs only when the appender also wraps an object;
                        // ConsoleAppender and TraceAppender leave both null, so nothing extra runs
                        // for them.
                        if (appender.RemoveAppender != null && appender.WrappedObject != null)
                            appender.RemoveAppender(dataThread);
                    }
                }

                var globalAppenders = GetGlobalAppenders();
                lock (globalAppenders)
                {
                    globalAppenders.Remove(appender);

                    if (appender.RemoveGlobalAppender != null && appender.WrappedObject != null)
                        appender.RemoveGlobalAppender?.Invoke();
                }
            }
            appender.Dispose();
        }

        public void SetGlobalGlobalLogger(ILogger value)
        {
            // The stored logger keeps its own IsGlobat value; unlike GetGlobalLogger, nothing sets
            // it here.
            ThreadProperty.Instance.SetGlobalThreadProperty(App.Text.StringTable.GetText02(), value);
        }

        public void SetLogger(ILogger value, Thread thread = null)
        {
            ThreadProperty.Instance.SetThreadProperty(App.Text.StringTable.GetText02(), value, thread);
        }
    }
}
