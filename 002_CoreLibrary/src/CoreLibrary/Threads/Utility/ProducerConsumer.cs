/*
 * Queues items from producers and hands each one to a logging callback on a consuming thread,
 * using waits and wake-ups on one monitor object. Consume returns only once Finished is true and
 * the queue is empty.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

using App.Text;

namespace CoreLibrary.Threads.Utility
{
  public class ProducerConsumer<T>
  {
    private readonly object _LockObject;
    private readonly Action<string, T> _Log;
    private readonly Queue<T> Queue_ = new Queue<T>();

    /// <summary>
    /// If a lock object is passed, this instance waits and pulses on it; otherwise a private object
    /// is used.
    /// </summary>
    public ProducerConsumer(Action<string, T> log, object lockObject = null)
    {
      _Log = log;
      if (lockObject == null)
        lockObject = new object();
      _LockObject = lockObject;
    }

    public bool CanConsume
    {
      get
      {
        lock (_LockObject)
        {
          if (Queue_.Count == 0 && Finished)
            return false;
        }
        return true;
      }
    }

    private bool _Finished;

    public bool Finished
    {
      get { return _Finished; }
      set
      {
        lock (_LockObject)
        {
          _Finished = value;
          // PulseAll wakes every consumer blocked in Consume so that each can see the new flag and
          // leave.
          Monitor.PulseAll(_LockObject);
        }
      }
    }

    public void Consume(bool logAsynchronously = false)
    {
      if (string.IsNullOrEmpty(Thread.CurrentThread.Name))
        Thread.CurrentThread.Name = "guranteed name by: " + nameof(CoreLibrary) + "." + nameof(ProducerConsumer<T>);
      while (CanConsume)
      {
        T toConsume;
        bool listNotEmpty;
        lock (_LockObject)
          listNotEmpty = Queue_.Any();
        // The state is re-checked under the lock before waiting, so a Produce call or Finished
        // change that lands between the checks is not missed. Monitor.Wait releases the lock until
        // a pulse arrives.
        while (!listNotEmpty && !Finished)
          lock (_LockObject)
          {
            if (!Queue_.Any() && !Finished)
              Monitor.Wait(_LockObject);
            listNotEmpty = Queue_.Any();
          }
        toConsume = default(T);
        lock (_LockObject)
          if (Queue_.Any())
            toConsume = Queue_.Dequeue();
        // Items equal to default(T), such as null, or 0 for int, are removed from the queue but
        // not logged.
        if (toConsume != null && !toConsume.Equals(default(T)))
          if (logAsynchronously)
          {
            // Each item gets its own new thread carrying the Logger and LoggerConfiguration
            // properties; Start returns once that thread has copied them.
            ThreadPassingProperties thread = new ThreadPassingProperties(StringTable.GetText02(), () => DoLog(toConsume), "Logger", "LoggerConfiguration");
            thread.Start();
          }
          else
            DoLog(toConsume);
      }
    }

    public void DoLog(T value)
    {
      _Log(nameof(CoreLibrary) + "." + nameof(ProducerConsumer<T>) + ".DoLog resolved log func: " + value, value);
    }

    public void Produce(T element)
    {
      lock (_LockObject)
      {
        Queue_.Enqueue(element);
        Monitor.Pulse(_LockObject);
      }
    }
  }
}
