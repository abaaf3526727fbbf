/*
 * Serializable flow snapshot that holds the form data, task states and history keyed by int, and
 * event update values.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 流程快照数据
    /// </summary>
    [Serializable]
    public struct SnapshotData
    {
        public ObjItem FormData;
        public Dictionary<int, NodeState> TaskStatus;
        public Dictionary<int, HistoryState> HistoryStatus;
        /// <summary>
        /// 如果URL参数中有By，则以此为值
        /// </summary>
        public Dictionary<string, object> UpdateByEvent;
        /// <summary>
        /// The parameter order differs from the field order, since byEvent comes second but fills
        /// UpdateByEvent. The dictionaries are stored as references, so later changes to them show
        /// in the snapshot.
        /// </summary>
        public SnapshotData(ObjItem objItem, Dictionary<string, object> byEvent, Dictionary<int, NodeState> taskStatus,Dictionary<int, HistoryState> historyStatus)
        {
            FormData = objItem;
            UpdateByEvent = byEvent;
            TaskStatus = taskStatus;
            HistoryStatus = historyStatus;
        }
    }

}
