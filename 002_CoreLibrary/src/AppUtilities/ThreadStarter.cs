/*
 * Builds the Thread behind a ThreadPassingProperties, in a plain form and a parameterized form.
 * Both forms take a snapshot of the named properties from the creating thread. Before the delegate
 * runs, the new thread calls InitializeThread, which names the thread, raises TaskStarted, copies
 * the properties onto it and signals the owner's ManualResetEvent. Afterwards the thread's
 * property data is removed and ThreadExited is raised.
 */
using System;
using System.Threading;

using App.Text;
using CoreLibrary.Threads;
using CoreLibrary.Threads.Utility;

namespace AppUtilities
{
  internal class ThreadStarter
  {
    private readonly ThreadPassingProperties _Owner;

    public ThreadStarter(ThreadPassingProperties owner)
    {
      _Owner = owner;
    }

    public void Launch(ThreadStart threadMain, bool startThread, params string[] properties)
    {
      CopyProperties(properties);
      _Owner.ManualResetEvent = new ManualResetEvent(false);
      _Owner.thread = new Thread(() =>
      {
        try
        {
          InitializeThread();
          threadMain?.Invoke();
        }
        finally
        {
          // This runs even if the delegate throws, so the finished thread's entry in the shared
          // ThreadData does not stay behind.
          lock (ThreadProperty.Instance.ThreadData)
            ThreadProperty.Instance.ThreadData.Remove(Thread.CurrentThread);
          _Owner.OnThreadExited(new EventArgs());
        }
      });
      if (startThread)
        _Owner.Start();
    }

    public void Launch(ParameterizedThreadStart threadMain, bool startThread, params string[] properties)
    {
      CopyProperties(properties);
      _Owner.ManualResetEvent = new ManualResetEvent(false);
      _Owner.thread = new Thread(parameter =>
      {
        try
        {
          InitializeThread();
          threadMain?.Invoke(parameter);
        }
        finally
        {
          lock (ThreadProperty.Instance.ThreadData)
            ThreadProperty.Instance.ThreadData.Remove(Thread.CurrentThread);
          _Owner.OnThreadExited(new EventArgs());
        }
      });
      if (startThread)
        _Owner.Start();
    }

    /// <summary>
    /// Reads each named property of the calling thread, so it must run on the creating thread
    /// before the new thread starts.
    /// </summary>
    public void CopyProperties(string[] properties)
    {
      foreach (string property in properties)
        _Owner.GetProperties().Add(property, ThreadProperty.Instance.GetThreadProperty<object>(property));
    }

    public void InitializeThread()
    {
      Thread.CurrentThread.Name = string.Format(StringTable.GetText06(), Thread.CurrentThread.ManagedThreadId, _Owner.GetName());
      _Owner.OnTaskStarted(EventArgs.Empty);
      foreach (string key in _Owner.GetProperties().Keys)
        ThreadProperty.Instance.SetThreadProperty(key, _Owner.GetProperties()[key], Thread.CurrentThread);
      // The event is set last, so Start, which blocks on it, returns only once the properties are
      // in place.
      _Owner.ManualResetEvent.Set();
    }
  }
}
