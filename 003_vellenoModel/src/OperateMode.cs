namespace velleno.Model
{
    /// <summary>
    /// Members are numbered 0 to 4 in order, and Add is the default; append new members at the end.
    /// </summary>
    public enum OperateMode
    {
        /// <summary>
        /// 新增
        /// </summary>
        Add,
        /// <summary>
        /// 编辑
        /// </summary>
        Edit,
        /// <summary>
        /// 删除
        /// </summary>
        Delete,
        /// <summary>
        /// 查询
        /// </summary>
        Read,
        /// <summary>
        /// 导出
        /// </summary>
        Export
    }
}
