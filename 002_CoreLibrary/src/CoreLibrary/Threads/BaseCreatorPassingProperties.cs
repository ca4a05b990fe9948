/*
 * Shared base for objects that run code on a new thread or task while carrying named thread
 * properties across to it. Each new instance prunes finished entries from a list, then joins it.
 * That list is kept as a thread property of the constructing thread, and ThreadProperty uses it to
 * push updated values to those workers.
 */
using System.Collections.Generic;
using System.Threading;

using CoreLibrary.Threads.Utility;

namespace CoreLibrary.Threads
{
  public abstract class BaseCreatorPassingProperties
  {
    protected readonly string Name;
    protected readonly Dictionary<string, object> Properties;

    protected object Lock;
    protected internal ManualResetEvent ManualResetEvent;
    protected bool Started;

    protected BaseCreatorPassingProperties(string name)
    {
      this.Lock = new object();

      this.Name = name;
      this.Properties = new Dictionary<string, object>();

      // Tasks are dropped when missing or completed, and threads when not assigned or stopped.
      CreatedCreatorsPassingProperties.RemoveAll(o => o is TaskPassingProperties task ? task.Task?.IsCompleted != false : o.Thread == null || (o.Thread.ThreadState & ThreadState.Stopped) != 0);
      CreatedCreatorsPassingProperties.Add(this);
    }

    public abstract Thread Thread { get; }

    public static List<BaseCreatorPassingProperties> CreatedCreatorsPassingProperties
    {
      get
      {
        List<BaseCreatorPassingProperties> result = ThreadProperty.Instance.GetThreadProperty<List<BaseCreatorPassingProperties>>("CreatedCreatorsPassingProperties");
        if (result == null)
        {
          ThreadProperty.Instance.SetThreadProperty("CreatedCreatorsPassingProperties", new List<BaseCreatorPassingProperties>(), Thread.CurrentThread);
          result = ThreadProperty.Instance.GetThreadProperty<List<BaseCreatorPassingProperties>>("CreatedCreatorsPassingProperties");
        }
        return result;
      }
    }

    /// <summary>
    /// Returns true only for the first call; the flag is flipped under Lock so that concurrent
    /// callers cannot both start.
    /// </summary>
    public virtual bool Start()
    {
      lock (Lock)
      {
        if (Started)
          return false;

        Started = true;
      }

      return true;
    }

    public abstract void Wait();
  }
}
