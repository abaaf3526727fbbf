using System;
using System.Web.UI.WebControls;
using velleno.Utility;

namespace velleno.Model
{
    #region 枚举

    /// <summary>
    /// 集合修改模式。
    /// </summary>
    [Serializable]
    public enum SetMode
    {
        /// <summary> 设置。直接将目标集合替换为新集合。 </summary>
        Set,
        /// <summary> 追加。与目标集合求并集（不包含交集）。 </summary>
        Append,
    }

    /// <summary>
    /// 范围。
    /// </summary>
    [Serializable]
    public enum Range
    {
        /// <summary> 没有范围。 </summary>
        None,
        /// <summary> 整体范围。 </summary>
        All,
        /// <summary> 部分范围。 </summary>
        Some,
    }

    #endregion

    #region 数据分析

    /// <summary>
    /// 时间限制动作。
    /// </summary>
    [Serializable]
    public struct TimeLimit
    {
        /// <summary>
        /// 时间限制模式。
        /// </summary>
        public TimeLimitMode TimeLimitMode;

        /// <summary>
        /// 操作数。用于设定时间限定（模式【2-相对时间】）
        /// </summary>
        public int Number;

        /// <summary>
        /// 操作数的单位。用于设定时间限定（模式【2-相对时间】）
        /// </summary>
        public TimeUnit TimeUnit;

        /// <summary>
        /// 特定时间。(用于模式【4-指定时间】)
        /// </summary>
        public DateTime AppointedTime;

        /// <summary>
        /// 要限制的字段。
        /// </summary>
        public string TimeLimitField;
    }

    /// <summary>
    /// 时间限制模式。
    /// </summary>
    [Serializable]
    public enum TimeLimitMode
    {
        /// <summary>
        /// 不限时间。此环节的工作任务永不终止。
        /// </summary>
        None,
        /// <summary>
        /// 沿用上一环节的截止时间。
        /// </summary>
        AppointByPrev,
        /// <summary>
        /// 相对时间。根据设定的办结时限，以完成本环节运算时间为起点计算截至时间。
        /// </summary>
        RelatedTime,
        /// <summary>
        /// 绝对时间。根据设定的办结时限，以起始节点提交工作任务的时间为起点推算出本环节的截至时间。
        /// </summary>
        AbsoluteTime,
        /// <summary>
        /// 指定时间。工作任务于系统预设时点终止。接于其后的工作环节需要等待。
        /// <para>或根据指定的时间字段的实际值进行判定。</para>
        /// </summary>
        AppointByField,
    }

    /// <summary>
    /// 时间单位
    /// </summary>
    [Serializable]
    public enum TimeUnit
    {
        /// <summary>
        /// 天
        /// </summary>
        Day = 1,
        /// <summary>
        /// 工作日
        /// </summary>
        WorkDay = 2,
        /// <summary>
        /// 小时
        /// </summary>
        Hour = 3,
        /// <summary>
        /// 分钟
        /// </summary>
        Minute = 4
    }

    /// <summary>
    /// 任务类型。
    /// </summary>
    [Serializable]
    public enum TaskType
    {
        /// <summary>
        /// 办理件
        /// </summary>
        Approve = 1,
        /// <summary>
        /// 传阅件
        /// </summary>
        Transaction = 2,
        /// <summary>
        /// 抄送件
        /// </summary>
        CC = 3,
        // 调用方使用的其他名称，与上面的成员同值
        Handle = Transaction,
    }

    #endregion
    
    #region 统计查询
    
    /// <summary>
    /// Values are implicit and follow declaration order: Flow 0, Pending 1, Finished 2. A member
    /// inserted before the end renumbers the ones after it. Any number already stored or sent would
    /// then name a different type. Add new members at the end, or give explicit values. The doc
    /// comments pair Flow with all tasks and Pending and Finished with the two states. A query that
    /// picks Flow therefore spans what the other two split. Unlike most enums in this file, it has
    /// no Serializable attribute.
    /// </summary>
    public enum TransType
    {
        /// <summary> 办件 </summary>
        Flow,
        /// <summary> 待办件 </summary>
        Pending,
        /// <summary> 已办件 </summary>
        Finished,
        // 调用方使用的其他名称，与上面的成员同值
        ToDo = Pending,
        TodoTask = Pending,
        Default = Finished,
        Flows = Flow,
    }

    #endregion

}
