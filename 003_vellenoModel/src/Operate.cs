namespace velleno.Model
{
    /// <summary>
    /// 对模板、字段或记录的操作
    /// </summary>
    public enum Operate
    {
        Read = 0,
        /// <summary> 添加（记录或字段） </summary>
        Add = 1,
        /// <summary> 修改（记录或字段） </summary>
        Edit = 2,
        /// <summary> 删除（记录或字段） </summary>
        Delete = 3,
        /// <summary> 保存 </summary>
        Save = 4,
        Export = 5,
        Import = 6,
        Print = 7,
        Sort = 8,
        Layout = 9,
        /// <summary> 转交 </summary>
        Transfer = 10,
        Copy = 11,
        /// <summary> 指派 </summary>
        Assign = 12,
        /// <summary> 验证 </summary>
        Valicate = 13,
        /// <summary> 管理他人创建的记录 </summary>
        AdminMadeByOther = 14,
        /// <summary> 办理流程 </summary>
        FlowDo = 15,
    }
}
