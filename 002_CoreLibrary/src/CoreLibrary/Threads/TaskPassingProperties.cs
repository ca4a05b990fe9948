/*
 * Runs a delegate as a Task while handing named properties of the creating thread to the task's
 * thread, and exposes the task, its thread, and start and exit events.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

using AppUtilities;
using CoreLibrary.Interfaces.Configuration.BaseTypes;
using CoreLibrary.Threads.Utility;

namespace CoreLibrary.Threads
{
  public class TaskPassingProperties : BaseCreatorPassingProperties
  {
    internal Thread taskThread;
    /// <summary>
    /// With startTask true, the constructor returns only after the task has started and copied its
    /// properties; otherwise Start must be called.
    /// </summary>
    public TaskPassingProperties(string name, ThreadStart threaMain, bool startTask, params string[] properties)
      : base(name)
    {
      new TaskStarter(this).Launch(threaMain, startTask, properties);
    }

    public TaskPassingProperties(string name, ThreadStart threaMain, params string[] properties)
      : base(name)
    {
      new TaskStarter(this).Launch(threaMain, false, properties);
    }

    private IConfigurationBase _ConfigurationBaseToMerge;
    public IConfigurationBase ConfigurationBaseToMerge
    {
      get { return _ConfigurationBaseToMerge; }
      set { _ConfigurationBaseToMerge = value; }
    }

    private Task _Task;
    public Task Task
    {
      get { return _Task; }
      internal set { _Task = value; }
    }

    /// <summary>
    /// This is null until the task body begins running, because TaskStarter assigns it from inside
    /// the task.
    /// </summary>
    public override Thread Thread
    {
      get { return taskThread; }
    }

    public event EventHandler TaskExited;
    public event EventHandler TaskStarted;

    internal string GetName()
    {
      return Name;
    }

    internal Dictionary<string, object> GetProperties()
    {
      return Properties;
    }

    #region Overrides of BaseCreatorPassingProperties

    /// <summary>
    /// Starts the task once and blocks until its body signals the ManualResetEvent, which happens
    /// after TaskStarted has fired and the properties are copied. A second call returns false
    /// without doing anything.
    /// </summary>
    public override bool Start()
    {
      if (!base.Start())
        return false;

      _Task.Start();
      ManualResetEvent.WaitOne();
      return true;
    }

    #endregion

    public override void Wait()
    {
      _Task.Wait();
    }

    #region Helper methods

    internal void OnTaskExited(EventArgs e)
    {
      EventHandler handler = TaskExited;
      handler?.Invoke(this, e);
    }

    internal void OnTaskStarted(EventArgs e)
    {
      EventHandler handler = TaskStarted;
      handler?.Invoke(this, e);
    }

    #endregion Helper methods
  }
}
