using System;

namespace velleno.Model
{
    /// <summary>
    /// 视图中的关联查询：列出另一模板中与当前记录相关的记录
    /// </summary>
    [Serializable]
    public class RelatedQuery
    {
        public string ID { get; set; }

        /// <summary>
        /// 引用名，在文档模板中以它引用查询结果
        /// </summary>
        public string RefName { get; set; }

        public string TempletTable { get; set; }

        public string Filter { get; set; }

        public System.Collections.Generic.List<DynCondition> DynConditions { get; set; }
    }
}
