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
        // 调用方使用的其他名称，与上面的成员同值
        SUM = sum, Sum = sum, 求和 = sum,
        AVG = avg, Avg = avg, Average = avg,
        MAX = max, 求最大值 = max, Max = max,
        MIN = min, 求最小值 = min, Min = min,
        COUNT = count, 求记录数 = count, 计数 = count, 记录数 = count, Count = count,
        VAR = var, Var = var,
        StDEV = stdev, STDEV = stdev, StDev = stdev,
        最早 = EarliestDate,
        最晚 = LatestDate,
        求非空个数 = CountData,
        求不相同数据项个数 = DistinctCount,
        Getraw = Raw,
    }
}
