using System;

namespace velleno.Model
{
    /// <summary>
    /// Serializable, so renumbering would change the meaning of stored values.
    /// </summary>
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
        // 调用方使用的其他名称，与上面的成员同值
        生成任务时 = ByTime, TimeOut = ByTime,
        OneWay = OnRepeat, FullAuto = OnRepeat,
        Conditional = ByCondition,
    }
}
