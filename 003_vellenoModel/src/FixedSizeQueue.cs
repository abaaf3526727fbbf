/*
 * Implements a fixed-capacity queue on a ring buffer. _head marks the oldest item, _tail the next
 * write slot and _count the number stored. Enqueue never fails: when the queue is full it writes
 * over the oldest item and advances _head. Dequeue, Peek, ToArray and enumeration all read forward
 * from _head, wrapping with modulo Capacity, so items come out oldest first.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 固定大小的队列，满了之后添加元素自动删除最早的元素。
    /// </summary>
    /// <typeparam name="T">队列元素的类型</typeparam>
    [Serializable]
    public sealed class FixedSizeQueue<T> : IEnumerable<T>
    {
        private readonly T[] _buffer;
        private int _head;   // 队头（出队位置）
        private int _tail;   // 队尾（下一个写入位置）
        private int _count;  // 当前元素个数

        public int Capacity { get; }
        public int Count => _count;
        public bool IsFull => _count == Capacity;
        public bool IsEmpty => _count == 0;

        public FixedSizeQueue(int capacity)
        {
            // Capacity must be at least 1. The modulo arithmetic below depends on it, and 0 would
            // divide by zero.
            if (capacity <= 0) throw new ArgumentOutOfRangeException(nameof(capacity), "capacity must be > 0");
            Capacity = capacity;
            _buffer = new T[capacity];
        }

        /// <summary>
        /// 入队，如果满了就覆盖最老的元素
        /// </summary>
        public void Enqueue(T item)
        {
            // When full, _tail equals _head, so the write below overwrites the oldest slot. For
            // example, with capacity 3 after 1, 2, 3: head 0 and tail 0. Enqueuing 4 sets head to
            // 1, the buffer to [4,2,3] and tail to 1, so the order becomes 2, 3, 4.
            if (IsFull)
            {
                // 覆盖最老的元素，把队头往前推一位
                _head = (_head + 1) % Capacity;
            }
            else
            {
                _count++;
            }

            _buffer[_tail] = item;
            _tail = (_tail + 1) % Capacity;
        }

        /// <summary>
        /// 出队，返回最老的元素
        /// </summary>
        public T Dequeue()
        {
            if (IsEmpty) throw new InvalidOperationException("Queue is empty.");

            T value = _buffer[_head];
            // Resetting the slot drops the queue's reference to the removed item so it can be
            // garbage-collected.
            _buffer[_head] = default; // 释放引用
            _head = (_head + 1) % Capacity;
            _count--;
            return value;
        }

        /// <summary>
        /// 查看队头元素而不移除
        /// </summary>
        public T Peek()
        {
            if (IsEmpty) throw new InvalidOperationException("Queue is empty.");
            return _buffer[_head];
        }

        /// <summary>
        /// 安全出队
        /// </summary>
        public bool TryDequeue(out T item)
        {
            if (IsEmpty)
            {
                item = default;
                return false;
            }
            // Dequeue runs only after the empty check, so it cannot throw here.
            item = Dequeue();
            return true;
        }

        /// <summary>
        /// 清空队列
        /// </summary>
        public void Clear()
        {
            // Clears every slot, not just the used ones, and puts all three indices back to 0.
            Array.Clear(_buffer, 0, _buffer.Length);
            _head = _tail = _count = 0;
        }

        /// <summary>
        /// 转为数组（从队头到队尾）
        /// </summary>
        public T[] ToArray()
        {
            // Copies a snapshot in queue order. An empty queue gives an empty array.
            T[] result = new T[_count];
            for (int i = 0, idx = _head; i < _count; i++)
            {
                result[i] = _buffer[idx];
                idx = (idx + 1) % Capacity;
            }
            return result;
        }

        /// <summary>
        /// 枚举器（支持 foreach）
        /// </summary>
        public IEnumerator<T> GetEnumerator()
        {
            // Reads the live buffer one step at a time rather than from a copy.
            for (int i = 0, idx = _head; i < _count; i++)
            {
                yield return _buffer[idx];
                idx = (idx + 1) % Capacity;
            }
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
