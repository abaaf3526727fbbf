namespace velleno.Model
{
    /// <summary>
    /// 权限显示模式
    /// </summary>
    public enum RightType
    {
        /// <summary> 基础权限 </summary>
        Base,//基础权限
        /// <summary> 普通权限 </summary>
        Normal,//普通权限
        /// <summary> 中级权限 </summary>
        Middle,//中级权限
        /// <summary> 联系模式 </summary>
        Compact,//联系模式
        /// <summary> 用户权限 </summary>
        Reserved,//用户权限
        /// <summary> 高级权限 </summary>
        Best,//高级权限
        /// <summary> 盗版 </summary>
        盗版,
    }
}
