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
        // 调用方使用的其他名称，与上面的成员同值
        Creator = Builder, 创建者 = Builder, CreateUser = Builder, CreatorName = Builder, 创建人 = Builder,
        CreatorID = Builder, Department = Builder, SubmiterDept = Builder,
        LastModifier = LastMender, 修改者 = LastMender, CurUser = LastMender, MenderName = LastMender,
        ModifierID = LastMender, Managers = LastMender,
        LastUpdated = LastModified, 修改时间 = LastModified, UpdateTime = LastModified, UPDATETIME = LastModified,
        BuildTime = LastModified, CurDate = LastModified, CreateTime = LastModified, 创建时 = LastModified,
        创建时间 = LastModified, 录入时间 = LastModified, Datetime = LastModified, UploadTime = LastModified,
        LastMdfDate = LastModified, Stamps = LastModified, DateTime = LastModified,
        密级 = SecLevel, Security = SecLevel, FlowExer = SecLevel, SecretLevel = SecLevel, 保密级别 = SecLevel,
        SecrecyLevel = SecLevel, SecLev = SecLevel,
        记录ID = ID, GUID = ID, FlowState = ID, Modifier = ID, 编号时间 = ID, SortWeight = ID, Sequence = ID, No = ID,
    }

}
