/*
 * Stores named values per thread and in one global table, inside a single shared instance. Each
 * thread's values sit in a dictionary keyed by Thread, created on first access, and lookups by
 * thread name pick the first matching thread. Replacing a value also pushes the new value to
 * worker threads, from the current thread's creator list, that still hold the same old object.
 * This keeps properties handed to workers linked to their source.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading;

using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Threads.Utility;

// ReSharper disable once UseObjectOrCollectionInitializer

namespace CoreLibrary.Threads.Utility
{
  public class ThreadProperty : IThreadProperty
  {
    private readonly IInstanceDictionary<string, object> _GlobalThreadData = InstanceDictionary<string, object>.CreateDictionary();
    /// <summary>
    /// Callers, including the starter classes, lock this whenever they add or remove a thread's
    /// entry.
    /// </summary>
    private readonly IInstanceDictionary<Thread, IInstanceDictionary<string, object>> _ThreadData = InstanceDictionary<Thread, IInstanceDictionary<string, object>>.CreateDictionary();

    private ThreadProperty()
    {
    }

    public IInstanceDictionary<Thread, IInstanceDictionary<string, object>> ThreadData
    {
      get { return _ThreadData; }
    }
    /// <summary>
    /// Reads and writes a slot of the current thread.
    /// </summary>
    public object this[string key]
    {
      get { return GetThreadProperty<object>(key); }
      set { SetThreadProperty(key, value); }
    }

    private static readonly ThreadProperty _Instance = new ThreadProperty();

    public static ThreadProperty Instance
    {
      get
      {
        return _Instance;
      }
    }

    #region Implementation of IThreadProperty

    public IEnumerable<Thread> AllThreadsWithData
    {
      get { return ThreadData.Keys; }
    }
    public int AllThreadsWithDataCount
    {
      get { return ThreadData.Count; }
    }
    public T GetGlobalThreadProperty<T>(string slotName)
    {
      IDictionary<string, object> threadLocalData = _GlobalThreadData;
      return GetThreadPropertyHelper<T>(slotName, threadLocalData);
    }
    /// <summary>
    /// A null thread means the current thread. With ensure true, a missing dictionary for the
    /// thread is created empty; with ensure false, nothing is created and the result is default(T).
    /// </summary>
    public T GetThreadProperty<T>(string slotName, Thread thread = null, bool ensure = true)
    {
      IDictionary<string, object> threadLocalData = null;
      if (ensure)
        threadLocalData = GetThreadLocalDataHelper(thread);
      else
        lock (ThreadData)
          if (ThreadData.ContainsKey(thread ?? Thread.CurrentThread))
            threadLocalData = ThreadData[thread ?? Thread.CurrentThread];
      if (threadLocalData == null)
        return default(T);

      return GetThreadPropertyHelper<T>(slotName, threadLocalData);
    }
    /// <summary>
    /// Returns default(T) when no thread with that name has data.
    /// </summary>
    public T GetThreadProperty<T>(string slotName, string threadName)
    {
      IDictionary<string, object> threadLocalData = GetThreadLocalDataHelper(threadName);
      return GetThreadPropertyHelper<T>(slotName, threadLocalData);
    }
    /// <summary>
    /// Steps the key enumerator index plus one times, so 0 gives the first thread in key order.
    /// </summary>
    public Thread GetThreadsWithData(int index)
    {
      IEnumerator<Thread> enumerator = ThreadData.Keys.GetEnumerator();
      for (int i = 0; i <= index; i++)
        enumerator.MoveNext();
      Thread result = enumerator.Current;
      enumerator.Dispose();
      return result;
    }
    public void SetGlobalThreadProperty(string slotName, object value)
    {
      _GlobalThreadData[slotName] = value;
    }
    /// <summary>
    /// Does nothing when no thread with that name has data.
    /// </summary>
    public void SetThreadProperty(string slotName, object value, string threadName)
    {
      IDictionary<string, object> threadLocalData = GetThreadLocalDataHelper(threadName);
      SetThreadPropertyHelper(slotName, value, threadLocalData);
    }
    public void SetThreadProperty(string slotName, object value, Thread thread = null)
    {
      IDictionary<string, object> threadLocalData = GetThreadLocalDataHelper(thread);
      SetThreadPropertyHelper(slotName, value, threadLocalData);
    }

    #endregion

    #region Helper methods

    private T GetThreadPropertyHelper<T>(string slotName, IDictionary<string, object> threadLocalData)
    {
      if (threadLocalData == null)
        return default(T);
      T result;
      lock (threadLocalData)
        result = (T)((threadLocalData.ContainsKey(slotName) ? threadLocalData[slotName] : null) ?? default(T));
      return result;
    }

    private void SetThreadPropertyHelper(string slotName, object value, IDictionary<string, object> threadLocalData)
    {
      if (threadLocalData == null)
        return;
      lock (threadLocalData)
      {
        object oldValue;
        oldValue = threadLocalData.ContainsKey(slotName) ? threadLocalData[slotName] : null;
        threadLocalData[slotName] = value;
        // Only a non-null old value replaced by a different reference propagates. For each creator
        // in the current thread's list whose thread still holds that same object, the slot is set
        // there too. The recursion ends because threads that have been updated no longer hold the
        // old object.
        if (oldValue != null && oldValue != value)
          foreach (BaseCreatorPassingProperties creatorPassingProperties in BaseCreatorPassingProperties.CreatedCreatorsPassingProperties)
            if (GetThreadProperty<object>(slotName, creatorPassingProperties.Thread, false) == oldValue)
              SetThreadProperty(slotName, value, creatorPassingProperties.Thread);
      }
    }

    private IDictionary<string, object> GetThreadLocalDataHelper(Thread thread)
    {
      if (thread == null)
        thread = Thread.CurrentThread;
      IDictionary<string, object> returnValue;
      lock (ThreadData)
      {
        // A thread seen for the first time gets an empty dictionary, so reads create entries as
        // well as writes.
        if (!ThreadData.ContainsKey(thread))
          ThreadData.Add(thread, InstanceDictionary<string, object>.CreateDictionary());
        returnValue = ThreadData[thread];
      }
      return returnValue;
    }

    private IDictionary<string, object> GetThreadLocalDataHelper(string threadName)
    {
      IDictionary<string, object> returnValue = null;
      lock (ThreadData)
      {
        // Names need not be unique, so the first thread in key order with a matching name wins,
        // and unnamed threads match only a null name.
        Thread thread = ThreadData.Keys.FirstOrDefault(o => o.Name == threadName);
        if (thread != null)
          returnValue = ThreadData[thread];
      }
      return returnValue;
    }

    #endregion
  }
}
