/*
 * Serializable record of a node's state, completion percent and time.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct HistoryState
    {
        public NodeState State;
        public int Percent;
        public DateTime Time;
    }
}
