/*
 * Serializable timing settings: an enable flag, a period and position within it, a day count and
 * an on-change trigger.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct CarryMoment
    {
        public bool Enabled;
        public Period Period;
        public PeriodLocation Location;
        public int Days;
        public bool OnChange;
    }
}
