/*
 * Wraps a dedicated Thread that receives named properties of the creating thread. Its four
 * constructors take a plain or parameterized delegate and start the thread at once or leave it for
 * later. Most members pass straight through to the wrapped thread.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

using AppUtilities;
using CoreLibrary.Threads.Utility;

namespace CoreLibrary.Threads
{
  public class ThreadPassingProperties : BaseCreatorPassingProperties
  {
    internal Thread thread;
    /// <summary>
    /// When startTask is true, this returns only after the new thread has copied the properties and
    /// signaled; otherwise the thread stays unstarted.
    /// </summary>
    public ThreadPassingProperties(string name, ThreadStart threaMain, bool startTask, params string[] properties)
      : base(name)
    {
      new ThreadStarter(this).Launch(threaMain, startTask, properties);
    }

    public ThreadPassingProperties(string name, ThreadStart threaMain, params string[] properties)
      : base(name)
    {
      new ThreadStarter(this).Launch(threaMain, false, properties);
    }

    public ThreadPassingProperties(string name, ParameterizedThreadStart threaMain, bool startTask, params string[] properties)
      : base(name)
    {
      new ThreadStarter(this).Launch(threaMain, startTask, properties);
    }

    public ThreadPassingProperties(string name, ParameterizedThreadStart threaMain, params string[] properties)
      : base(name)
    {
      new ThreadStarter(this).Launch(threaMain, false, properties);
    }

    public bool IsAlive
    {
      get { return thread.IsAlive; }
    }

    public bool IsBackground
    {
      get { return thread.IsBackground; }
      set { thread.IsBackground = value; }
    }

    public override Thread Thread
    {
      get { return thread; }
    }

    /// <summary>
    /// Raised on the new thread from InitializeThread, before the delegate runs.
    /// </summary>
    public event EventHandler TaskStarted;

    public event EventHandler ThreadExited;

    internal string GetName()
    {
      return Name;
    }

    internal Dictionary<string, object> GetProperties()
    {
      return Properties;
    }

    public void Abort()
    {
      thread.Abort();
    }

    public bool Join(int i)
    {
      return thread.Join(i);
    }

    public void Join()
    {
      thread.Join();
    }

    public void SetApartmentState(ApartmentState apartmentState)
    {
      thread.SetApartmentState(apartmentState);
    }

    /// <summary>
    /// Starts the thread once and blocks until InitializeThread signals; later calls return false.
    /// A parameterized delegate receives null as its argument on this path.
    /// </summary>
    public override bool Start()
    {
      if (!base.Start())
        return false;

      thread.Start();

      ManualResetEvent.WaitOne();

      return true;
    }

    /// <summary>
    /// Passes an argument to the parameterized delegate but skips the started flag and the wait, so
    /// it returns before the properties are copied. On a thread built from a plain delegate,
    /// Thread.Start throws InvalidOperationException.
    /// </summary>
    public void Start(object o)
    {
      thread.Start(o);
    }

    public override void Wait()
    {
      thread.Join();
    }

    #region Helper methods

    internal void OnTaskStarted(EventArgs e)
    {
      EventHandler handler = TaskStarted;
      handler?.Invoke(this, e);
    }

    internal void OnThreadExited(EventArgs e)
    {
      EventHandler handler = ThreadExited;
      handler?.Invoke(this, e);
    }

    #endregion
  }
}
