using System;

using CoreLibrary.Model.Logging;

namespace CoreLibrary.Interfaces.Events
{
  /// <summary>
  /// The Logged event that loggers and appenders raise for each written event.
  /// </summary>
  public interface ILogEvents
  {
    event EventHandler<LogEventArgs> Logged;
  }
}
