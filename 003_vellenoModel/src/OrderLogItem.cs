/*
 * Serializable order log line: operator name, timestamp and text.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct OrderLogItem
    {
        public string OperatorName;
        public DateTime TimeStamp;
        public string Log;
    }
}
