using System;

namespace velleno.Model
{
    /// <summary>
    /// Flags: values are powers of two, so Add and Edit together make 6.
    /// </summary>
    [Serializable]
    [Flags]
    public enum CheckMoment : int
    {
        None = 0,
        Loop = 1,
        Add = 2,
        Edit = 4,
        // 调用方使用的其他名称，与上面的成员同值
        EveryInterval = Loop, IntervalCheck = Loop,
        Editable = Add, 导入后 = Add, AddOrUpdate = Add,
        Updated = Edit, AFTER_SAVE = Edit, 流程被否决 = Edit,
    }
}
