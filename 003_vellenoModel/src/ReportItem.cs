/*
 * Holds one computed group of a report result; Values starts as an empty list.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 报表中的一个分组：分组值、各统计值，以及下一级的分组（List&lt;ReportItem&gt;）或明细行的范围（KeyValuePair&lt;int, int&gt;）
    /// </summary>
    [Serializable]
    public class ReportItem
    {
        public ReportItem()
        {
            Values = new List<decimal>();
        }

        public ReportItem(object groupValue)
            : this()
        {
            GroupValue = groupValue;
        }

        public object GroupValue { get; set; }

        public List<decimal> Values { get; set; }

        /// <summary>
        /// Typed as object so it can hold either form; readers must check its runtime type, and it
        /// is null until filled.
        /// </summary>
        public object Details { get; set; }
    }
}
