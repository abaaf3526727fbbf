/*
 * Each Dis flag turns off one operation on its own, so any mix of read, add, edit, delete, sort,
 * export, import and print can be blocked at once; ExceptiveRoles holds role names as strings.
 */
using System;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 记录级的安全选项：满足 Condition 的记录禁止相应操作，ExceptiveRoles 中的角色不受限制
    /// </summary>
    [Serializable]
    public class SecOptions
    {
        public Filter Condition { get; set; }

        public StringCollection ExceptiveRoles { get; set; }

        public bool DisRead { get; set; }

        public bool DisAdd { get; set; }

        public bool DisEdit { get; set; }

        public bool DisDel { get; set; }

        public bool DisSort { get; set; }

        public bool DisExport { get; set; }

        public bool DisImport { get; set; }

        public bool DisPrint { get; set; }
    }
}
