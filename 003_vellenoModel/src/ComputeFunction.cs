namespace velleno.Model
{
    /// <summary>
    /// 统计函数。名称即 SQL 的聚合函数名（sum、avg、max、min、count、var、stdev）
    /// </summary>
    public enum ComputeFunction
    {
        sum = 0,
        avg = 1,
        max = 2,
        min = 3,
        count = 4,
        /// <summary> 不相同数据项的个数 </summary>
        DistinctCount = 5,
        /// <summary> 非空数据项的个数 </summary>
        CountData = 6,
        var = 7,
        stdev = 8,
        /// <summary> 最早的日期 </summary>
        EarliestDate = 9,
        /// <summary> 最晚的日期 </summary>
        LatestDate = 10,
        /// <summary> 取原值 </summary>
        Raw = 11,
        /// <summary> 累计 </summary>
        Roll = 12,
        /// <summary> 表达式 </summary>
        表达式 = 13,
        /// <summary> 自定义 </summary>
        自定义 = 14,
    }
}
