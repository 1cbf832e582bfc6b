// Stand-in for the vendor platform's background queue (DevExpress.ZenmeRix.Threading): a worker
// thread that takes the queued items one by one, telling when a run of items starts, each item is
// done and the queue runs empty.
using System;
using System.Collections.Generic;
using System.Threading;

namespace DevExpress.ZenmeRix.Threading
{
    public class ProcessingStartedEventArgs : EventArgs
    {
        public ProcessingStartedEventArgs(int itemCount)
        {
            ItemCount = itemCount;
        }

        /// <summary>The items queued when the run started.</summary>
        public int ItemCount { get; private set; }
    }

    public class ProcessingFinishedEventArgs : EventArgs
    {
    }

    public class ItemProcessedEventArgs<T> : EventArgs
    {
        public ItemProcessedEventArgs(T item, int remainingItems)
        {
            Item = item;
            RemainingItems = remainingItems;
        }

        public T Item { get; private set; }
        public int RemainingItems { get; private set; }
    }

    public abstract class BackgroundQueueWorker<T> : IDisposable
    {
        readonly Queue<T> _Queue = new Queue<T>();
        readonly object _Lock = new object();
        Thread _Thread;
        bool _Suspended;
        bool _Disposed;
        bool _Working;

        public event EventHandler<ProcessingStartedEventArgs> ProcessingStarted;
        public event EventHandler<ProcessingFinishedEventArgs> ProcessingFinished;
        public event EventHandler<ItemProcessedEventArgs<T>> ItemProcessed;

        /// <summary>Runs on the worker thread for each item.</summary>
        protected abstract void ProcessItemAsync(T item);

        protected virtual string ThreadName
        {
            get { return "Background Queue Worker"; }
        }

        public int RemainingItems
        {
            get { lock (_Lock) return _Queue.Count; }
        }

        /// <summary>A run of items is being processed.</summary>
        public bool IsWorking
        {
            get { lock (_Lock) return _Working; }
        }

        public void Enqueue(T item)
        {
            Enqueue(new T[] { item });
        }

        public void Enqueue(IEnumerable<T> items)
        {
            lock (_Lock)
            {
                if (_Disposed)
                    return;
                foreach (T item in items)
                    _Queue.Enqueue(item);
                if (_Thread == null)
                {
                    _Thread = new Thread(Run) { IsBackground = true, Name = ThreadName };
                    _Thread.Start();
                }
                Monitor.PulseAll(_Lock);
            }
        }

        public void Clear()
        {
            lock (_Lock)
                _Queue.Clear();
        }

        /// <summary>No item is taken until Resume.</summary>
        public void Suspend()
        {
            lock (_Lock)
                _Suspended = true;
        }

        public void Resume()
        {
            lock (_Lock)
            {
                _Suspended = false;
                Monitor.PulseAll(_Lock);
            }
        }

        public void Dispose()
        {
            lock (_Lock)
            {
                _Disposed = true;
                _Queue.Clear();
                Monitor.PulseAll(_Lock);
            }
        }

        void Run()
        {
            while (true)
            {
                T item;
                bool started = false;
                int count;
                lock (_Lock)
                {
                    while (!_Disposed && (_Suspended || _Queue.Count == 0))
                        Monitor.Wait(_Lock);
                    if (_Disposed)
                        return;
                    if (!_Working)
                    {
                        _Working = true;
                        started = true;
                    }
                    count = _Queue.Count;
                    item = _Queue.Dequeue();
                }
                if (started && ProcessingStarted != null)
                    ProcessingStarted(this, new ProcessingStartedEventArgs(count));
                try
                {
                    ProcessItemAsync(item);
                }
                catch (Exception e)
                {
                    System.Diagnostics.Trace.WriteLine(ThreadName + ": " + e);
                }
                bool finished;
                int remaining;
                lock (_Lock)
                {
                    remaining = _Queue.Count;
                    finished = remaining == 0;
                    if (finished)
                        _Working = false;
                }
                if (ItemProcessed != null)
                    ItemProcessed(this, new ItemProcessedEventArgs<T>(item, remaining));
                if (finished && ProcessingFinished != null)
                    ProcessingFinished(this, new ProcessingFinishedEventArgs());
            }
        }
    }
}
