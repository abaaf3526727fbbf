using System.Collections.Generic;

namespace velleno.Utility
{
    /// <summary>
    /// A thread-safe first-in first-out queue that holds each item once: an item already
    /// waiting is not queued again.
    /// </summary>
    public class UniqueQueue<T>
    {
        private readonly Queue<T> queue = new Queue<T>();
        private readonly HashSet<T> items = new HashSet<T>();

        public int Count
        {
            get { lock (queue) return queue.Count; }
        }

        /// <summary>
        /// Queues the item unless it is already waiting; returns whether it was queued.
        /// </summary>
        public bool Enqueue(T item)
        {
            lock (queue)
            {
                if (!items.Add(item)) return false;
                queue.Enqueue(item);
                return true;
            }
        }

        public bool TryDequeue(out T item)
        {
            lock (queue)
            {
                if (queue.Count == 0)
                {
                    item = default(T);
                    return false;
                }
                item = queue.Dequeue();
                items.Remove(item);
                return true;
            }
        }

        public bool Contains(T item)
        {
            lock (queue) return items.Contains(item);
        }
    }
}
