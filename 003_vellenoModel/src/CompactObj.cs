/*
 * Pairs a record's templet id and record id with one field value, such as a sort key.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 精简的记录：索引和一个字段（如排序字段）的值
    /// </summary>
    [Serializable]
    public struct CompactObj
    {
        /// <summary>
        /// Leaves ObjIndex and Value at their default values.
        /// </summary>
        public CompactObj()
        {
        }

        public CompactObj(int tid, int rid, object value)
        {
            ObjIndex = new ObjIndex(tid, rid);
            Value = value;
        }

        public ObjIndex ObjIndex { get; set; }

        public object Value { get; set; }
    }
}
