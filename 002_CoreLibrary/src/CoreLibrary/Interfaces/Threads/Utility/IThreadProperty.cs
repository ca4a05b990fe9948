/*
 * Stores values by slot name for single threads, addressed by Thread object or by thread name, and
 * in global slots. AllThreadsWithData and GetThreadsWithData enumerate the threads that hold
 * values.
 */
using System.Collections.Generic;
using System.Threading;

namespace CoreLibrary.Interfaces.Threads.Utility
{
  public interface IThreadProperty
  {
    object this[string key] { get; set; }

    IEnumerable<Thread> AllThreadsWithData { get; }
    int AllThreadsWithDataCount { get; }

    T GetGlobalThreadProperty<T>(string slotName);
    T GetThreadProperty<T>(string slotName, Thread thread = null, bool ensure = true);
    T GetThreadProperty<T>(string slotName, string threadName);
    Thread GetThreadsWithData(int index);
    void SetGlobalThreadProperty(string slotName, object value);
    void SetThreadProperty(string slotName, object value, string threadName);
    void SetThreadProperty(string slotName, object value, Thread thread = null);
  }
}
