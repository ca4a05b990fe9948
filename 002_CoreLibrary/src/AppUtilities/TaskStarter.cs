/*
 * Builds the Task behind a TaskPassingProperties. It first takes a snapshot of the named thread
 * properties of the creating thread. The task body then names its thread if the thread is unnamed,
 * raises TaskStarted, copies those values onto the worker thread, signals the owner's
 * ManualResetEvent and runs the delegate. When the body exits, the worker thread's property data
 * is dropped and TaskExited is raised.
 */
using System;
using System.Threading;
using System.Threading.Tasks;

using App.Text;
using CoreLibrary.Threads;
using CoreLibrary.Threads.Utility;

namespace AppUtilities
{
  internal class TaskStarter
  {
    private readonly TaskPassingProperties _Owner;

    public TaskStarter(TaskPassingProperties owner)
    {
      _Owner = owner;
    }

    public void Launch(ThreadStart threadMain, bool startTask, params string[] properties)
    {
      // Values are read on the calling thread, and Add throws if the same name is passed twice.
      foreach (string property in properties)
        _Owner.GetProperties().Add(property, ThreadProperty.Instance.GetThreadProperty<object>(property));

      _Owner.ManualResetEvent = new ManualResetEvent(false);
      _Owner.Task = new Task(() =>
      {
        _Owner.taskThread = Thread.CurrentThread;
        if (string.IsNullOrEmpty(Thread.CurrentThread.Name))
          Thread.CurrentThread.Name = string.Format(StringTable.GetText36(), Thread.CurrentThread.ManagedThreadId, _Owner.GetName());
        _Owner.OnTaskStarted(EventArgs.Empty);
        foreach (string key in _Owner.GetProperties().Keys)
          ThreadProperty.Instance.SetThreadProperty(key, _Owner.GetProperties()[key], Thread.CurrentThread);
        try
        {
          _Owner.ManualResetEvent.Set();
          threadMain?.Invoke();
        }
        finally
        {
          lock (ThreadProperty.Instance.ThreadData)
            ThreadProperty.Instance.ThreadData.Remove(Thread.CurrentThread);
          _Owner.OnTaskExited(new EventArgs());
        }
      });

      if (startTask)
        _Owner.Start();
    }
  }
}
