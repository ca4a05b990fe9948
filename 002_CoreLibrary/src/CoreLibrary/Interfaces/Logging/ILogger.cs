/*
 * Writes messages at the five Level values, each with an optional title or, for Error and Fatal,
 * an exception. Logged is raised for each written event.
 */
using System;

using CoreLibrary.Interfaces.Events;
using CoreLibrary.Model.Enums;
using CoreLibrary.Model.Logging;

namespace CoreLibrary.Interfaces.Logging
{
  public interface ILogger : ILogEvents, IDisposable
  {
    bool IsGlobat { get; set; }

    void Debug(string error);
    void Debug(string error, string title);
    void Info(string error);
    void Info(string error, string title);
    void Warn(string error);
    void Warn(string error, string title);
    void Error(string error);
    void Error(Exception ex, string error);
    void Error(string error, string title);
    void Fatal(string error);
    void Fatal(Exception ex, string error);
    void Fatal(string error, string title);

    /// <summary>
    /// Log takes either a ready LoggingEvent or a level with a message and an optional title.
    /// </summary>
    void Log(LoggingEvent @event);
    void Log(Level level, string error);
    void Log(Level level, string error, string title);
  }
}
