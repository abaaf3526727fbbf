using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 查询条件结构体
    /// </summary>
    [Serializable]
    public struct Query
    {
        /// <summary> 查询工作表的编号。 </summary>
        public string TempletTable;
        /// <summary> 过滤器。比如时间区间。After15Day、Last7Days、InMonth... </summary>
        public string Filter;
        /// <summary> 动条件集合。 </summary>
        public List<DynCondition> DynConditions;
        /// <summary> 逻辑运算集合。 </summary>
        public List<LogicOperator> LogicOperators;
        /// <summary>
        /// 将动态条件分组处理（是或是或；否则且）。
        /// </summary>
        public bool GroupDynConds;
        /// <summary> 数据源字段。用来查要求计算的数据。 </summary>
        public string SourceField;
        /// <summary> 结果排序字段。 </summary>
        public string SortField;
        /// <summary> 结果排序方向。 </summary>
        public SortDirection SortDirection;
        /// <summary> 结果统计值的计算方式。 </summary>
        public ComputeFunction ComputeFunction;
        /// <summary> 结果数量限定。 </summary>
        public QueryResultMode ResultMode;
    }

    /// <summary>
    /// 查询结果类型。
    /// </summary>
    public enum QueryResultMode
    {
        /// <summary> 只返回首行。 </summary>
        Top1,
        /// <summary> 返回统计结果。 </summary>
        Statistics,
        /// <summary> 返回结果集的数量。 </summary>
        Count,
    }
}
