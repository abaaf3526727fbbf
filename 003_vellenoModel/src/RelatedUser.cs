using System;

namespace velleno.Model
{
    /// <summary>
    /// 办理人设定中的相关用户；作为排除的用户时可以组合
    /// </summary>
    [Flags]
    public enum RelatedUser
    {
        None = 0,
        /// <summary> 流程发起者（记录的创建者） </summary>
        Creator = 1,
        /// <summary> 上一步的办理人 </summary>
        PreviousExecuter = 2,
        /// <summary> 指定的用户 </summary>
        SpecifiedUser = 4,
        /// <summary> 指定者自己 </summary>
        指定者自己 = 8,
        /// <summary> 其他用户 </summary>
        Other = 16,
        // 调用方使用的其他名称，与上面的成员同值
        Sender = PreviousExecuter,
        Creater = Creator, Assigned = SpecifiedUser,
    }
}
