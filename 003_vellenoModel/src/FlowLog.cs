/*
 * One flow history entry: user, task and node, resulting status, percent done, time and opinion
 * text.
 */
using System;

namespace velleno.Model
{
    public struct FlowLog
    {
        public string UserName;
        public int TaskID;
        public string NodeID;
        public NodeState ExecStatus;
        public int Percent;
        public DateTime ExecTime;
        public string Opinion;
    }
}
