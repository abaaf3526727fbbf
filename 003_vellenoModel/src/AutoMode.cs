/*
 * Serializable choice of when automatic handling runs, stored as int 0 to 3.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public enum AutoMode : int
    {
        ByTime = 0,
        ByCondition = 1,
        OnRepeat = 2,
        /// <summary>
        /// 不自动处理
        /// </summary>
        Disabled = 3,
    }
}
