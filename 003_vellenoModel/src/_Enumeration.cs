namespace velleno.Model
{
    /// <summary>访问限制模式</summary>
    public enum LimitMode
    {
        /// <summary>白名单模式</summary>
        WhiteList,
        /// <summary>黑名单模式</summary>
        BlackList
    }

    /// <summary>多角色受限策略</summary>
    public enum RolePolicy
    {
        /// <summary>任一角色受限即受限</summary>
        LimitOnAny,
        /// <summary>任一角色通过即通过</summary>
        PassOnAny
    }
}
