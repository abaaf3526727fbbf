namespace velleno.Model
{
    /// <summary>
    /// 机构中的哪些成员，可以组合
    /// </summary>
    [System.Flags]
    public enum UnitMemberType
    {
        None = 0,
        /// <summary> 负责人 </summary>
        Rector = 1,
        /// <summary> 直属成员 </summary>
        Directly = 2,
        /// <summary> 包括下级机构的成员 </summary>
        Indirectly = 4,
        /// <summary> 全部成员 </summary>
        Include = Rector | Directly | Indirectly,
        // 调用方使用的其他名称，与上面的成员同值
        Direct = Directly, Indirect = Indirectly,
    }
}
