namespace velleno.Model
{
    /// <summary>
    /// Backed by a byte, so at most 256 values; renumbering would change stored attributes.
    /// </summary>
    public enum BaseAttribute : byte
    {
        /// <summary>
        /// 申请者，默认内容为登录用户
        /// </summary>
        Builder = 0,
        /// <summary>
        /// 最后修改人，默认内容为登录用户
        /// </summary>
        LastMender = 1,
        /// <summary>
        /// 最后修改时间，默认内容为记录添加或修改的操作时间
        /// </summary>
        LastModified = 2,
        /// <summary>
        /// 安全等级，0表示无限制，1表示仅文件所有人和具有管理员权限的人员可见，2表示除申请者外只有管理员可见
        /// </summary>
        SecLevel = 3,
        /// <summary>
        /// 表单数据记录ID，无默认内容
        /// </summary>
        ID = 4,
    }

}
