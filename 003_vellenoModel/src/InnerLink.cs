/*
 * A field's link to a directory or to filtered records in a template. Filter here is a string, not
 * a Filter object, and DynConditions pairs with LogicOperators.
 */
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
        public bool GroupDynConds;

        /// <summary>
        /// 目标为网址时的网址，ArgField 的值作为参数附在后面
        /// </summary>
        public string BaseUrl;
        public string ArgField;

        public int HostTempletID;
        public int FieldID;

        /// <summary>
        /// 只有一个动态条件，并且它的目标是指定的字段
        /// </summary>
        public bool OneConditionTo(string fieldName)
        {
            // False when DynConditions is null, empty or holds more than one item, so only a
            // single condition aimed at fieldName returns true.
            return DynConditions != null && DynConditions.Count == 1 && DynConditions[0].TargetField == fieldName;
        }
    }
}
