using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 字段上的内部链接：指向一个目录，或指向一个模板中按过滤器和动态条件筛选的记录
    /// </summary>
    [Serializable]
    public struct InnerLink
    {
        public InnerLinkTarget Target;
        public int TargetDirID;
        public string TempletTable;
        public string Filter;
        public List<DynCondition> DynConditions;
        public List<LogicOperator> LogicOperators;

        /// <summary>
        /// 链接所在的模板和字段，读取字段时填入
        /// </summary>
        public int HostTempletID;
        public int FieldID;
    }
}
