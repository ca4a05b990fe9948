/*
 * Runs actions on pool threads, either over a whole sequence or one item at a time, and tracks
 * which managed threads are currently inside an action. Each work item registers its thread before
 * running and removes it afterwards. Every change rebuilds State and raises ThreadsChanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Threading;
using CoreLibrary.Model.EventArgs;

namespace DataLibrary.UtilityLibrary
{
    public class ParallelUtility<T>
    {
        public string State { get; private set; }

        private readonly object _lockObject = new object();
        private readonly List<Thread> _runningThreads = new List<Thread>();
        private readonly TaskFactory _taskFactory = new TaskFactory();

        public event EventHandler<ValueEventArgs<Tuple<string, IEnumerable<Thread>>>> ThreadsChanged;

        public void ForEach(IEnumerable<T> enumerable, Action<T> action)
        {
            // Blocks until every item has been processed.
            Parallel.ForEach(enumerable, item => DoWork(action, item));
        }

        public Task StartNew(Action<T> action, T item)
        {
            return _taskFactory.StartNew(() => DoWork(action, item));
        }

        private void DoWork(Action<T> action, T item)
        {
            // The add, the State rebuild and the event all happen under one lock, so handlers run
            // on the worker thread while other workers wait to register.
            lock (_lockObject)
            {
                _runningThreads.Add(Thread.CurrentThread);
                OnThreadsChanged();
            }

            if (action != null)
                action(item);

            lock (_lockObject)
            {
                _runningThreads.Remove(Thread.CurrentThread);
                OnThreadsChanged();
            }
        }

        private void OnThreadsChanged()
        {
            // With threads 7 and 12 running, State becomes "[7, 12]"; with none it is "[]".
            State = "[" + string.Join(", ", _runningThreads.Select(t => t.ManagedThreadId.ToString())) + "]";

            ThreadsChanged?.Invoke(this, new ValueEventArgs<Tuple<string, IEnumerable<Thread>>>(new Tuple<string, IEnumerable<Thread>>(State, _runningThreads)));
        }
    }
}
