/*
 * Holds a step's automatic handling: its mode, the action it takes, and a filter used when
 * handling is conditional.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 步骤的自动处理设置
    /// </summary>
    [Serializable]
    public class AutoProcess
    {
        public AutoMode Mode { get; set; }

        public AutoAction Action { get; set; }

        /// <summary>
        /// 按条件自动处理时的条件
        /// </summary>
        public Filter Condition { get; set; }
    }
}
