using System;
using System.Threading;

using CoreLibrary.Model.Enums;

namespace CoreLibrary.Model.Logging
{
  /// <summary>
  /// One log entry. The logger name is the name (or, without one, the id) of the thread that
  /// logged it.
  /// </summary>
  public class LoggingEvent
  {
    public LoggingEvent(Level level, string renderedMessage)
    {
      Level = level;
      RenderedMessage = renderedMessage;
      LoggerName = Thread.CurrentThread.Name ?? Thread.CurrentThread.ManagedThreadId.ToString();
      TimeStamp = DateTime.Now;
    }

    public Level Level { get; }
    public string LoggerName { get; }
    public string RenderedMessage { get; }
    public DateTime TimeStamp { get; }
  }
}
