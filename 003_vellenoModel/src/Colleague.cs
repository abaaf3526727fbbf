using System;

namespace velleno.Model
{
    /// <summary>
    /// 与某个用户的同事关系，可以组合
    /// </summary>
    [Flags]
    public enum Colleague
    {
        None = 0,
        /// <summary> 用户本人 </summary>
        User = 1,
        /// <summary> 同一机构的同事 </summary>
        Lateral = 2,
        /// <summary> 直接上级 </summary>
        DirectSuperior = 4,
        /// <summary> 直接下级 </summary>
        DirectUnderling = 8,
        /// <summary> 所有下级 </summary>
        Underling = 16,
        /// <summary> 指定层级机构的成员 </summary>
        DirectLevelRelative = 32,
        /// <summary> 所在机构的成员 </summary>
        Unit = 64,
        /// <summary> 分管机构的成员 </summary>
        MangagedUnit = 128,
        /// <summary> 下级机构的成员 </summary>
        UnderlingUnit = 256,
        All = User | Lateral | DirectSuperior | DirectUnderling | Underling | DirectLevelRelative | Unit | MangagedUnit | UnderlingUnit,
        // 调用方使用的其他名称，与上面的成员同值
        DirectSuperiors = DirectSuperior, DirectUnderlings = DirectUnderling, AllUnderlings = Underling, Level = DirectLevelRelative,
    }
}
