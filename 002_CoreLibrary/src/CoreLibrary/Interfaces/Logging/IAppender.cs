/*
 * Receives logging events through DoAppend and raises Logged for each one. It exposes delegates
 * for its removal from a thread or from the global appenders.
 */
using System;
using System.Threading;

using CoreLibrary.Interfaces.Events;
using CoreLibrary.Interfaces.Extenders;
using CoreLibrary.Model.Logging;

namespace CoreLibrary.Interfaces.Logging
{
  public interface IAppender : ILogEvents, IObjectWrapper, IDisposable
  {
    bool IsDisposed { get; }
    Action<Thread> RemoveAppender { get; }
    Action RemoveGlobalAppender { get; }

    void DoAppend(LoggingEvent loggingEvent);
  }
}
