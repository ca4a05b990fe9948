/*
 * Keeps loggers and appender lists per thread and globally, and holds the message box and its
 * timeout used for alerts.
 */
using System.Collections.Generic;
using System.Threading;

using CoreLibrary.Interfaces.Alerts;

namespace CoreLibrary.Interfaces.Logging
{
  public interface ILoggerFactory
  {
    IMessageBox MessageBox { get; set; }
    int MessageBoxTimeout { get; set; }

    /// <summary>
    /// Per-thread members take an optional Thread that defaults to null; the global members take
    /// none.
    /// </summary>
    IAppender AddAppender(IAppender appender, Thread thread = null);
    IAppender AddGlobalAppender(IAppender appender);
    List<IAppender> GetAppenders(Thread thread = null, bool ensure = true);
    List<IAppender> GetGlobalAppenders();
    ILogger GetGlobalLogger();
    ILogger GetLogger(Thread thread = null);
    ILogger GetLoggerPrivate();
    void RemoveAppender(IAppender appender);
    void SetGlobalGlobalLogger(ILogger value);
    void SetLogger(ILogger value, Thread thread = null);
  }
}
