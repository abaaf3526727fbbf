/*
 * Defines a query that lists records of another template related to the current one, built from a
 * static filter, dynamic conditions joined by logic operators, sort settings and an optional table
 * layout. Both condition lists start empty rather than null.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 视图中的关联查询：列出另一模板中与当前记录相关的记录
    /// </summary>
    [Serializable]
    public class RelatedQuery
    {
        /// <summary>
        /// Each new instance gets a fresh GUID in its 32-digit form without hyphens, unless a
        /// deserializer overwrites it.
        /// </summary>
        public string ID { get; set; } = Guid.NewGuid().ToString("N");

        public string Name { get; set; }

        /// <summary>
        /// 所在的模板
        /// </summary>
        public int HostTempletId { get; set; }

        /// <summary>
        /// 引用名，在文档模板中以它引用查询结果
        /// </summary>
        public string RefName { get; set; }

        public string TempletTable { get; set; }

        public string Filter { get; set; }

        public System.Collections.Generic.List<DynCondition> DynConditions { get; set; } = new System.Collections.Generic.List<DynCondition>();

        /// <summary>
        /// 过滤器与各动态条件依次组合的逻辑运算符
        /// </summary>
        public System.Collections.Generic.List<LogicOperator> LogicOperators { get; set; } = new System.Collections.Generic.List<LogicOperator>();

        /// <summary>
        /// 动态条件作为一组（加括号）再与过滤器组合
        /// </summary>
        public bool GroupDynConds { get; set; }

        public string SortField { get; set; }

        public System.Web.UI.WebControls.SortDirection SortDirection { get; set; }

        /// <summary>
        /// 以表格显示时的设置，空时用默认设置
        /// </summary>
        public QueryRender TableRender { get; set; }
    }
}
