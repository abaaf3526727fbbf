using System;

namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so saved formats keep their meaning; Auto picks a format from the node
    /// settings.
    /// </summary>
    [Serializable]
    public enum MentFormat : int
    {
        /// <summary>
        /// 根据节点属性（有无单位，单位人数多少）自动判定
        /// </summary>
        Auto = 0,
        /// <summary>
        /// 日期+单位+用户
        /// </summary>
        Full = 1,
        /// <summary>
        /// 日期+用户
        /// </summary>
        DateUser = 2,
        /// <summary>
        /// 单位+用户
        /// </summary>
        UnitUser = 3,
        /// <summary>
        /// 用户
        /// </summary>
        User = 4,
        /// <summary>
        /// 不含日期、单位、用户
        /// </summary>
        None = 5,
        /// <summary>
        /// 用户+日期
        /// </summary>
        UserDate = 6,
        /// <summary>
        /// 单位+用户+日期
        /// </summary>
        UnitUserDate = 7,
    }
}
