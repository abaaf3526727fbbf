/*
 * Serializable link to a following item by ID, with its flow condition.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Next
    {
        public string NextID;
        public FlowCondition FlowCondition;
    }
}
