/*
 * Serializable notification settings: delivery ways, targets for start, advance warning, timeout
 * and completion, and the warning lead time as a number with a unit.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Notify
    {
        public NotifyWay NotifyWays;
        public NotifyTarget OnStart;
        public NotifyTarget OnBefore;
        public NotifyTarget OnTimeout;
        public NotifyTarget OnComplete;
        public int BeforeNumber;
        public TimeUnit BeforeTimeUnit;
    }
}
