namespace velleno.Model
{
    /// <summary>
    /// All is Read with Write, so All equals 0x03.
    /// </summary>
    public enum OperatePower : byte
    {
        None = 0x00,
        Read = 0x01,
        Write = 0x02,
        All = Read | Write,
        // 调用方使用的其他名称，与上面的成员同值
        Deny = None, Denied = None, Forbid = None, Disabled = None, 无权查看 = None, 不可见 = None, UserNotLogon = None,
        No = None, Null = None, 沒有权限 = None, NonVisible = None, Reserve = None, NoPower = None,
        CanRead = Read, Readable = Read, 查看 = Read, 查询 = Read, 可读 = Read, ReadSelf = Read, ReaderOnly = Read,
        Visible = Read, Self = Read, 只允许阅读 = Read, File = Read, Browse = Read, ReadOnly = Read, 读取数据 = Read,
        View = Read, ViewSelfData = Read, 读取 = Read, Normal = Read, 只读 = Read, read = Read, 查看个人的 = Read, R = Read,
        CanEdit = Write, CanWrite = Write, edit = Write, Editable = Write, Writable = Write, 允许编辑 = Write,
        修改 = Write, 编辑 = Write, Submit = Write, WriteGranted = Write, EditOnlyAssigned = Write, Add = Write,
        ReadWriteSelf = Write, CreatorOnly = Write, MadeOnly = Write, MyCreate = Write, AddRead = Write, 可变 = Write,
        Can = Write, Insert = Write, CanStart = Write,
        ReadWrite = All, admin = All, Admin = All, Manage = All, Manager = All, FullControl = All, Control = All, Owner = All,
        最高 = All, 允许开发 = All, SysAndMaintain = All, SysOrMaintain = All, ReadAll = All, Anybody = All,
        HisBuild = All, EditDesign = All, 管理 = All, Administer = All, Administerable = All, Maintain = All,
        DataAdmin = All, CanControl = All, Full = All, Designer = All, Adminable = All,
    }
}
