/*
 * Byte permission flags; All is Read|Write, which is 3.
 */
namespace velleno.Model
{
    public enum OperatePower : byte
    {
        None = 0x00,
        Read = 0x01,
        Write = 0x02,
        All = Read | Write,
        // 调用方使用的其他名称，与上面的成员同值
        读取数据 = Read,
        Manager = All,
        /// <summary>
        /// Several aliases share a value, so turning 3 back into a name may give any of them.
        /// </summary>
        edit = Write, admin = All, CanStart = Write, Admin = All,
    }
}
