using System;

namespace velleno.Model
{
    /// <summary>
    /// 描述列表显示的一个状态项
    /// </summary>
    [Serializable]
    public class TransViewState
    {
        /// <summary>
        /// 当前的工单类型
        /// </summary>
        public TransType TransType;

        /// <summary>
        /// 查询器的版本号，当该值改变时，指示一个新的查询产生
        /// </summary>
        public string Ver;

        /// <summary>
        /// 当前所在的索引位置
        /// </summary>
        public int PageIndex;

        /// <summary>
        /// 当前的按工单类型查找的方括号，也有这里的查找方括号决定每次要查找数据，依用户操作决定
        /// </summary>
        public object Finder;

        /// <summary>
        /// 当前的列表排序方式
        /// </summary>
        public TransSort Sort;

        /// <summary>
        /// 当前是谁的工单列表。指的是工单由谁接收和处理的未完成工单列表。若为空，
        /// 则不是某人的未完成工单列表。
        /// </summary>
        public string Whose;

        /// <summary>
        /// 当前选中的工单ID
        /// </summary>
        public object CheckedTid;

        /// <summary>
        /// 指出当前的查询列表是否是左查询结果，若为false，则为正常列表
        /// </summary>
        public bool InSearch;

        /// <summary>
        /// Ver acts as the query version: when it differs from the stored value, the view is
        /// treated as a new query. A null or empty Whose means the list is not one person's open
        /// work orders.
        /// </summary>
        public TransViewState(TransType type, string ver, int index, object finder, TransSort sort,
            string whose, object checkedTid, bool inSearch)
        {
            TransType = type;
            Ver = ver;
            PageIndex = index;
            // Finder and CheckedTid are held as plain objects, so readers must cast them to the
            // type the caller stored.
            Finder = finder;
            Sort = sort;
            Whose = whose;
            CheckedTid = checkedTid;
            InSearch = inSearch;
        }
    }
}
